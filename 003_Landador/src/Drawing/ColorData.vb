' Holds a base color with two darker and two lighter shades for drawing, all set once by calculate
' from the constructor. The system Control color takes the matching system shade colors, and any
' other color gets shades computed by ControlPaint.
Option Strict On
Option Explicit On

Namespace Drawing
    Public Class ColorData
        Friend Color As System.Drawing.Color
        Friend ColorDark As System.Drawing.Color
        Friend ColorDarkDark As System.Drawing.Color
        Friend ColorLight As System.Drawing.Color
        Friend ColorLightLight As System.Drawing.Color
        '
        Public Sub New(ByVal color As System.Drawing.Color)
            calculate(color)
        End Sub
        '
        Private Function adjust255(ByVal percentage As Single, ByVal value As Integer) As Integer
            Dim MyColorValue As Integer = CInt(percentage * value)
            If (MyColorValue > 255) Then
                Return 255
            Else
                Return MyColorValue
            End If
        End Function
        '
        Private Sub calculate(ByVal backColor As System.Drawing.Color)
            Me.Color = backColor
            ' Color equality also compares whether a color is a named color, so an unnamed color
            ' with the same ARGB value takes the Else branch.
            If (backColor = System.Drawing.SystemColors.Control) Then         'Not allowed on color sysColor.Control
                ColorDark = System.Drawing.SystemColors.ControlDark
                ColorDarkDark = System.Drawing.SystemColors.ControlDarkDark
                ColorLight = System.Drawing.SystemColors.ControlLight
                ColorLightLight = System.Drawing.SystemColors.ControlLightLight
            Else
                ColorDark = System.Windows.Forms.ControlPaint.Dark(backColor)
                ColorDarkDark = System.Windows.Forms.ControlPaint.DarkDark(backColor)
                ColorLight = System.Windows.Forms.ControlPaint.Light(backColor)
                ColorLightLight = System.Windows.Forms.ControlPaint.LightLight(backColor)
            End If
        End Sub
    End Class
End Namespace
