Namespace Controlli.Drawing
    ''' <summary>
    ''' Colour helpers of the controls: lighter and darker shades by percentage, luminosity, and the
    ''' Visual Studio .NET style colours built from the system colours.
    ''' </summary>
    Public NotInheritable Class Colors
        Private Sub New()
        End Sub

        ''' <summary>Moves each component percent of the way towards white.</summary>
        Public Shared Function LightColor(ByVal c As Color, ByVal percent As Integer) As Color
            Return Blend(Color.White, c, percent)
        End Function

        ''' <summary>Moves each component percent of the way towards black.</summary>
        Public Shared Function DarkColor(ByVal c As Color, ByVal percent As Integer) As Color
            Return Blend(Color.Black, c, percent)
        End Function

        Public Shared Function LightenColor(ByVal c As Color, ByVal percent As Integer) As Color
            Return LightColor(c, percent)
        End Function

        Public Shared Function DarkenColor(ByVal c As Color, ByVal percent As Integer) As Color
            Return DarkColor(c, percent)
        End Function

        ''' <summary>Perceived brightness, 0 (black) to 255 (white).</summary>
        Public Shared Function Luminosity(ByVal c As Color) As Integer
            Return CInt(0.299 * c.R + 0.587 * c.G + 0.114 * c.B)
        End Function

        Public Shared ReadOnly Property VSNetBorderColor As Color
            Get
                Return SystemColors.Highlight
            End Get
        End Property

        Public Shared ReadOnly Property VSNetSelectionBorderColor As Color
            Get
                Return SystemColors.Highlight
            End Get
        End Property

        Public Shared ReadOnly Property VSNetSelectionColor As Color
            Get
                Return Blend(SystemColors.Highlight, SystemColors.Window, 30)
            End Get
        End Property

        Public Shared ReadOnly Property VSNetPressedColor As Color
            Get
                Return Blend(SystemColors.Highlight, SystemColors.Window, 50)
            End Get
        End Property

        Public Shared ReadOnly Property VSNetCheckedColor As Color
            Get
                Return Blend(SystemColors.Highlight, SystemColors.Window, 20)
            End Get
        End Property

        Public Shared ReadOnly Property VSNetControlColor As Color
            Get
                Return Blend(SystemColors.Control, SystemColors.Window, 20)
            End Get
        End Property

        ''' <summary>The colour percent of the way from c to target.</summary>
        Private Shared Function Blend(ByVal target As Color, ByVal c As Color, ByVal percent As Integer) As Color
            Dim p As Double = Math.Max(0, Math.Min(100, percent)) / 100
            Return Color.FromArgb(c.A, CInt(c.R + (CInt(target.R) - c.R) * p), CInt(c.G + (CInt(target.G) - c.G) * p), CInt(c.B + (CInt(target.B) - c.B) * p))
        End Function
    End Class
End Namespace
