' Stand-in for the outside chart control (namespace C1.Win.C1Chart) that this machine cannot
' have, written from its caller 002_EVLETIX TrendControl and frmMain. The chart draws its
' series itself (lines, steps or bars, with gaps at the Hole value) on value or time axes, with
' value labels and movable arrow markers, data labels, legend, footer and point tooltips; it maps
' pixels back to data, prints through a PrintDocument and renders to an image.
' The property bag the designer sets is kept as given and not read.
Imports System.Collections.ObjectModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.IO

Namespace C1.Win.C1Chart

    Public Enum PrintScaleEnum
        ScaleToPageMaximum
        Fill
        FitHeight
    End Enum

    Public Enum SeriesDisplayEnum
        Show
        Hide
    End Enum

    Public Enum FitTypeEnum
        Line
    End Enum

    Public Enum SymbolShapeEnum
        None
    End Enum

    ''' <summary>Values: ticks; ValueLabels: the texts of the value labels; Mixed: both.</summary>
    Public Enum AnnotationMethodEnum
        Values
        ValueLabels
        Mixed
    End Enum

    ''' <summary>
    ''' The real C1Chart enum has many more chart types, Pie and Area among them; this stub has
    ''' three, and draws any type but Bar as joined points.
    ''' </summary>
    Public Enum Chart2DTypeEnum
        XYPlot
        [Step]
        Bar
    End Enum

    Public Enum LinePatternEnum
        Solid
        None
    End Enum

    Public Enum ValueLabelAppearanceEnum
        Standard
        ArrowMarker
    End Enum

    Public Enum AutoLabelArrangementOptions
        None
    End Enum

    Public Enum AutoLabelArrangementMethodEnum
        Polar
    End Enum

    Public Enum AttachMethodEnum
        DataIndex
    End Enum

    Public Enum LabelCompassEnum
        Auto
    End Enum

    Public Enum BorderStyleEnum
        None
        Solid
    End Enum

    Public Enum SelectActionEnum
        MouseOver
    End Enum

    Public Enum PlotElementEnum
        Points
    End Enum

    Public Class Border
        Public Property BorderStyle As BorderStyleEnum
    End Class

    Public Class Style
        Friend Owner As Control
        Private mBackColor As Color

        ''' <summary>A new colour repaints the chart that owns the style.</summary>
        Public Property BackColor As Color
            Get
                Return mBackColor
            End Get
            Set(value As Color)
                mBackColor = value
                Owner?.Invalidate()
            End Set
        End Property
        Public Property ForeColor As Color = Color.Black
        Public Property Font As Font = Control.DefaultFont
        Public ReadOnly Property Border As New Border
    End Class

    Public Class Title
        Public Property Text As String = ""
        Public Property Visible As Boolean
    End Class

    Public Class Legend
        Public Property Visible As Boolean
    End Class

    Public Class ChartToolTip
        Public Property Enabled As Boolean
        Public Property SelectAction As SelectActionEnum
        Public Property PlotElement As PlotElementEnum
    End Class

    Public Class GridLines
        Public Property Pattern As LinePatternEnum
    End Class

    Public Class LineStyle
        Public Property Color As Color
        Public Property Thickness As Integer = 1
    End Class

    Public Class SymbolStyle
        Public Property Shape As SymbolShapeEnum
        Public Property Color As Color
    End Class

    Public Class BarStyle
        ''' <summary>Percent of the space between two points that a cluster of bars takes, up to 100.</summary>
        Public Property ClusterWidth As Integer = 60
    End Class

    ''' <summary>Converts a chart value, a date as an OLE Automation date, back to a date.</summary>
    Public Class C1ChartDataConverter
        Private ReadOnly mValue As Double

        Public Sub New(value As Double)
            mValue = value
        End Sub

        Public ReadOnly Property DateVal As Date
            Get
                Return Date.FromOADate(mValue)
            End Get
        End Property
    End Class

    ''' <summary>A collection whose changes redraw the chart.</summary>
    Public Class ChartCollection(Of T)
        Inherits Collection(Of T)
        Friend ReadOnly Chart As C1Chart

        Friend Sub New(chart As C1Chart)
            Me.Chart = chart
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            MyBase.InsertItem(index, item)
            Chart.Invalidate()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            Chart.Invalidate()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Chart.Invalidate()
        End Sub
    End Class

    ''' <summary>The X or Y values of a series, kept as given (numbers or dates).</summary>
    Public Class ChartDataArray
        Private ReadOnly mChart As C1Chart
        Private mData As Array = New Double() {}

        Friend Sub New(chart As C1Chart)
            mChart = chart
        End Sub

        Public Sub CopyDataIn(data As Object)
            mData = If(data Is Nothing, New Double() {}, DirectCast(DirectCast(data, Array).Clone(), Array))
            mChart.Invalidate()
        End Sub

        Public Function CopyDataOut() As Array
            Return DirectCast(mData.Clone(), Array)
        End Function

        Public Function CopyDataOut(type As Type) As Array
            Dim v = Values(), a = Array.CreateInstance(type, v.Length)
            For i = 0 To v.Length - 1
                a.SetValue(If(type Is GetType(Date), Date.FromOADate(v(i)), Convert.ChangeType(v(i), type)), i)
            Next
            Return a
        End Function

        Public Sub Clear()
            CopyDataIn(Nothing)
        End Sub

        Friend ReadOnly Property IsDate As Boolean
            Get
                Return TypeOf mData Is Date()
            End Get
        End Property

        ''' <summary>The values as numbers, dates as OLE Automation dates.</summary>
        Friend Function Values() As Double()
            Return mData.Cast(Of Object).Select(Function(v) If(TypeOf v Is Date, CDate(v).ToOADate(), Convert.ToDouble(v))).ToArray()
        End Function
    End Class

    Public Class ChartDataSeries
        Public ReadOnly Property X As ChartDataArray
        Public ReadOnly Property Y As ChartDataArray
        Public Property Display As SeriesDisplayEnum
        Public Property Label As String = ""
        Public Property TooltipText As String = ""
        Public Property FitType As FitTypeEnum
        Public ReadOnly Property LineStyle As New LineStyle
        Public ReadOnly Property SymbolStyle As New SymbolStyle

        Friend Sub New(chart As C1Chart)
            X = New ChartDataArray(chart)
            Y = New ChartDataArray(chart)
        End Sub

        Public ReadOnly Property PointData As PointF()
            Get
                Dim xs = X.Values(), ys = Y.Values()
                Return Enumerable.Range(0, Math.Min(xs.Length, ys.Length)).Select(Function(i) New PointF(CSng(xs(i)), CSng(ys(i)))).ToArray()
            End Get
        End Property
    End Class

    Public Class ChartDataSeriesCollection
        Inherits ChartCollection(Of ChartDataSeries)
        Private Shared ReadOnly Palette As Color() = {Color.Blue, Color.Red, Color.Green, Color.Orange, Color.Purple, Color.Teal}

        Friend Sub New(chart As C1Chart)
            MyBase.New(chart)
        End Sub

        Public Function AddNewSeries() As ChartDataSeries
            Dim s As New ChartDataSeries(Chart)
            s.LineStyle.Color = Palette(Count Mod Palette.Length)
            s.SymbolStyle.Color = s.LineStyle.Color
            Add(s)
            Return s
        End Function
    End Class

    Public Class ChartData
        Public ReadOnly Property SeriesList As ChartDataSeriesCollection
        ''' <summary>A Y value equal to Hole is a gap in its series.</summary>
        Public Property Hole As Double = Single.MaxValue

        Friend Sub New(chart As C1Chart)
            SeriesList = New ChartDataSeriesCollection(chart)
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As ChartDataSeries
            Get
                Return SeriesList(index)
            End Get
        End Property
    End Class

    Public Class ChartGroup
        Private ReadOnly mChart As C1Chart
        Private mType As Chart2DTypeEnum
        Public ReadOnly Property ChartData As ChartData
        Public ReadOnly Property Bar As New BarStyle

        Friend Sub New(chart As C1Chart)
            mChart = chart
            ChartData = New ChartData(chart)
        End Sub

        Public Property ChartType As Chart2DTypeEnum
            Get
                Return mType
            End Get
            Set(value As Chart2DTypeEnum)
                mType = value
                mChart.Invalidate()
            End Set
        End Property

        ''' <summary>The data X and Y at a client pixel, as last drawn on screen.</summary>
        Public Sub CoordToDataCoord(x As Integer, y As Integer, ByRef dataX As Double, ByRef dataY As Double)
            Dim d = mChart.Frame(mChart.ChartArea.PlotArea).FromPixel(x, y)
            dataX = d(0)
            dataY = d(1)
        End Sub
    End Class

    ''' <summary>A value on an axis with a text, or a marker the user can drag along the axis.</summary>
    Public Class ValueLabel
        Private ReadOnly mChart As C1Chart
        Private mValue As Double
        Public Property Text As String = ""
        Public Property Color As Color = Color.Black
        Public Property Appearance As ValueLabelAppearanceEnum
        Public Property GridLine As Boolean
        Public Property Moveable As Boolean
        Public Property MarkerSize As Integer = 10
        ''' <summary>Raised when the user drags the marker.</summary>
        Public Event ValueChanged As EventHandler

        Friend Sub New(chart As C1Chart)
            mChart = chart
        End Sub

        Public Property NumericValue As Double
            Get
                Return mValue
            End Get
            Set(value As Double)
                mValue = value
                mChart.Invalidate()
            End Set
        End Property

        Public Property DateTimeValue As Date
            Get
                Return Date.FromOADate(mValue)
            End Get
            Set(value As Date)
                NumericValue = value.ToOADate()
            End Set
        End Property

        Friend Sub Drag(value As Double)
            NumericValue = value
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class ValueLabelsCollection
        Inherits ChartCollection(Of ValueLabel)

        Friend Sub New(chart As C1Chart)
            MyBase.New(chart)
        End Sub

        Public Function AddNewLabel() As ValueLabel
            Dim l As New ValueLabel(Chart)
            Add(l)
            Return l
        End Function

        Public Overloads Function Add(value As Double, text As String) As ValueLabel
            Dim l = AddNewLabel()
            l.NumericValue = value
            l.Text = text
            Return l
        End Function
    End Class

    Public Class Axis
        Private ReadOnly mChart As C1Chart, mIsX As Boolean
        Private mMin, mMax As Double, mAutoMin, mAutoMax As Boolean
        Public Property ForeColor As Color = Color.Black
        Public Property TooltipText As String = ""
        Public Property AnnoMethod As AnnotationMethodEnum
        Public Property OnTop As Boolean
        Public ReadOnly Property GridMajor As New GridLines
        Public ReadOnly Property ValueLabels As ValueLabelsCollection

        Friend Sub New(chart As C1Chart, isX As Boolean)
            mChart = chart
            mIsX = isX
            ValueLabels = New ValueLabelsCollection(chart)
            AutoMin = True
            AutoMax = True
        End Sub

        Public Property AutoMin As Boolean
            Get
                Return mAutoMin
            End Get
            Set(value As Boolean)
                mAutoMin = value
                mChart.Invalidate()
            End Set
        End Property

        Public Property AutoMax As Boolean
            Get
                Return mAutoMax
            End Get
            Set(value As Boolean)
                mAutoMax = value
                mChart.Invalidate()
            End Set
        End Property

        Public Property Min As Double
            Get
                Return GetMin()
            End Get
            Set(value As Double)
                mMin = value
                AutoMin = False
            End Set
        End Property

        Public Property Max As Double
            Get
                Return GetMax()
            End Get
            Set(value As Double)
                mMax = value
                AutoMax = False
            End Set
        End Property

        ''' <summary>Takes numbers or dates.</summary>
        Public Sub SetMinMax(min As Object, max As Object)
            Me.Min = If(TypeOf min Is Date, CDate(min).ToOADate(), CDbl(min))
            Me.Max = If(TypeOf max Is Date, CDate(max).ToOADate(), CDbl(max))
        End Sub

        Public Function GetMin() As Double
            Return If(mAutoMin, AutoRange()(0), mMin)
        End Function

        Public Function GetMax() As Double
            Return If(mAutoMax, AutoRange()(1), mMax)
        End Function

        ''' <summary>The range of the shown data, widened to whole steps.</summary>
        Private Function AutoRange() As Double()
            Dim v = mChart.DataValues(mIsX)
            Dim lo = If(v.Any(), v.Min(), 0), hi = If(v.Any(), v.Max(), 1)
            If hi <= lo Then
                lo -= 1
                hi += 1
            End If
            Dim s = NiceStep(hi - lo, 8)
            Return {Math.Floor(lo / s) * s, Math.Ceiling(hi / s) * s}
        End Function

        Friend Shared Function NiceStep(range As Double, count As Integer) As Double
            Dim raw = range / Math.Max(1, count), mag = Math.Pow(10, Math.Floor(Math.Log10(raw)))
            Dim n = raw / mag
            Return If(n <= 1, 1, If(n <= 2, 2, If(n <= 5, 5, 10))) * mag
        End Function

        ''' <summary>Positions and texts along the axis; on a time axis the step is a round time.</summary>
        Friend Function Annotations(lo As Double, hi As Double, count As Integer) As List(Of KeyValuePair(Of Double, String))
            Dim list As New List(Of KeyValuePair(Of Double, String))
            If AnnoMethod <> AnnotationMethodEnum.ValueLabels AndAlso hi > lo Then
                Dim isDate = mIsX AndAlso mChart.XIsDate
                Dim s = NiceStep(hi - lo, count)
                If isDate Then
                    Dim secs = {1, 5, 10, 30, 60, 300, 600, 1800, 3600, 7200, 21600, 43200, 86400, 172800, 604800, 2592000, 31536000}
                    s = secs.Select(Function(c) c / 86400).Where(Function(d) (hi - lo) / d <= count).DefaultIfEmpty(365).First()
                End If
                For t = Math.Ceiling(lo / s) * s To hi + s / 1000 Step s
                    list.Add(New KeyValuePair(Of Double, String)(t, If(isDate, Date.FromOADate(t).ToString("dd/MM/yy" & vbLf & "HH:mm:ss"), t.ToString("G6"))))
                Next
            End If
            If AnnoMethod <> AnnotationMethodEnum.Values Then
                list.AddRange(ValueLabels.Where(Function(l) l.Appearance = ValueLabelAppearanceEnum.Standard).Select(Function(l) New KeyValuePair(Of Double, String)(l.NumericValue, l.Text)))
            End If
            Return list
        End Function
    End Class

    Public Class ChartArea
        Private ReadOnly mChart As C1Chart
        Private mInverted As Boolean
        Public ReadOnly Property Style As New Style With {.BackColor = Color.White}
        Public ReadOnly Property AxisX As Axis
        Public ReadOnly Property AxisY As Axis
        ''' <summary>The plot rectangle in client pixels, as last drawn on screen.</summary>
        Public Property PlotArea As Rectangle

        Friend Sub New(chart As C1Chart)
            mChart = chart
            Style.Owner = chart
            AxisX = New Axis(chart, True)
            AxisY = New Axis(chart, False)
        End Sub

        ''' <summary>True puts the X axis upright and the Y axis across.</summary>
        Public Property Inverted As Boolean
            Get
                Return mInverted
            End Get
            Set(value As Boolean)
                mInverted = value
                mChart.Invalidate()
            End Set
        End Property
    End Class

    Public Class AttachMethodData
        Public Property GroupIndex As Integer
        Public Property SeriesIndex As Integer
        Public Property PointIndex As Integer
    End Class

    ''' <summary>A text box tied to a data point.</summary>
    Public Class Label
        Public Property Text As String = ""
        Public ReadOnly Property Style As New Style With {.BackColor = Color.White}
        Public Property AttachMethod As AttachMethodEnum
        Public ReadOnly Property AttachMethodData As New AttachMethodData
        Public Property Compass As LabelCompassEnum
        Public Property Connected As Boolean
        Public Property Visible As Boolean
    End Class

    Public Class LabelsCollection
        Inherits ChartCollection(Of Label)

        Friend Sub New(chart As C1Chart)
            MyBase.New(chart)
        End Sub

        Public Function AddNewLabel() As Label
            Dim l As New Label
            Add(l)
            Return l
        End Function
    End Class

    Public Class AutoArrangement
        Public Property Options As AutoLabelArrangementOptions
        Public Property Method As AutoLabelArrangementMethodEnum
        ''' <summary>Distance in pixels from a point to the centre of its label.</summary>
        Public Property Offset As Integer = 30
    End Class

    Public Class ChartLabels
        Public ReadOnly Property LabelsCollection As LabelsCollection
        Public ReadOnly Property AutoArrangement As New AutoArrangement

        Friend Sub New(chart As C1Chart)
            LabelsCollection = New LabelsCollection(chart)
        End Sub
    End Class

    ''' <summary>Maps data to pixels within a plot rectangle for the axis ranges of one drawing.</summary>
    Friend Class Frame
        Public Plot As Rectangle, H0, H1, V0, V1 As Double, Inverted As Boolean

        Public Function HPix(v As Double) As Single
            Return CSng(Plot.Left + (v - H0) / (H1 - H0) * Plot.Width)
        End Function

        Public Function VPix(v As Double) As Single
            Return CSng(Plot.Bottom - (v - V0) / (V1 - V0) * Plot.Height)
        End Function

        Public Function ToPixel(x As Double, y As Double) As PointF
            Return If(Inverted, New PointF(HPix(y), VPix(x)), New PointF(HPix(x), VPix(y)))
        End Function

        Public Function FromPixel(px As Integer, py As Integer) As Double()
            Dim h = H0 + (px - Plot.Left) / Plot.Width * (H1 - H0), v = V0 + (Plot.Bottom - py) / Plot.Height * (V1 - V0)
            Return If(Inverted, {v, h}, {h, v})
        End Function
    End Class

    Public Class C1Chart
        Inherits Control
        Implements ISupportInitialize

        Public ReadOnly Property ChartArea As ChartArea
        Public ReadOnly Property ChartGroups As New Collection(Of ChartGroup)
        Public ReadOnly Property ChartLabels As ChartLabels
        Public ReadOnly Property Footer As New Title
        Public ReadOnly Property Legend As New Legend
        Public ReadOnly Property Style As New Style
        Public ReadOnly Property ToolTip As New ChartToolTip
        ''' <summary>
        ''' The real C1Chart restores its designer-set layout from this string; here nothing reads
        ''' it, so only properties set in code take effect.
        ''' </summary>
        Public Property PropBag As String
        ''' <summary>When True the printer dialog comes before each print.</summary>
        Public Property PrintDialogUsage As Boolean = True

        Private ReadOnly mTip As New System.Windows.Forms.ToolTip With {.ShowAlways = True}
        Private WithEvents mDoc As New PrintDocument
        Private mPrintScale As PrintScaleEnum, mPrintBounds As Rectangle, mDrag As ValueLabel

        Public Sub New()
            ChartArea = New ChartArea(Me)
            ChartLabels = New ChartLabels(Me)
            ChartGroups.Add(New ChartGroup(Me))
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>Shown series of every group.</summary>
        Private Function Shown() As IEnumerable(Of ChartDataSeries)
            Return ChartGroups.SelectMany(Function(g) g.ChartData.SeriesList).Where(Function(s) s.Display = SeriesDisplayEnum.Show)
        End Function

        Friend ReadOnly Property XIsDate As Boolean
            Get
                Return ChartGroups.SelectMany(Function(g) g.ChartData.SeriesList).Any(Function(s) s.X.IsDate)
            End Get
        End Property

        ''' <summary>All X, or all Y, values of the shown series, holes left out.</summary>
        Friend Function DataValues(x As Boolean) As List(Of Double)
            Dim list As New List(Of Double)
            For Each g In ChartGroups
                For Each s In g.ChartData.SeriesList.Where(Function(d) d.Display = SeriesDisplayEnum.Show)
                    Dim xs = s.X.Values(), ys = s.Y.Values()
                    For i = 0 To Math.Min(xs.Length, ys.Length) - 1
                        If ys(i) <> g.ChartData.Hole Then list.Add(If(x, xs(i), ys(i)))
                    Next
                Next
            Next
            Return list
        End Function

        Friend Function Frame(plot As Rectangle) As Frame
            Dim a = ChartArea, h = If(a.Inverted, a.AxisY, a.AxisX), v = If(a.Inverted, a.AxisX, a.AxisY)
            Dim f As New Frame With {.Plot = plot, .Inverted = a.Inverted, .H0 = h.GetMin(), .H1 = h.GetMax(), .V0 = v.GetMin(), .V1 = v.GetMax()}
            If f.H1 <= f.H0 Then f.H1 = f.H0 + 1
            If f.V1 <= f.V0 Then f.V1 = f.V0 + 1
            Return f
        End Function

#Region "Drawing"
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            ChartArea.PlotArea = Draw(e.Graphics, ClientRectangle)
            MyBase.OnPaint(e)
        End Sub

        ''' <summary>Draws the whole chart into bounds and returns the plot rectangle.</summary>
        Private Function Draw(g As Graphics, b As Rectangle) As Rectangle
            g.SmoothingMode = SmoothingMode.AntiAlias
            Using br As New SolidBrush(BackColor)
                g.FillRectangle(br, b)
            End Using
            Dim a = ChartArea, hAx = If(a.Inverted, a.AxisY, a.AxisX), vAx = If(a.Inverted, a.AxisX, a.AxisY)
            Dim lineH = Font.Height, f = Frame(b)
            Dim vAnn = vAx.Annotations(f.V0, f.V1, Math.Max(2, b.Height \ 40)), hAnn = hAx.Annotations(f.H0, f.H1, Math.Max(2, b.Width \ 100))
            Dim left = CInt(vAnn.Select(Function(t) g.MeasureString(t.Value, Font).Width).DefaultIfEmpty(20).Max()) + 12
            Dim bottom = lineH * hAnn.Select(Function(t) t.Value.Split(ChrW(10)).Length).DefaultIfEmpty(1).Max() + 10
            Dim legendItems = Shown().ToList(), legendW = 0
            If Legend.Visible AndAlso legendItems.Any() Then legendW = CInt(legendItems.Max(Function(s) g.MeasureString(s.Label, Font).Width)) + 40
            Dim footerH = If(Footer.Visible, lineH + 6, 0)
            Dim plot = Rectangle.FromLTRB(b.Left + left, b.Top + 12, b.Right - 16 - legendW, b.Bottom - bottom - footerH)
            If plot.Width < 10 OrElse plot.Height < 10 Then Return plot
            f.Plot = plot
            Using br As New SolidBrush(a.Style.BackColor)
                g.FillRectangle(br, plot)
            End Using
            DrawAnnotations(g, f, hAx, hAnn, True)
            DrawAnnotations(g, f, vAx, vAnn, False)
            g.SetClip(plot)
            For Each grp In ChartGroups
                DrawSeries(g, f, grp)
            Next
            g.ResetClip()
            DrawMarkers(g, f, hAx, True)
            DrawMarkers(g, f, vAx, False)
            Using p As New Pen(hAx.ForeColor)
                g.DrawLine(p, plot.Left, plot.Bottom, plot.Right, plot.Bottom)
            End Using
            Using p As New Pen(vAx.ForeColor)
                g.DrawLine(p, plot.Left, plot.Top, plot.Left, plot.Bottom)
            End Using
            DrawLabels(g, f)
            If legendW > 0 Then
                For i = 0 To legendItems.Count - 1
                    Dim y = plot.Top + i * (lineH + 4) + lineH \ 2
                    Using p As New Pen(legendItems(i).LineStyle.Color, 2)
                        g.DrawLine(p, plot.Right + 10, y, plot.Right + 30, y)
                    End Using
                    g.DrawString(legendItems(i).Label, Font, Brushes.Black, plot.Right + 34, y - lineH \ 2)
                Next
            End If
            If footerH > 0 Then
                Using sf As New StringFormat With {.Alignment = StringAlignment.Center}
                    g.DrawString(Footer.Text, Font, Brushes.Black, b.Left + b.Width \ 2, b.Bottom - footerH, sf)
                End Using
            End If
            If Style.Border.BorderStyle = BorderStyleEnum.Solid Then g.DrawRectangle(Pens.Black, b.X, b.Y, b.Width - 1, b.Height - 1)
            Return plot
        End Function

        ''' <summary>Ticks, texts and grid lines of the across axis (horizontal) or the upright one.</summary>
        Private Sub DrawAnnotations(g As Graphics, f As Frame, ax As Axis, ann As List(Of KeyValuePair(Of Double, String)), horizontal As Boolean)
            Dim lo = If(horizontal, f.H0, f.V0), hi = If(horizontal, f.H1, f.V1), p = f.Plot
            Using pen As New Pen(ax.ForeColor), grid As New Pen(Color.FromArgb(70, ax.ForeColor)) With {.DashStyle = DashStyle.Dot},
                  br As New SolidBrush(ax.ForeColor), sf As New StringFormat
                For Each t In ann.Where(Function(x) x.Key >= lo - (hi - lo) / 1000 AndAlso x.Key <= hi + (hi - lo) / 1000)
                    If horizontal Then
                        Dim x = f.HPix(t.Key)
                        g.DrawLine(pen, x, p.Bottom, x, p.Bottom + 4)
                        If ax.GridMajor.Pattern <> LinePatternEnum.None Then g.DrawLine(grid, x, p.Top, x, p.Bottom)
                        sf.Alignment = StringAlignment.Center
                        g.DrawString(t.Value, Font, br, x, p.Bottom + 6, sf)
                    Else
                        Dim y = f.VPix(t.Key)
                        g.DrawLine(pen, p.Left - 4, y, p.Left, y)
                        If ax.GridMajor.Pattern <> LinePatternEnum.None Then g.DrawLine(grid, p.Left, y, p.Right, y)
                        sf.Alignment = StringAlignment.Far
                        sf.LineAlignment = StringAlignment.Center
                        g.DrawString(t.Value, Font, br, p.Left - 6, y, sf)
                    End If
                Next
            End Using
        End Sub

        ''' <summary>XYPlot joins the points, Step draws level then upright, Bar stands bars on zero.</summary>
        Private Sub DrawSeries(g As Graphics, f As Frame, grp As ChartGroup)
            Dim list = grp.ChartData.SeriesList.Where(Function(s) s.Display = SeriesDisplayEnum.Show).ToList(), hole = grp.ChartData.Hole
            Dim y0 = If(f.Inverted, Math.Min(Math.Max(0, f.H0), f.H1), Math.Min(Math.Max(0, f.V0), f.V1))
            For k = 0 To list.Count - 1
                Dim s = list(k), xs = s.X.Values(), ys = s.Y.Values(), n = Math.Min(xs.Length, ys.Length)
                Using p As New Pen(s.LineStyle.Color, s.LineStyle.Thickness), br As New SolidBrush(s.LineStyle.Color)
                    If grp.ChartType = Chart2DTypeEnum.Bar Then
                        Dim slot = If(n > 1, (xs(n - 1) - xs(0)) / (n - 1), 1) * Math.Min(grp.Bar.ClusterWidth, 100) / 100, w = slot / list.Count
                        For i = 0 To n - 1
                            If ys(i) = hole Then Continue For
                            Dim p1 = f.ToPixel(xs(i) - slot / 2 + k * w, y0), p2 = f.ToPixel(xs(i) - slot / 2 + (k + 1) * w, ys(i))
                            g.FillRectangle(br, Math.Min(p1.X, p2.X), Math.Min(p1.Y, p2.Y), Math.Abs(p2.X - p1.X), Math.Abs(p2.Y - p1.Y))
                        Next
                    Else
                        Dim pts As New List(Of PointF)
                        For i = 0 To n
                            If i < n AndAlso ys(i) <> hole Then
                                If grp.ChartType = Chart2DTypeEnum.Step AndAlso pts.Count > 0 Then pts.Add(f.ToPixel(xs(i), ys(i - 1)))
                                pts.Add(f.ToPixel(xs(i), ys(i)))
                            Else
                                If pts.Count > 1 Then g.DrawLines(p, pts.ToArray())
                                If pts.Count = 1 Then g.FillEllipse(br, pts(0).X - 2, pts(0).Y - 2, 4, 4)
                                pts.Clear()
                            End If
                        Next
                    End If
                End Using
            Next
        End Sub

        ''' <summary>Arrow markers sit outside the plot against their axis, with an optional grid line.</summary>
        Private Sub DrawMarkers(g As Graphics, f As Frame, ax As Axis, horizontal As Boolean)
            For Each vl In ax.ValueLabels.Where(Function(l) l.Appearance = ValueLabelAppearanceEnum.ArrowMarker)
                Dim m = MarkerAt(f, vl, horizontal)
                If m.IsEmpty Then Continue For
                Using p As New Pen(vl.Color), br As New SolidBrush(vl.Color)
                    Dim p0 = f.Plot
                    If horizontal Then
                        Dim x = m.X + m.Width / 2
                        If vl.GridLine Then g.DrawLine(p, x, p0.Top, x, p0.Bottom)
                        g.FillPolygon(br, {New PointF(x, m.Top), New PointF(m.Left, m.Bottom), New PointF(m.Right, m.Bottom)})
                    Else
                        Dim y = m.Y + m.Height / 2
                        If vl.GridLine Then g.DrawLine(p, p0.Left, y, p0.Right, y)
                        g.FillPolygon(br, {New PointF(m.Right, y), New PointF(m.Left, m.Top), New PointF(m.Left, m.Bottom)})
                    End If
                End Using
            Next
        End Sub

        ''' <summary>The square a marker takes beside the plot, empty when its value is off the axis.</summary>
        Private Shared Function MarkerAt(f As Frame, vl As ValueLabel, horizontal As Boolean) As RectangleF
            Dim s = vl.MarkerSize / 2.0F, v = vl.NumericValue
            If horizontal AndAlso v >= f.H0 AndAlso v <= f.H1 Then Return New RectangleF(f.HPix(v) - s / 2, f.Plot.Bottom, s, s)
            If Not horizontal AndAlso v >= f.V0 AndAlso v <= f.V1 Then Return New RectangleF(f.Plot.Left - s, f.VPix(v) - s / 2, s, s)
            Return RectangleF.Empty
        End Function

        ''' <summary>Labels are spread round their points at the arrangement's offset, joined by a line.</summary>
        Private Sub DrawLabels(g As Graphics, f As Frame)
            Dim labels = ChartLabels.LabelsCollection.Where(Function(l) l.Visible).ToList()
            For i = 0 To labels.Count - 1
                Dim l = labels(i), d = l.AttachMethodData
                If d.GroupIndex >= ChartGroups.Count OrElse d.SeriesIndex >= ChartGroups(d.GroupIndex).ChartData.SeriesList.Count Then Continue For
                Dim s = ChartGroups(d.GroupIndex).ChartData(d.SeriesIndex), xs = s.X.Values(), ys = s.Y.Values()
                If d.PointIndex < 0 OrElse d.PointIndex >= Math.Min(xs.Length, ys.Length) Then Continue For
                Dim pt = f.ToPixel(xs(d.PointIndex), ys(d.PointIndex)), ang = -Math.PI / 4 + i * 2 * Math.PI / labels.Count
                Dim off = ChartLabels.AutoArrangement.Offset, sz = g.MeasureString(l.Text, l.Style.Font)
                Dim c As New PointF(pt.X + CSng(Math.Cos(ang) * off), pt.Y + CSng(Math.Sin(ang) * off))
                Dim box As New RectangleF(c.X - sz.Width / 2, c.Y - sz.Height / 2, sz.Width, sz.Height)
                Using p As New Pen(l.Style.ForeColor), back As New SolidBrush(l.Style.BackColor), fore As New SolidBrush(l.Style.ForeColor)
                    If l.Connected Then g.DrawLine(p, pt, c)
                    If Not l.Style.BackColor.IsEmpty Then g.FillRectangle(back, box)
                    If l.Style.Border.BorderStyle = BorderStyleEnum.Solid Then g.DrawRectangle(p, box.X, box.Y, box.Width, box.Height)
                    g.DrawString(l.Text, l.Style.Font, fore, box.Location)
                End Using
            Next
        End Sub

        Public Function GetImage(format As ImageFormat) As Image
            Using bmp As New Bitmap(Math.Max(1, Width), Math.Max(1, Height))
                Using g = Graphics.FromImage(bmp)
                    Draw(g, New Rectangle(0, 0, bmp.Width, bmp.Height))
                End Using
                Dim ms As New MemoryStream
                bmp.Save(ms, format)
                Return Image.FromStream(ms)
            End Using
        End Function
#End Region

#Region "Mouse"
        ''' <summary>A press on a movable marker starts dragging it.</summary>
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Dim f = Frame(ChartArea.PlotArea)
            For Each horizontal In {True, False}
                Dim ax = If(horizontal Xor ChartArea.Inverted, ChartArea.AxisX, ChartArea.AxisY)
                For Each vl In ax.ValueLabels.Where(Function(l) l.Moveable AndAlso l.Appearance = ValueLabelAppearanceEnum.ArrowMarker)
                    Dim m = MarkerAt(f, vl, horizontal)
                    m.Inflate(3, 3)
                    If m.Contains(e.Location) Then mDrag = vl
                Next
            Next
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            Dim f = Frame(ChartArea.PlotArea)
            If mDrag IsNot Nothing Then
                Dim d = f.FromPixel(Math.Max(f.Plot.Left, Math.Min(e.X, f.Plot.Right)), Math.Max(f.Plot.Top, Math.Min(e.Y, f.Plot.Bottom)))
                mDrag.Drag(If(ChartArea.AxisX.ValueLabels.Contains(mDrag), d(0), d(1)))
            ElseIf ToolTip.Enabled Then
                Dim tip = TipAt(f, e.Location)
                If tip <> mTip.GetToolTip(Me) Then mTip.SetToolTip(Me, tip)
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            mDrag = Nothing
            MyBase.OnMouseUp(e)
        End Sub

        ''' <summary>The tooltip of the series point within 6 pixels, filled in, or the axis tooltip.</summary>
        Private Function TipAt(f As Frame, p As Point) As String
            For Each g In ChartGroups
                For Each s In g.ChartData.SeriesList.Where(Function(d) d.Display = SeriesDisplayEnum.Show)
                    Dim xs = s.X.Values(), ys = s.Y.Values()
                    For i = 0 To Math.Min(xs.Length, ys.Length) - 1
                        Dim q = f.ToPixel(xs(i), ys(i))
                        If ys(i) <> g.ChartData.Hole AndAlso Math.Abs(q.X - p.X) <= 6 AndAlso Math.Abs(q.Y - p.Y) <= 6 Then
                            Dim x = If(s.X.IsDate, Date.FromOADate(xs(i)).ToString(), xs(i).ToString("G6"))
                            Return s.TooltipText.Replace("{#TEXT}", s.Label).Replace("{#XVAL}", x).Replace("{#YVAL}", ys(i).ToString("G6"))
                        End If
                    Next
                Next
            Next
            If p.Y > f.Plot.Bottom Then Return If(ChartArea.Inverted, ChartArea.AxisY, ChartArea.AxisX).TooltipText
            If p.X < f.Plot.Left Then Return If(ChartArea.Inverted, ChartArea.AxisX, ChartArea.AxisY).TooltipText
            Return ""
        End Function
#End Region

#Region "Printing"
        Public Sub PageSetup()
            Using d As New PageSetupDialog With {.Document = mDoc}
                d.ShowDialog(Me)
            End Using
        End Sub

        Public Sub PrintSetup()
            Using d As New PrintDialog With {.Document = mDoc}
                d.ShowDialog(Me)
            End Using
        End Sub

        Public Sub PrintChart()
            PrintChart(PrintScaleEnum.ScaleToPageMaximum)
        End Sub

        Public Sub PrintChart(scale As PrintScaleEnum)
            PrintChart(scale, Rectangle.Empty, mDoc.DefaultPageSettings)
        End Sub

        ''' <summary>Prints one page with the chart in bounds, or in the page margins when bounds has no area.</summary>
        Public Sub PrintChart(scale As PrintScaleEnum, bounds As Rectangle, page As PageSettings)
            If PrintDialogUsage Then
                Using d As New PrintDialog With {.Document = mDoc}
                    If d.ShowDialog(Me) <> DialogResult.OK Then Return
                End Using
            End If
            mDoc.PrinterSettings = page.PrinterSettings
            mDoc.DefaultPageSettings = page
            mPrintScale = scale
            mPrintBounds = bounds
            mDoc.Print()
        End Sub

        ''' <summary>
        ''' Fill stretches; ScaleToPageMaximum keeps the shape as large as fits; FitHeight takes the
        ''' height and at most the width. The page is drawn in points, the bounds being in hundredths
        ''' of an inch.
        ''' </summary>
        Private Sub PrintPage(sender As Object, e As PrintPageEventArgs) Handles mDoc.PrintPage
            Dim area = If(mPrintBounds.Width <= 0 OrElse mPrintBounds.Height <= 0, e.MarginBounds, mPrintBounds), w = Math.Max(1, Width), h = Math.Max(1, Height)
            Dim k = If(mPrintScale = PrintScaleEnum.FitHeight, area.Height / h, Math.Min(area.Width / w, area.Height / h))
            If mPrintScale <> PrintScaleEnum.Fill Then area.Size = New Size(Math.Min(area.Width, CInt(w * k)), CInt(h * k))
            e.Graphics.PageUnit = GraphicsUnit.Point
            Draw(e.Graphics, New Rectangle(CInt(area.X * 0.72), CInt(area.Y * 0.72), CInt(area.Width * 0.72), CInt(area.Height * 0.72)))
        End Sub
#End Region

    End Class

End Namespace
