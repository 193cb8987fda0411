Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports Landador.Controlli
Imports System.Windows.Forms

Namespace Drawing
  ''' <summary>
  ''' Metodi di disegno
  ''' </summary>
  Public Class Drawing

    ''' <summary>
    ''' Every member is Shared and the constructor is private, so the class is never instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Disegna un bordo come da specifiche
    ''' </summary>
    ''' <param name="g">Oggetto Graphics sul quale disegnare</param>
    ''' <param name="r">Rettangolo che contiene il bordo</param>
    ''' <param name="borderColor">Colore del bordo</param>
    ''' <param name="darkColor">Colore dell'ombra</param>
    ''' <param name="lightColor">Colore della luce</param>
    ''' <param name="borderWidth">Spessore del bordo</param>
    ''' <param name="style">Stile del bordo</param>
    ''' <param name="shape">Forma del bordo</param>
    ''' <param name="radius">Raggio in caso di angoli arrotondati</param>
    ''' <remarks>
    ''' In caso di disegno di bordi interi vanno restituiti rettangoli ridotti in ogni direzione di
    ''' 1/2 del valore di borderwidth, ciò al fine di evitare che la funzione disegni al di fuori dell'area del controllo
    ''' </remarks>
    Public Shared Sub DrawGradient3DBorder(ByVal g As Graphics, ByVal r As Rectangle, ByVal borderColor As Color, _
                                ByVal darkColor As Color, ByVal lightColor As Color, ByVal borderWidth As Integer, _
                                ByVal style As Gradient3DBorderStyle, ByVal shape As Shapes, ByVal radius As Integer)
      Dim tl, br As Color
      Select Case style
        Case Gradient3DBorderStyle.Raised
          tl = lightColor
          br = darkColor
        Case Gradient3DBorderStyle.Sunken
          tl = darkColor
          br = lightColor
        Case Gradient3DBorderStyle.Solid
          tl = borderColor
          br = borderColor
        Case Gradient3DBorderStyle.None
          ' None returns before the gradients are built, so it never throws for a small
          ' borderWidth.
          Exit Sub
      End Select

      Dim tlGrad() As Color = calculateColorGradient(borderColor, tl, borderWidth)
      Dim brGrad() As Color = calculateColorGradient(borderColor, br, borderWidth)

      Select Case shape
        Case Shapes.Rectangle
          Dim p As New Pen(Color.Black)

          For i As Integer = 0 To borderWidth - 1
            ' Indexing with borderWidth - i - 1 reverses the gradient. Ring 0, the outermost,
            ' takes the highlight or shadow colour, and the innermost ring takes borderColor.
            p.Color = tlGrad(borderWidth - i - 1)
            ' Ring i is inset by i pixels on every side. Lines reach r.Right and r.Bottom
            ' inclusive, so the outer ring covers Width + 1 by Height + 1 pixels.
            g.DrawLine(p, r.Left + i, r.Top + i, r.Left + i, r.Bottom - i)
            g.DrawLine(p, r.Left + i, r.Top + i, r.Right - i, r.Top + i)
            ' Bottom and right lines are drawn after top and left, so the shared top-right and
            ' bottom-left corner pixels of each ring end up in the bottom/right colour.
            p.Color = brGrad(borderWidth - i - 1)
            g.DrawLine(p, r.Left + i, r.Bottom - i, r.Right - i, r.Bottom - i)
            g.DrawLine(p, r.Right - i, r.Top + i, r.Right - i, r.Bottom - i)
          Next
          p.Dispose()

        Case Shapes.RoundedRectangle
          Dim d As Integer = radius * 2
          Dim br1 As LinearGradientBrush
          Dim iTL, iBR As Color
          Dim pencilWidth As Integer

          For i As Integer = 0 To borderWidth - 1
            iTL = tlGrad(borderWidth - i - 1)
            iBR = brGrad(borderWidth - i - 1)
            ' Rings are one pixel apart, so the middle rings use a 2-pixel pen that overlaps the
            ' neighbouring rings. The first and last rings keep a 1-pixel pen so the band does not
            ' spread past the outermost and innermost ring.
            If i = 0 Or i = borderWidth - 1 Then
              pencilWidth = 1
            Else
              pencilWidth = 2
            End If
            ' The top-right and bottom-left corners are where the top/left colour turns into the
            ' bottom/right colour, so their arcs use a diagonal gradient from iTL to iBR over the
            ' corner square. That square is radius - i wide, so radius must exceed borderWidth -
            ' 1, or the brush gets a zero or negative size and its constructor fails.
            br1 = New LinearGradientBrush(New Rectangle(r.X + r.Width - radius, r.Y + i, radius - i, radius - i), iTL, iBR, LinearGradientMode.ForwardDiagonal)
            Dim p As New Pen(br1)
            p.Width = pencilWidth
            ' Ring i uses the corner box inset by i, with size d - 2 * i. Example: radius 10 on
            ' ring 3 gives a 14-pixel box.
            g.DrawArc(p, (r.X + r.Width) - d + i, r.Y + i, d - (2 * i), d - (2 * i), 270, 90)
            p.Dispose()
            br1.Dispose()
            br1 = New LinearGradientBrush(New Rectangle(r.X + i, r.Y + r.Height - radius, radius - i, radius - i), iTL, iBR, LinearGradientMode.ForwardDiagonal)
            p = New Pen(br1)
            p.Width = pencilWidth
            g.DrawArc(p, r.X + i, (r.Y + r.Height) - d + i, d - (2 * i), d - (2 * i), 90, 90)
            p.Dispose()

            p = New Pen(iTL)
            p.Width = pencilWidth
            g.DrawArc(p, r.X + i, r.Y + i, d - (2 * i), d - (2 * i), 180, 90)
            p.Color = iBR
            g.DrawArc(p, (r.X + r.Width) - d + i, (r.Y + r.Height) - d + i, d - (2 * i), d - (2 * i), 90, -90)

            br1.Dispose()
            p.Dispose()
          Next

          For i As Integer = 0 To borderWidth - 1
            iTL = tlGrad(borderWidth - i - 1)
            iBR = brGrad(borderWidth - i - 1)
            If i = 0 Or i = borderWidth - 1 Then
              pencilWidth = 1
            Else
              pencilWidth = 2
            End If
            Dim p As New Pen(iTL)
            p.Width = pencilWidth
            ' Straight edges reach 2 pixels into each corner zone and overlap the arc ends. They
            ' are drawn after all the arcs, so the line colour wins where the two overlap.
            g.DrawLine(p, r.X + radius - 2, r.Y + i, r.X + r.Width - radius + 2, r.Y + i)
            g.DrawLine(p, r.X + i, (r.Y + r.Height) - radius + 2, r.X + i, r.Y + radius - 2)
            p.Color = iBR
            ' The right and bottom edges sit at r.X + r.Width - i and r.Y + r.Height - i, the same
            ' inclusive limits as the square case.
            g.DrawLine(p, (r.X + r.Width) - i, r.Y + radius - 2, (r.X + r.Width) - i, (r.Y + r.Height) - radius + 2)
            g.DrawLine(p, (r.X + r.Width) - radius + 2, (r.Y + r.Height) - i, r.X + radius - 2, (r.Y + r.Height) - i)
            p.Dispose()
          Next
        Case Shapes.Ellipse
          Dim angle As Single
          ' The gradient angle comes from the aspect ratio and always lies between 0 and 45
          ' degrees. Example: 200x100 gives atan(0.5) = 26.57, 100x200 gives 90 - 63.43 = 26.57,
          ' and a square gives 45.
          If r.Width > r.Height Then
            angle = CSng(Math.Atan(CDbl(r.Height) / CDbl(r.Width)) * 180 / Math.PI)
          Else
            angle = 90 - CSng(Math.Atan(CDbl(r.Height) / CDbl(r.Width)) * 180 / Math.PI)
          End If

          ' The brush is built once on the outer rectangle, and its Black end colours are replaced
          ' by the ColorBlend of each ring. Shrinking r later does not move the gradient, so every
          ' ring shares the same colour bands. Rectangle is a Structure passed ByVal, so Inflate
          ' never changes the caller's rectangle.
          Dim br1 As New LinearGradientBrush(r, Color.Black, Color.Black, angle)
          Dim cb As New ColorBlend()
          Dim pencilWidth As Integer
          Dim p As New Pen(br1)

          ' The first 30 percent of the gradient run is solid iTL and the last 30 percent solid
          ' iBR. The colours blend only between 0.3 and 0.7.
          cb.Positions = New Single() {0.0F, 0.3F, 0.7F, 1.0F}
          Dim iTL, iBR As Color

          For i As Integer = 0 To borderWidth - 1
            If i = 0 Or i = borderWidth - 1 Then
              pencilWidth = 1
            Else
              pencilWidth = 2
            End If
            p.Width = pencilWidth
            iTL = tlGrad(borderWidth - i - 1)
            iBR = brGrad(borderWidth - i - 1)
            cb.Colors = New Color() {iTL, iTL, iBR, iBR}
            br1.InterpolationColors = cb
            p.Brush = br1
            g.DrawEllipse(p, r)
            ' Each ring is one pixel smaller on every side, two pixels narrower and shorter in
            ' total.
            r.Inflate(-1, -1)
          Next

          br1.Dispose()
          p.Dispose()
      End Select
    End Sub

    ' Crea l'array contenente la gradazione tra 2 colori
    ' numberOfGradients indica il numero di colori totali
    ' da produrre, compresi quelli iniziale e finale
    Private Shared Function calculateColorGradient(ByVal startColor As Color, ByVal endColor As Color, ByVal numberOfGradients As Integer) As Color()
      ' Any count below 2 throws, so DrawGradient3DBorder throws ArgumentException for every style
      ' except None when borderWidth is 0 or 1.
      If numberOfGradients < 2 Then
        Throw New ArgumentException("Invalid Number of gradients, must be 2 or more")
      End If
      Dim gradList(numberOfGradients - 1) As Color

      ' Start/End provided as part of List
      gradList(0) = startColor
      gradList(gradList.Length - 1) = endColor

      'Inner part auto-fill
      Dim rStep As Single = (CSng(endColor.R) - CSng(startColor.R)) / numberOfGradients
      Dim gStep As Single = (CSng(endColor.G) - CSng(startColor.G)) / numberOfGradients
      Dim bStep As Single = (CSng(endColor.B) - CSng(startColor.B)) / numberOfGradients

      For i As Integer = 1 To gradList.Length - 1 - 1
        ' Interior entries are built from R, G and B only, so they are fully opaque whatever the
        ' alpha of the two ends. CInt rounds each channel to the nearest integer, halves to even,
        ' and the result stays between the two end values, inside 0..255.
        gradList(i) = Color.FromArgb(CInt(startColor.R + (rStep * i)), (CInt(startColor.G + (gStep * i))), (CInt(startColor.B + (bStep * i))))
      Next
      Return gradList
    End Function

    ''' <summary>
    ''' Disegna un bordo semplice
    ''' </summary>
    ''' <param name="g">Oggetto Graphics sul quale disegnare</param>
    ''' <param name="r">Rettangolo che contiene il bordo</param>
    ''' <param name="color">Colore del bordo</param>
    ''' <param name="shape">Forma del bordo</param>
    ''' <param name="radius">Raggio in caso di angoli arrotondati</param>
    Public Shared Sub DrawLineBorder(ByVal g As Graphics, ByVal r As Rectangle, _
                       ByVal color As Color, ByVal shape As Shapes, ByVal radius As Integer)
      Dim p As New Pen(color)

      ' A rounded rectangle with no positive radius is drawn as a plain rectangle, because its
      ' corner boxes of size 2 * radius would be empty.
      If radius <= 0 AndAlso shape = Shapes.RoundedRectangle Then
        shape = Shapes.Rectangle
      End If
      Select Case shape
        Case Shapes.Rectangle
          ' DrawRectangle covers Width + 1 by Height + 1 pixels, matching the inclusive edges of
          ' the rounded case.
          g.DrawRectangle(p, r)

        Case Shapes.RoundedRectangle
          Dim d As Integer = radius * 2
          g.DrawArc(p, (r.X + r.Width) - d, r.Y, d, d, 270, 90)
          g.DrawArc(p, r.X, (r.Y + r.Height) - d, d, d, 90, 90)
          g.DrawArc(p, r.X, r.Y, d, d, 180, 90)
          g.DrawArc(p, (r.X + r.Width) - d, (r.Y + r.Height) - d, d, d, 90, -90)
          ' Straight edges run 2 pixels past the arc ends into each corner.
          g.DrawLine(p, r.X + radius - 2, r.Y, (r.X + r.Width) - radius + 2, r.Y)
          g.DrawLine(p, r.X, (r.Y + r.Height) - radius + 2, r.X, r.Y + radius - 2)
          g.DrawLine(p, r.X + r.Width, r.Y + radius - 2, r.X + r.Width, (r.Y + r.Height) - radius + 2)
          g.DrawLine(p, (r.X + r.Width) - radius + 2, r.Y + r.Height, r.X + radius - 2, r.Y + r.Height)

        Case Shapes.Ellipse
          g.DrawEllipse(p, r)

      End Select
      p.Dispose()
    End Sub

    ''' <summary>
    ''' Riempie di colore uno spazio con un pennello come da specifiche, e' necessario lasciare spazio per disegnare gli eventuali bordi
    ''' </summary>
    ''' <param name="g">Oggetto Graphics sul quale disegnare</param>
    ''' <param name="r">Rettangolo che contiene il bordo</param>
    ''' <param name="brush">Pennello da utilizzare per riempire lo spazio disponibile per il background</param>
    ''' <param name="shape">Forma del bordo</param>
    ''' <param name="radius">Raggio in caso di angoli arrotondati</param>
    Public Shared Sub DrawBackground(ByVal g As Graphics, ByVal r As Rectangle, _
                                ByVal brush As Brush, ByVal shape As Shapes, ByVal radius As Integer)
      If radius <= 0 AndAlso shape = Shapes.RoundedRectangle Then
        shape = Shapes.Rectangle
      End If

      ' The fill grows by one pixel on each side; for example (10, 10, 50, 20) becomes (9, 9, 52,
      ' 22). It therefore covers every pixel of a border drawn on r, so the border must be painted
      ' after the background or its outer edge is hidden.
      r.Inflate(1, 1)

      Select Case shape
        Case Shapes.Rectangle
          g.FillRectangle(brush, r)
        Case Shapes.RoundedRectangle
          ' A radius of zero or below was already turned into a rectangle, so the path builder
          ' always gets a positive radius here.
          Dim path As GraphicsPath = RoundedRectToGraphicsPath(r, radius)
          g.FillPath(brush, path)
          path.Dispose()
        Case Shapes.Ellipse
          g.FillEllipse(brush, r)
      End Select
    End Sub

    ''' <summary>
    ''' Disegna una stringa
    ''' </summary>
    ''' <param name="g">Oggetto Graphics sul quale disegnare</param>
    ''' <param name="r">Rettangolo da utilizzare come reference per il disegno della stringa</param>
    ''' <param name="color">Colore della stringa</param>
    ''' <param name="text">Testo da visualizzare</param>
    ''' <param name="font">Font da utilizzare per la stringa</param>
    ''' <param name="textAlign">Posizione della stringa all'interno dell'area disponibile</param>
    ''' <param name="padding">Padding nella visualizzazione della stringa</param>
    Public Shared Sub DrawString(ByVal g As Graphics, ByVal r As Rectangle, ByVal color As Color, ByVal text As String, ByVal font As Font, ByVal textAlign As ContentAlignment, ByVal padding As Padding)
      ' Null or empty text draws nothing and allocates no brush.
      If Not String.IsNullOrEmpty(text) Then

        Dim b As New SolidBrush(color)
        Dim size As SizeF = g.MeasureString(text, font)
        ' A copy, since GenericTypographic is shared by every caller in the process.
        Dim fmt As New StringFormat(StringFormat.GenericTypographic)
        fmt.Trimming = StringTrimming.Word
        ' LineLimit shows only lines that fit whole in the layout box, and Word trimming cuts at a
        ' word boundary.
        fmt.FormatFlags = StringFormatFlags.LineLimit

        ' The horizontal part maps Left, Center and Right to Near, Center and Far, and the
        ' vertical part maps Top, Middle and Bottom to Near, Center and Far. A value without a
        ' Case keeps the format's existing alignment.
        Select Case textAlign
          Case ContentAlignment.BottomCenter
            fmt.Alignment = StringAlignment.Center
            fmt.LineAlignment = StringAlignment.Far
          Case ContentAlignment.BottomLeft
            fmt.Alignment = StringAlignment.Near
            fmt.LineAlignment = StringAlignment.Far
          Case ContentAlignment.BottomRight
            fmt.Alignment = StringAlignment.Far
            fmt.LineAlignment = StringAlignment.Far
          Case ContentAlignment.MiddleCenter
            fmt.Alignment = StringAlignment.Center
            fmt.LineAlignment = StringAlignment.Center
          Case ContentAlignment.MiddleLeft
            fmt.Alignment = StringAlignment.Near
            fmt.LineAlignment = StringAlignment.Center
          Case ContentAlignment.MiddleRight
            fmt.Alignment = StringAlignment.Far
            fmt.LineAlignment = StringAlignment.Center
          Case ContentAlignment.TopCenter
            fmt.Alignment = StringAlignment.Center
            fmt.LineAlignment = StringAlignment.Near
          Case ContentAlignment.TopLeft
            fmt.Alignment = StringAlignment.Near
            fmt.LineAlignment = StringAlignment.Near
          Case ContentAlignment.TopRight
            fmt.Alignment = StringAlignment.Far
            fmt.LineAlignment = StringAlignment.Near
        End Select

        ' The layout box is r shrunk by the padding. Example: r (0, 0, 100, 30) with padding 5 on
        ' all sides gives (5, 5, 90, 20). Padding wider or taller than r gives a negative size.
        Dim rxt As Rectangle = New Rectangle(r.Left + padding.Left, r.Top + padding.Top, r.Width - padding.Left - padding.Right, r.Height - padding.Top - padding.Bottom)
        g.DrawString(text, font, b, rxt, fmt)
        b.Dispose()
        fmt.Dispose()
      End If
    End Sub

#Region " Draw3DBorder "
    ''' <summary>
    ''' Disegna il bordo rettangolare raised
    ''' </summary>
    ''' <param name="g">Oggetto Graphics sul quale disegnare</param>
    ''' <param name="r">Rettangolo che contiene il bordo</param>
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Private Shared Sub Draw3DBorderRectRaised(ByVal g As Graphics, ByVal r As Rectangle, ByVal c As ColorData)
      ' Draws two rings. The outer one is LightLight at top/left and DarkDark at bottom/right; the
      ' inner one, one pixel in, is Color and Dark. Edges reach r.X + r.Width and r.Y + r.Height
      ' inclusive.
      Dim p As New Pen(c.ColorLightLight)
      g.DrawLine(p, r.X, r.Y, r.X + r.Width, r.Y)
      g.DrawLine(p, r.X, r.Y, r.X, r.Y + r.Height)

      p.Color = c.ColorDarkDark
      ' Bottom and right are drawn after top and left, so the top-right and bottom-left corner
      ' pixels take the dark colour.
      g.DrawLine(p, r.X, r.Y + r.Height, r.X + r.Width, r.Y + r.Height)
      g.DrawLine(p, r.X + r.Width, r.Y, r.X + r.Width, r.Y + r.Height)

      p.Color = c.Color
      g.DrawLine(p, r.X + 1, r.Y + 1, r.X + r.Width - 1, r.Y + 1)
      g.DrawLine(p, r.X + 1, r.Y + 1, r.X + 1, r.Y + r.Height - 1)

      p.Color = c.ColorDark
      g.DrawLine(p, r.X + 1, r.Y + r.Height - 1, r.X + r.Width - 1, r.Y + r.Height - 1)
      g.DrawLine(p, r.X + r.Width - 1, r.Y + 1, r.X + r.Width - 1, r.Y + r.Height - 1)
      p.Dispose()
    End Sub

    ''' <summary>
    ''' Disegna il bordo rettangolare sunken
    ''' </summary>
    ''' <param name="g">Oggetto Graphics sul quale disegnare</param>
    ''' <param name="r">Rettangolo che contiene il bordo</param>
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Private Shared Sub Draw3DBorderRectSunken(ByVal g As Graphics, ByVal r As Rectangle, ByVal c As ColorData)
      ' Sunken swaps the scheme: the outer ring is Dark at top/left and LightLight at
      ' bottom/right, and the inner ring is DarkDark at top/left and Color at bottom/right.
      Dim p As New Pen(c.ColorDark)
      g.DrawLine(p, r.X, r.Y, r.X + r.Width, r.Y)
      g.DrawLine(p, r.X, r.Y, r.X, r.Y + r.Height)

      p.Color = c.ColorLightLight
      g.DrawLine(p, r.X, r.Y + r.Height, r.X + r.Width, r.Y + r.Height)
      g.DrawLine(p, r.X + r.Width, r.Y, r.X + r.Width, r.Y + r.Height)

      p.Color = c.ColorDarkDark
      g.DrawLine(p, r.X + 1, r.Y + 1, r.X + r.Width - 1, r.Y + 1)
      g.DrawLine(p, r.X + 1, r.Y + 1, r.X + 1, r.Y + r.Height - 1)

      p.Color = c.Color
      g.DrawLine(p, r.X + 1, r.Y + r.Height - 1, r.X + r.Width - 1, r.Y + r.Height - 1)
      g.DrawLine(p, r.X + r.Width - 1, r.Y + 1, r.X + r.Width - 1, r.Y + r.Height - 1)
      p.Dispose()
    End Sub

    ''' <summary>
    ''' Disegna il bordo rettangolare raisedlite
    ''' </summary>
    ''' <param name="g">Oggetto Graphics sul quale disegnare</param>
    ''' <param name="r">Rettangolo che contiene il bordo</param>
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Private Shared Sub Draw3DBorderRectRaisedLite(ByVal g As Graphics, ByVal r As Rectangle, ByVal c As ColorData)
      ' Draws a single ring, LightLight at top/left and Dark at bottom/right. The Dark lines are
      ' drawn last and own the top-right and bottom-left corners.
      Dim p As New Pen(c.ColorLightLight)

      g.DrawLine(p, r.Left, r.Top, r.Left, r.Bottom)
      g.DrawLine(p, r.Left, r.Top, r.Right, r.Top)

      p.Color = c.ColorDark
      g.DrawLine(p, r.Right, r.Top, r.Right, r.Bottom)
      g.DrawLine(p, r.Left, r.Bottom, r.Right, r.Bottom)

      p.Dispose()
    End Sub

    ''' <summary>
    ''' Disegna il bordo rettangolare sunkenlite
    ''' </summary>
    ''' <param name="g">Oggetto Graphics sul quale disegnare</param>
    ''' <param name="r">Rettangolo che contiene il bordo</param>
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Private Shared Sub Draw3DBorderRectSunkenLite(ByVal g As Graphics, ByVal r As Rectangle, ByVal c As ColorData)
      ' Draws a single ring, Dark at top/left and LightLight at bottom/right. The LightLight lines
      ' are drawn last and own the shared corners.
      Dim p As New Pen(c.ColorDark)

      g.DrawLine(p, r.Left, r.Top, r.Left, r.Bottom)
      g.DrawLine(p, r.Left, r.Top, r.Right, r.Top)

      p.Color = c.ColorLightLight
      g.DrawLine(p, r.Right, r.Top, r.Right, r.Bottom)
      g.DrawLine(p, r.Left, r.Bottom, r.Right, r.Bottom)

      p.Dispose()
    End Sub

    ''' <summary>
    ''' Disegna il bordo rettangolare etched
    ''' </summary>
    ''' <param name="g">Oggetto Graphics sul quale disegnare</param>
    ''' <param name="r">Rettangolo che contiene il bordo</param>
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Private Shared Sub Draw3DBorderRectEtched(ByVal g As Graphics, ByVal r As Rectangle, ByVal c As ColorData)
      ' DarkPen holds ControlPaint.Light at full strength, the lightest shade of c.Color. LightPen
      ' holds ControlPaint.Dark at zero, the plain dark shade.
      Dim DarkPen As New Pen(ControlPaint.Light(c.Color, 1.0F))
      Dim LightPen As New Pen(ControlPaint.Dark(c.Color, 0.0F))

      ' Order matters here. The light outline goes at r and at r offset by one. The dark outline,
      ' at r shrunk by one on the right and bottom, then overwrites the outer top/left. The result
      ' is dark outside and light inside at top/left, and a dark inner line with a light outer
      ' line at bottom/right.
      g.DrawRectangle(DarkPen, r.X, r.Y, r.Width, r.Height)
      g.DrawRectangle(DarkPen, r.X + 1, r.Y + 1, r.Width - 1, r.Height - 1)
      g.DrawRectangle(LightPen, r.X, r.Y, r.Width - 1, r.Height - 1)

      DarkPen.Dispose()
      LightPen.Dispose()
    End Sub

    ''' <summary>
    ''' Disegna il bordo rettangolare bump
    ''' </summary>
    ''' <param name="g">Oggetto Graphics sul quale disegnare</param>
    ''' <param name="r">Rettangolo che contiene il bordo</param>
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Private Shared Sub Draw3DBorderRectBump(ByVal g As Graphics, ByVal r As Rectangle, ByVal c As ColorData)
      Dim DarkPen As New Pen(ControlPaint.Light(c.Color, 1.0F))
      Dim LightPen As New Pen(ControlPaint.Dark(c.Color, 0.0F))

      ' Bump uses the same three outlines with the colours swapped: light outside and dark inside
      ' at top/left, and the reverse at bottom/right.
      g.DrawRectangle(LightPen, r.X, r.Y, r.Width, r.Height)
      g.DrawRectangle(LightPen, r.X + 1, r.Y + 1, r.Width - 1, r.Height - 1)
      g.DrawRectangle(DarkPen, r.X, r.Y, r.Width - 1, r.Height - 1)

      DarkPen.Dispose()
      LightPen.Dispose()
    End Sub

    ''' <summary>
    ''' Disegna il bordo rettangolare come da specifiche
    ''' </summary>
    ''' <param name="g">Oggetto Graphics sul quale disegnare</param>
    ''' <param name="r">Rettangolo che contiene il bordo</param>
    ''' <param name="c">Struttura contenente informazioni sui colori da utilizzare</param>
    ''' <param name="t">Tipo di bordo da disegnare</param>
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Public Shared Sub Draw3DBorderRectangle(ByVal g As Graphics, ByVal r As Rectangle, _
                                        ByVal c As ColorData, ByVal t As Border3DTypes)
      ' None draws nothing, as does any value without a Case.
      Select Case t
        Case Landador.Controlli.Border3DTypes.Bump
          Draw3DBorderRectBump(g, r, c)
        Case Landador.Controlli.Border3DTypes.Etched
          Draw3DBorderRectEtched(g, r, c)
        Case Landador.Controlli.Border3DTypes.None
          Exit Sub
        Case Landador.Controlli.Border3DTypes.Raised
          Draw3DBorderRectRaised(g, r, c)
        Case Landador.Controlli.Border3DTypes.RaisedLite
          Draw3DBorderRectRaisedLite(g, r, c)
        Case Landador.Controlli.Border3DTypes.Sunken
          Draw3DBorderRectSunken(g, r, c)
        Case Landador.Controlli.Border3DTypes.SunkenLite
          Draw3DBorderRectSunkenLite(g, r, c)
      End Select
    End Sub

    ''' <summary>
    ''' Disegna il bordo ellittico raised
    ''' </summary>
    ''' <param name="g">Oggetto Graphics sul quale disegnare</param>
    ''' <param name="r">Rettangolo che contiene il bordo</param>
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Private Shared Sub Draw3DBorderEllipseRaised(ByVal g As Graphics, ByVal r As Rectangle, ByVal c As ColorData)
      'choose angle according to the boundaries of the rectangle
      Dim angle As Single
      If r.Width > r.Height Then
        angle = CSng(Math.Atan(CDbl(r.Height) / CDbl(r.Width)) * 180 / Math.PI)
      Else
        angle = 90 - CSng(Math.Atan(CDbl(r.Height) / CDbl(r.Width)) * 180 / Math.PI)
      End If

      ' The constructor colours are replaced at once by the blend, and the brush stays on the
      ' outer rectangle for both rings. The outer ring goes from LightLight to DarkDark, and the
      ' inner ring, one pixel in, from Light to Dark.
      Dim br As New LinearGradientBrush(r, c.ColorDark, c.ColorLightLight, angle)
      Dim cb As New ColorBlend()
      cb.Positions = New Single() {0.0F, 0.3F, 0.7F, 1.0F}
      cb.Colors = New Color() {c.ColorLightLight, c.ColorLightLight, c.ColorDarkDark, c.ColorDarkDark}
      br.InterpolationColors = cb

      Dim p As New Pen(br)
      g.DrawEllipse(p, r)

      cb.Colors = New Color() {c.ColorLight, c.ColorLight, c.ColorDark, c.ColorDark}
      br.InterpolationColors = cb
      p.Brush = br

      ' r is a ByVal copy, so shrinking it affects only the inner ring.
      r.Inflate(-1, -1)
      g.DrawEllipse(p, r)

      br.Dispose()
      p.Dispose()
    End Sub

    ''' <summary>
    ''' Disegna il bordo ellittico sunken
    ''' </summary>
    ''' <param name="g">Oggetto Graphics sul quale disegnare</param>
    ''' <param name="r">Rettangolo che contiene il bordo</param>
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Private Shared Sub Draw3DBorderEllipseSunken(ByVal g As Graphics, ByVal r As Rectangle, ByVal c As ColorData)
      'choose angle according to the boundaries of the rectangle
      Dim angle As Single
      If r.Width > r.Height Then
        angle = CSng(Math.Atan(CDbl(r.Height) / CDbl(r.Width)) * 180 / Math.PI)
      Else
        angle = 90 - CSng(Math.Atan(CDbl(r.Height) / CDbl(r.Width)) * 180 / Math.PI)
      End If

      ' The outer ring goes from Dark to LightLight, and the inner ring from DarkDark to Light.
      Dim br As New LinearGradientBrush(r, c.ColorDark, c.ColorLightLight, angle)
      Dim cb As New ColorBlend()
      cb.Positions = New Single() {0.0F, 0.3F, 0.7F, 1.0F}
      cb.Colors = New Color() {c.ColorDark, c.ColorDark, c.ColorLightLight, c.ColorLightLight}
      br.InterpolationColors = cb

      Dim p As New Pen(br)
      g.DrawEllipse(p, r)

      cb.Colors = New Color() {c.ColorDarkDark, c.ColorDarkDark, c.ColorLight, c.ColorLight}
      br.InterpolationColors = cb
      p.Brush = br

      r.Inflate(-1, -1)
      g.DrawEllipse(p, r)

      br.Dispose()
      p.Dispose()
    End Sub

    ''' <summary>
    ''' Disegna il bordo ellittico raisedlite
    ''' </summary>
    ''' <param name="g">Oggetto Graphics sul quale disegnare</param>
    ''' <param name="r">Rettangolo che contiene il bordo</param>
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Private Shared Sub Draw3DBorderEllipseRaisedLite(ByVal g As Graphics, ByVal r As Rectangle, ByVal c As ColorData)
      'choose angle according to the boundaries of the rectangle
      Dim angle As Single
      If r.Width > r.Height Then
        angle = CSng(Math.Atan(CDbl(r.Height) / CDbl(r.Width)) * 180 / Math.PI)
      Else
        angle = 90 - CSng(Math.Atan(CDbl(r.Height) / CDbl(r.Width)) * 180 / Math.PI)
      End If

      ' Draws one ring only, from LightLight to Dark, with the same 30/40/30 split.
      Dim br As New LinearGradientBrush(r, c.ColorDark, c.ColorLightLight, angle)
      Dim cb As New ColorBlend()
      cb.Positions = New Single() {0.0F, 0.3F, 0.7F, 1.0F}
      cb.Colors = New Color() {c.ColorLightLight, c.ColorLightLight, c.ColorDark, c.ColorDark}
      br.InterpolationColors = cb

      Dim p As New Pen(br)
      g.DrawEllipse(p, r)

      br.Dispose()
      p.Dispose()
    End Sub

    ''' <summary>
    ''' Disegna il bordo ellittico sunkenlite
    ''' </summary>
    ''' <param name="g">Oggetto Graphics sul quale disegnare</param>
    ''' <param name="r">Rettangolo che contiene il bordo</param>
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Private Shared Sub Draw3DBorderEllipseSunkenLite(ByVal g As Graphics, ByVal r As Rectangle, ByVal c As ColorData)
      'choose angle according to the boundaries of the rectangle
      Dim angle As Single
      If r.Width > r.Height Then
        angle = CSng(Math.Atan(CDbl(r.Height) / CDbl(r.Width)) * 180 / Math.PI)
      Else
        angle = 90 - CSng(Math.Atan(CDbl(r.Height) / CDbl(r.Width)) * 180 / Math.PI)
      End If

      ' Draws one ring only, from Dark to LightLight.
      Dim br As New LinearGradientBrush(r, c.ColorDark, c.ColorLightLight, angle)
      Dim cb As New ColorBlend()
      cb.Positions = New Single() {0.0F, 0.3F, 0.7F, 1.0F}
      cb.Colors = New Color() {c.ColorDark, c.ColorDark, c.ColorLightLight, c.ColorLightLight}
      br.InterpolationColors = cb

      Dim p As New Pen(br)
      g.DrawEllipse(p, r)

      br.Dispose()
      p.Dispose()
    End Sub

    ''' <summary>
    ''' Disegna il bordo ellittico etched
    ''' </summary>
    ''' <param name="g">Oggetto Graphics sul quale disegnare</param>
    ''' <param name="r">Rettangolo che contiene il bordo</param>
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Private Shared Sub Draw3DBorderEllipseEtched(ByVal g As Graphics, ByVal r As Rectangle, ByVal c As ColorData)
      Dim DarkPen As New Pen(ControlPaint.Light(c.Color, 1.0F))
      Dim LightPen As New Pen(ControlPaint.Dark(c.Color, 0.0F))

      ' Uses the same outline order as the rectangular etched border, traced as ellipses.
      g.DrawEllipse(DarkPen, r.X, r.Y, r.Width, r.Height)
      g.DrawEllipse(DarkPen, r.X + 1, r.Y + 1, r.Width - 1, r.Height - 1)
      g.DrawEllipse(LightPen, r.X, r.Y, r.Width - 1, r.Height - 1)

      DarkPen.Dispose()
      LightPen.Dispose()
    End Sub

    ''' <summary>
    ''' Disegna il bordo ellittico bump
    ''' </summary>
    ''' <param name="g">Oggetto Graphics sul quale disegnare</param>
    ''' <param name="r">Rettangolo che contiene il bordo</param>
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Private Shared Sub Draw3DBorderEllipseBump(ByVal g As Graphics, ByVal r As Rectangle, ByVal c As ColorData)
      Dim DarkPen As New Pen(ControlPaint.Light(c.Color, 1.0F))
      Dim LightPen As New Pen(ControlPaint.Dark(c.Color, 0.0F))

      ' Uses the same outline order as the rectangular bump border, traced as ellipses.
      g.DrawEllipse(LightPen, r.X, r.Y, r.Width, r.Height)
      g.DrawEllipse(LightPen, r.X + 1, r.Y + 1, r.Width - 1, r.Height - 1)
      g.DrawEllipse(DarkPen, r.X, r.Y, r.Width - 1, r.Height - 1)

      DarkPen.Dispose()
      LightPen.Dispose()
    End Sub

    ''' <summary>
    ''' Disegna il bordo ellissoidale come da specifiche
    ''' </summary>
    ''' <param name="g">Oggetto Graphics sul quale disegnare</param>
    ''' <param name="r">Rettangolo che contiene il bordo</param>
    ''' <param name="c">Struttura contenente informazioni sui colori da utilizzare</param>
    ''' <param name="t">Tipo di bordo da disegnare</param>
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Public Shared Sub Draw3DBorderEllipse(ByVal g As Graphics, ByVal r As Rectangle, _
                                      ByVal c As ColorData, ByVal t As Border3DTypes)
      Select Case t
        Case Landador.Controlli.Border3DTypes.Bump
          Draw3DBorderEllipseBump(g, r, c)
        Case Landador.Controlli.Border3DTypes.Etched
          Draw3DBorderEllipseEtched(g, r, c)
        Case Landador.Controlli.Border3DTypes.None
          Exit Sub
        Case Landador.Controlli.Border3DTypes.Raised
          Draw3DBorderEllipseRaised(g, r, c)
        Case Landador.Controlli.Border3DTypes.RaisedLite
          Draw3DBorderEllipseRaisedLite(g, r, c)
        Case Landador.Controlli.Border3DTypes.Sunken
          Draw3DBorderEllipseSunken(g, r, c)
        Case Landador.Controlli.Border3DTypes.SunkenLite
          Draw3DBorderEllipseSunkenLite(g, r, c)
      End Select
    End Sub

    ''' <summary>
    ''' Disegna il bordo rettangolare smussato raised
    ''' </summary>
    ''' <param name="g">Oggetto Graphics sul quale disegnare</param>
    ''' <param name="r">Rettangolo che contiene il bordo</param>
    ''' <param name="radius">Raggio dello smusso</param>
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Private Shared Sub Draw3DBorderRectRoundRaised(ByVal g As Graphics, ByVal r As Rectangle, ByVal radius As Integer, ByVal c As ColorData)
      ' Two rings are drawn and the inner one uses radius - 1, so a radius of 1 or less falls back
      ' to the square raised border.
      If radius <= 1 Then
        Draw3DBorderRectRaised(g, r, c)
        Exit Sub
      End If
      Dim d As Integer
      Dim br As LinearGradientBrush
      Dim p As Pen

      d = radius * 2
      ' The top-right and bottom-left arcs bridge the light top/left and the dark bottom/right, so
      ' they use a diagonal LightLight to DarkDark gradient over the corner square of side radius.
      br = New LinearGradientBrush(New Rectangle(r.X + r.Width - radius, r.Y, radius, radius), c.ColorLightLight, c.ColorDarkDark, LinearGradientMode.ForwardDiagonal)
      p = New Pen(br)
      g.DrawArc(p, (r.X + r.Width) - d, r.Y, d, d, 270, 90)

      p.Dispose()
      br.Dispose()
      br = New LinearGradientBrush(New Rectangle(r.X, r.Y + r.Height - radius, radius, radius), c.ColorLightLight, c.ColorDarkDark, LinearGradientMode.ForwardDiagonal)
      p = New Pen(br)
      g.DrawArc(p, r.X, (r.Y + r.Height) - d, d, d, 90, 90)

      p.Dispose()

      p = New Pen(c.ColorLightLight)
      ' Straight edges stop exactly radius pixels from each corner, where the arcs end.
      g.DrawLine(p, r.X + radius, r.Y, r.X + r.Width - radius, r.Y)
      g.DrawLine(p, r.X, r.Y + r.Height - radius, r.X, r.Y + radius)
      g.DrawArc(p, r.X, r.Y, d, d, 180, 90)

      p.Color = c.ColorDarkDark
      g.DrawLine(p, (r.X + r.Width), (r.Y + radius), (r.X + r.Width), (r.Y + r.Height - radius))
      g.DrawLine(p, (r.X + r.Width - radius), (r.Y + r.Height), (r.X + radius), (r.Y + r.Height))
      g.DrawArc(p, (r.X + r.Width) - d, (r.Y + r.Height) - d, d, d, 0, 90)

      br.Dispose()
      p.Dispose()

      ' The radius and the rectangle both shrink by one, so the inner arcs keep the same centres
      ' as the outer arcs.
      radius = radius - 1
      d = radius * 2

      r.Inflate(-1, -1)
      br = New LinearGradientBrush(New Rectangle(r.X + r.Width - radius, r.Y, radius, radius), c.Color, c.ColorDark, LinearGradientMode.ForwardDiagonal)
      p = New Pen(br)
      g.DrawArc(p, (r.X + r.Width) - d, r.Y, d, d, 270, 90)

      p.Dispose()
      br.Dispose()
      br = New LinearGradientBrush(New Rectangle(r.X, r.Y + r.Height - radius, radius, radius), c.Color, c.ColorDark, LinearGradientMode.ForwardDiagonal)
      p = New Pen(br)
      g.DrawArc(p, r.X, (r.Y + r.Height) - d, d, d, 90, 90)

      p.Dispose()

      p = New Pen(c.Color)
      g.DrawLine(p, r.X + radius, r.Y, r.X + r.Width - radius, r.Y)
      g.DrawLine(p, r.X, r.Y + r.Height - radius, r.X, r.Y + radius)
      g.DrawArc(p, r.X, r.Y, d, d, 180, 90)

      p.Color = c.ColorDark
      g.DrawLine(p, (r.X + r.Width), (r.Y + radius), (r.X + r.Width), (r.Y + r.Height - radius))
      g.DrawLine(p, (r.X + r.Width - radius), (r.Y + r.Height), (r.X + radius), (r.Y + r.Height))
      g.DrawArc(p, (r.X + r.Width) - d, (r.Y + r.Height) - d, d, d, 0, 90)

      br.Dispose()
      p.Dispose()
    End Sub

    ''' <summary>
    ''' Disegna il bordo rettangolare smussato sunken
    ''' </summary>
    ''' <param name="g">Oggetto Graphics sul quale disegnare</param>
    ''' <param name="r">Rettangolo che contiene il bordo</param>
    ''' <param name="radius">Raggio dello smusso</param>
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Private Shared Sub Draw3DBorderRectRoundSunken(ByVal g As Graphics, ByVal r As Rectangle, ByVal radius As Integer, ByVal c As ColorData)
      ' Two rings are drawn and the inner one uses radius - 1, so a radius of 1 or less falls back
      ' to the square sunken border.
      If radius <= 1 Then
        Draw3DBorderRectSunken(g, r, c)
        Exit Sub
      End If
      Dim d As Integer
      Dim br As LinearGradientBrush
      Dim p As Pen

      d = radius * 2
      br = New LinearGradientBrush(New Rectangle(r.X + r.Width - radius, r.Y, radius, radius), c.ColorDarkDark, c.ColorLightLight, LinearGradientMode.ForwardDiagonal)
      p = New Pen(br)
      g.DrawArc(p, (r.X + r.Width) - d, r.Y, d, d, 270, 90)

      p.Dispose()
      br.Dispose()
      br = New LinearGradientBrush(New Rectangle(r.X, r.Y + r.Height - radius, radius, radius), c.ColorDarkDark, c.ColorLightLight, LinearGradientMode.ForwardDiagonal)
      p = New Pen(br)
      g.DrawArc(p, r.X, (r.Y + r.Height) - d, d, d, 90, 90)

      p.Dispose()

      p = New Pen(c.ColorDarkDark)
      g.DrawLine(p, r.X + radius, r.Y, r.X + r.Width - radius, r.Y)
      g.DrawLine(p, r.X, r.Y + r.Height - radius, r.X, r.Y + radius)
      g.DrawArc(p, r.X, r.Y, d, d, 180, 90)

      p.Color = c.ColorLightLight
      g.DrawLine(p, (r.X + r.Width), (r.Y + radius), (r.X + r.Width), (r.Y + r.Height - radius))
      g.DrawLine(p, (r.X + r.Width - radius), (r.Y + r.Height), (r.X + radius), (r.Y + r.Height))
      g.DrawArc(p, (r.X + r.Width) - d, (r.Y + r.Height) - d, d, d, 0, 90)

      br.Dispose()
      p.Dispose()

      radius = radius - 1
      d = radius * 2

      r.Inflate(-1, -1)
      br = New LinearGradientBrush(New Rectangle(r.X + r.Width - radius, r.Y, radius, radius), c.ColorDark, c.Color, LinearGradientMode.ForwardDiagonal)
      p = New Pen(br)
      g.DrawArc(p, (r.X + r.Width) - d, r.Y, d, d, 270, 90)

      p.Dispose()
      br.Dispose()
      br = New LinearGradientBrush(New Rectangle(r.X, r.Y + r.Height - radius, radius, radius), c.ColorDark, c.Color, LinearGradientMode.ForwardDiagonal)
      p = New Pen(br)
      g.DrawArc(p, r.X, (r.Y + r.Height) - d, d, d, 90, 90)

      p.Dispose()

      p = New Pen(c.ColorDark)
      g.DrawLine(p, r.X + radius, r.Y, r.X + r.Width - radius, r.Y)
      g.DrawLine(p, r.X, r.Y + r.Height - radius, r.X, r.Y + radius)
      g.DrawArc(p, r.X, r.Y, d, d, 180, 90)

      p.Color = c.Color
      g.DrawLine(p, (r.X + r.Width), (r.Y + radius), (r.X + r.Width), (r.Y + r.Height - radius))
      g.DrawLine(p, (r.X + r.Width - radius), (r.Y + r.Height), (r.X + radius), (r.Y + r.Height))
      g.DrawArc(p, (r.X + r.Width) - d, (r.Y + r.Height) - d, d, d, 0, 90)

      br.Dispose()
      p.Dispose()
    End Sub

    ''' <summary>
    ''' Disegna il bordo rettangolare smussato raisedlite
    ''' </summary>
    ''' <param name="g">Oggetto Graphics sul quale disegnare</param>
    ''' <param name="r">Rettangolo che contiene il bordo</param>
    ''' <param name="radius">Raggio dello smusso</param>
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Private Shared Sub Draw3DBorderRectRoundRaisedLite(ByVal g As Graphics, ByVal r As Rectangle, _
                                          ByVal radius As Integer, ByVal c As ColorData)
      ' Draws only one ring, so only a radius below 1 falls back; a radius of 1 still draws arcs
      ' in 2-pixel boxes.
      If radius < 1 Then
        Draw3DBorderRectRaisedLite(g, r, c)
        Exit Sub
      End If
      Dim d As Integer
      Dim br As LinearGradientBrush
      Dim p As Pen

      d = radius * 2
      br = New LinearGradientBrush(New Rectangle(r.X + r.Width - radius, r.Y, radius, radius), c.ColorLightLight, c.ColorDark, LinearGradientMode.ForwardDiagonal)
      p = New Pen(br)
      g.DrawArc(p, (r.X + r.Width) - d, r.Y, d, d, 270, 90)

      p.Dispose()
      br.Dispose()
      br = New LinearGradientBrush(New Rectangle(r.X, r.Y + r.Height - radius, radius, radius), c.ColorLightLight, c.ColorDark, LinearGradientMode.ForwardDiagonal)
      p = New Pen(br)
      g.DrawArc(p, r.X, (r.Y + r.Height) - d, d, d, 90, 90)

      p.Dispose()

      p = New Pen(c.ColorLightLight)
      g.DrawLine(p, r.X + radius, r.Y, r.X + r.Width - radius, r.Y)
      g.DrawLine(p, r.X, r.Y + r.Height - radius, r.X, r.Y + radius)
      g.DrawArc(p, r.X, r.Y, d, d, 180, 90)

      p.Color = c.ColorDark
      g.DrawLine(p, (r.X + r.Width), (r.Y + radius), (r.X + r.Width), (r.Y + r.Height - radius))
      g.DrawLine(p, (r.X + r.Width - radius), (r.Y + r.Height), (r.X + radius), (r.Y + r.Height))
      g.DrawArc(p, (r.X + r.Width) - d, (r.Y + r.Height) - d, d, d, 0, 90)

      br.Dispose()
      p.Dispose()
    End Sub

    ''' <summary>
    ''' Disegna il bordo rettangolare smussato sunkenlite
    ''' </summary>
    ''' <param name="g">Oggetto Graphics sul quale disegnare</param>
    ''' <param name="r">Rettangolo che contiene il bordo</param>
    ''' <param name="radius">Raggio dello smusso</param>
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Private Shared Sub Draw3DBorderRectRoundSunkenLite(ByVal g As Graphics, ByVal r As Rectangle, _
                                        ByVal radius As Integer, ByVal c As ColorData)
      If radius < 1 Then
        Draw3DBorderRectSunkenLite(g, r, c)
        Exit Sub
      End If
      Dim d As Integer
      Dim br As LinearGradientBrush
      Dim p As Pen

      d = radius * 2
      br = New LinearGradientBrush(New Rectangle(r.X + r.Width - radius, r.Y, radius, radius), c.ColorDark, c.ColorLightLight, LinearGradientMode.ForwardDiagonal)
      p = New Pen(br)
      g.DrawArc(p, (r.X + r.Width) - d, r.Y, d, d, 270, 90)

      p.Dispose()
      br.Dispose()
      br = New LinearGradientBrush(New Rectangle(r.X, r.Y + r.Height - radius, radius, radius), c.ColorDark, c.ColorLightLight, LinearGradientMode.ForwardDiagonal)
      p = New Pen(br)
      g.DrawArc(p, r.X, (r.Y + r.Height) - d, d, d, 90, 90)

      p.Dispose()

      p = New Pen(c.ColorDark)
      g.DrawLine(p, r.X + radius, r.Y, r.X + r.Width - radius, r.Y)
      g.DrawLine(p, r.X, r.Y + r.Height - radius, r.X, r.Y + radius)
      g.DrawArc(p, r.X, r.Y, d, d, 180, 90)

      p.Color = c.ColorLightLight
      g.DrawLine(p, (r.X + r.Width), (r.Y + radius), (r.X + r.Width), (r.Y + r.Height - radius))
      g.DrawLine(p, (r.X + r.Width - radius), (r.Y + r.Height), (r.X + radius), (r.Y + r.Height))
      g.DrawArc(p, (r.X + r.Width) - d, (r.Y + r.Height) - d, d, d, 0, 90)

      br.Dispose()
      p.Dispose()
    End Sub

    ''' <summary>
    ''' Disegna il bordo rettangolare smussato bump
    ''' </summary>
    ''' <param name="g">Oggetto Graphics sul quale disegnare</param>
    ''' <param name="r">Rettangolo che contiene il bordo</param>
    ''' <param name="radius">Raggio dello smusso</param>
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Private Shared Sub Draw3DBorderRectRoundBump(ByVal g As Graphics, ByVal r As Rectangle, ByVal radius As Integer, ByVal c As ColorData)
      Dim DarkPen As New Pen(ControlPaint.Light(c.Color, 1.0F))
      Dim LightPen As New Pen(ControlPaint.Dark(c.Color, 0.0F))

      ' Uses the same three outlines as the rectangular bump border, traced as rounded paths. The
      ' inset paths keep the same radius, and a radius of 0 gives plain rectangles.
      Dim path1 As GraphicsPath = RoundedRectToGraphicsPath(r.X, r.Y, r.Width, r.Height, radius)
      Dim path2 As GraphicsPath = RoundedRectToGraphicsPath(r.X + 1, r.Y + 1, r.Width - 1, r.Height - 1, radius)
      Dim path3 As GraphicsPath = RoundedRectToGraphicsPath(r.X, r.Y, r.Width - 1, r.Height - 1, radius)
      g.DrawPath(LightPen, path1)
      g.DrawPath(LightPen, path2)
      g.DrawPath(DarkPen, path3)
      path1.Dispose()
      path2.Dispose()
      path3.Dispose()

      DarkPen.Dispose()
      LightPen.Dispose()
    End Sub

    ''' <summary>
    ''' Disegna il bordo rettangolare smussato etched
    ''' </summary>
    ''' <param name="g">Oggetto Graphics sul quale disegnare</param>
    ''' <param name="r">Rettangolo che contiene il bordo</param>
    ''' <param name="radius">Raggio dello smusso</param>
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Private Shared Sub Draw3DBorderRectRoundEtched(ByVal g As Graphics, ByVal r As Rectangle, ByVal radius As Integer, ByVal c As ColorData)
      Dim DarkPen As New Pen(ControlPaint.Light(c.Color, 1.0F))
      Dim LightPen As New Pen(ControlPaint.Dark(c.Color, 0.0F))

      ' Uses the same three outlines as the rectangular etched border, traced as rounded paths.
      Dim path1 As GraphicsPath = RoundedRectToGraphicsPath(r.X, r.Y, r.Width, r.Height, radius)
      Dim path2 As GraphicsPath = RoundedRectToGraphicsPath(r.X + 1, r.Y + 1, r.Width - 1, r.Height - 1, radius)
      Dim path3 As GraphicsPath = RoundedRectToGraphicsPath(r.X, r.Y, r.Width - 1, r.Height - 1, radius)
      g.DrawPath(DarkPen, path1)
      g.DrawPath(DarkPen, path2)
      g.DrawPath(LightPen, path3)
      path1.Dispose()
      path2.Dispose()
      path3.Dispose()

      DarkPen.Dispose()
      LightPen.Dispose()
    End Sub

    ''' <summary>
    ''' Disegna il bordo rettangolare smussato come da specifiche
    ''' </summary>
    ''' <param name="g">Oggetto Graphics sul quale disegnare</param>
    ''' <param name="r">Rettangolo che contiene il bordo</param>
    ''' <param name="c">Struttura contenente informazioni sui colori da utilizzare</param>
    ''' <param name="t">Tipo di bordo da disegnare</param>
    ''' <param name="radius">Raggio dello smusso</param>
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Public Shared Sub Draw3DBorderRectangleRounded(ByVal g As Graphics, ByVal r As Rectangle, ByVal radius As Integer, _
                                       ByVal c As ColorData, ByVal t As Border3DTypes)
      ' The radius is passed on unchanged. None draws nothing, as does any value without a Case.
      Select Case t
        Case Landador.Controlli.Border3DTypes.Bump
          Draw3DBorderRectRoundBump(g, r, radius, c)
        Case Landador.Controlli.Border3DTypes.Etched
          Draw3DBorderRectRoundEtched(g, r, radius, c)
        Case Landador.Controlli.Border3DTypes.None
          Exit Sub
        Case Landador.Controlli.Border3DTypes.Raised
          Draw3DBorderRectRoundRaised(g, r, radius, c)
        Case Landador.Controlli.Border3DTypes.RaisedLite
          Draw3DBorderRectRoundRaisedLite(g, r, radius, c)
        Case Landador.Controlli.Border3DTypes.Sunken
          Draw3DBorderRectRoundSunken(g, r, radius, c)
        Case Landador.Controlli.Border3DTypes.SunkenLite
          Draw3DBorderRectRoundSunkenLite(g, r, radius, c)
      End Select
    End Sub
#End Region

    ''' <summary>
    ''' Builds one continuous clockwise outline that starts after the top-left corner: top edge,
    ''' top-right arc, right edge, bottom-right arc, bottom edge, bottom-left arc, left edge,
    ''' top-left arc. Each segment starts where the previous one ends. GraphicsPath joins
    ''' consecutive segments of one figure with a line, so reordering them would add stray
    ''' connecting lines. The last arc ends at the start of the top edge. The caller owns the
    ''' returned path.
    ''' </summary>
    Friend Shared Function RoundedRectToGraphicsPath(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal radius As Integer) As GraphicsPath
      Dim path As New GraphicsPath

      ' Only a radius of exactly 0 gives the plain rectangle. The radius must be at most half the
      ' width and the height, or the corner arcs overlap.
      If radius = 0 Then
        path.AddRectangle(New Rectangle(x, y, width, height))
      Else
        'A circle inside the rectangle...
        Dim d As Integer = radius * 2

        'Create a path within the rectangle that utilizes the circle...
        path.AddLine(x + radius, y, x + width - radius, y)
        path.AddArc(x + width - d, y, d, d, 270, 90)
        path.AddLine(x + width, y + radius, x + width, y + height - radius)
        path.AddArc(x + width - d, y + height - d, d, d, 0, 90)
        path.AddLine(x + width - radius, y + height, x + radius, y + height)
        path.AddArc(x, y + height - d, d, d, 90, 90)
        path.AddLine(x, y + height - radius, x, y + radius)
        path.AddArc(x, y, d, d, 180, 90)
      End If

      Return path
    End Function

    Friend Shared Function RoundedRectToGraphicsPath( _
        ByVal r As Rectangle, _
        ByVal radius As Integer) As GraphicsPath
      Dim path As GraphicsPath
      ' IsEmpty is true only when X, Y, Width and Height are all zero, and then the path is empty.
      ' A zero-size rectangle at any other position still goes through the full builder.
      If r.IsEmpty Then
        path = New GraphicsPath()
      Else
        path = Drawing.RoundedRectToGraphicsPath(r.X, r.Y, r.Width, r.Height, radius)
      End If

      Return path
    End Function

  End Class

End Namespace
