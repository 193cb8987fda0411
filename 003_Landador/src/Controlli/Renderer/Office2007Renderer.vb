Namespace Controlli.Renderer
    ''' <summary>
    ''' Colours of the Office 2007 look for the tool strips (Toolstrip.BackgroundTop and the rest).
    ''' </summary>
    Public Class Office2007Colors
        ''' <summary>
        ''' These are the defaults for the parameterless Office2007Renderer. Each themed subclass
        ''' replaces only the properties it sets.
        ''' </summary>
        Public Property BackgroundTop As Color = Color.FromArgb(227, 239, 255)
        Public Property BackgroundBottom As Color = Color.FromArgb(173, 209, 255)
        Public Property Border As Color = Color.FromArgb(111, 157, 217)
        ''' <summary>
        ''' Office2007ColorTable uses Selected for hovered buttons and menu items, and Pressed for
        ''' pushed buttons.
        ''' </summary>
        Public Property Selected As Color = Color.FromArgb(255, 231, 162)
        Public Property Pressed As Color = Color.FromArgb(251, 140, 60)
        ''' <summary>
        ''' Only OverrideColor reads Text; the colour table never uses it.
        ''' </summary>
        Public Property Text As Color = Color.FromArgb(21, 66, 139)
    End Class

    ''' <summary>
    ''' Office 2007 style renderer: gradient strips in Toolstrip's colours. With AlterColor the item
    ''' texts are drawn in OverrideColor.
    ''' </summary>
    Public Class Office2007Renderer
        Inherits ToolStripProfessionalRenderer

        ''' <summary>
        ''' This is the same instance the colour table reads on every property get, so changing its
        ''' properties later changes both the strip colours and the text colour. Assigning a new
        ''' Office2007Colors here changes only the text colour, because the table keeps the instance
        ''' it was built with.
        ''' </summary>
        Public Property Toolstrip As Office2007Colors
        ''' <summary>
        ''' True by default, so every item text is drawn in Toolstrip.Text unless this is turned
        ''' off.
        ''' </summary>
        Public Property AlterColor As Boolean = True

        Public Sub New()
            ' Uses the default colours of Office2007Colors.
            Me.New(New Office2007Colors)
        End Sub

        Protected Sub New(ByVal colors As Office2007Colors)
            ' The colour table is built from the same colours before Toolstrip is stored. Derived
            ' renderers reach this constructor through MyBase.New with their own set.
            MyBase.New(New Office2007ColorTable(colors))
            Toolstrip = colors
            ' Gives the strips square corners instead of the base renderer's rounded ones.
            RoundedEdges = False
        End Sub

        Public ReadOnly Property OverrideColor As Color
            Get
                Return Toolstrip.Text
            End Get
        End Property

        Protected Overrides Sub OnRenderItemText(ByVal e As ToolStripItemTextRenderEventArgs)
            ' Set on the event args before the base call, which draws with e.TextColor. With
            ' AlterColor False, the colour the item chose stays.
            If AlterColor Then e.TextColor = OverrideColor
            MyBase.OnRenderItemText(e)
        End Sub
    End Class

    ''' <summary>Office 2007 renderer in the azure colours.</summary>
    Public Class Office2007AzureRenderer
        Inherits Office2007Renderer

        Public Sub New()
            ' Only four colours are set here, so Selected and Pressed keep the defaults of
            ' Office2007Colors.
            MyBase.New(New Office2007Colors With {.BackgroundTop = Color.FromArgb(240, 248, 255), .BackgroundBottom = Color.FromArgb(196, 227, 255), .Border = Color.FromArgb(123, 174, 226), .Text = Color.FromArgb(30, 57, 91)})
        End Sub
    End Class

    ''' <summary>Office 2003 blue look.</summary>
    Public Class Office2003BlueRenderer
        Inherits Office2007Renderer

        Public Sub New()
            ' As with the azure look, Selected and Pressed keep their defaults; the text is plain
            ' black.
            MyBase.New(New Office2007Colors With {.BackgroundTop = Color.FromArgb(221, 236, 254), .BackgroundBottom = Color.FromArgb(129, 169, 226), .Border = Color.FromArgb(59, 97, 156), .Text = Color.Black})
        End Sub
    End Class

    ''' <summary>Windows 7 look: light grey strips.</summary>
    Public Class Windows7Renderer
        Inherits Office2007Renderer

        Public Sub New()
            ' All six colours are set, so none of the defaults remain.
            MyBase.New(New Office2007Colors With {.BackgroundTop = Color.FromArgb(250, 250, 252), .BackgroundBottom = Color.FromArgb(220, 226, 236), .Border = Color.FromArgb(160, 175, 195), .Selected = Color.FromArgb(210, 228, 250), .Pressed = Color.FromArgb(180, 208, 245), .Text = Color.Black})
        End Sub
    End Class

    ''' <summary>
    ''' Maps the Office2007Colors onto the overridden members of ProfessionalColorTable. Every
    ''' member not overridden here keeps the base table's colour.
    ''' </summary>
    Friend Class Office2007ColorTable
        Inherits ProfessionalColorTable

        Private ReadOnly c As Office2007Colors

        Public Sub New(ByVal colors As Office2007Colors)
            c = colors
            ' With this off, the members not overridden take the base table's own colours rather
            ' than SystemColors. The overridden members return c either way.
            UseSystemColors = False
        End Sub

        Public Overrides ReadOnly Property ToolStripGradientBegin As Color
            Get
                Return c.BackgroundTop
            End Get
        End Property
        ''' <summary>
        ''' Begin and Middle are both the top colour, so the shading towards BackgroundBottom
        ''' happens only between the middle and the end colour.
        ''' </summary>
        Public Overrides ReadOnly Property ToolStripGradientMiddle As Color
            Get
                Return c.BackgroundTop
            End Get
        End Property
        Public Overrides ReadOnly Property ToolStripGradientEnd As Color
            Get
                Return c.BackgroundBottom
            End Get
        End Property
        Public Overrides ReadOnly Property MenuStripGradientBegin As Color
            Get
                Return c.BackgroundTop
            End Get
        End Property
        Public Overrides ReadOnly Property MenuStripGradientEnd As Color
            Get
                Return c.BackgroundBottom
            End Get
        End Property
        Public Overrides ReadOnly Property StatusStripGradientBegin As Color
            Get
                Return c.BackgroundTop
            End Get
        End Property
        Public Overrides ReadOnly Property StatusStripGradientEnd As Color
            Get
                Return c.BackgroundBottom
            End Get
        End Property
        Public Overrides ReadOnly Property ToolStripBorder As Color
            Get
                Return c.Border
            End Get
        End Property
        ''' <summary>
        ''' Selected and Pressed act as flat colours: each Begin/End pair below returns the same
        ''' value for both ends.
        ''' </summary>
        Public Overrides ReadOnly Property MenuItemSelected As Color
            Get
                Return c.Selected
            End Get
        End Property
        Public Overrides ReadOnly Property MenuItemBorder As Color
            Get
                Return c.Border
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonSelectedHighlight As Color
            Get
                Return c.Selected
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonPressedHighlight As Color
            Get
                Return c.Pressed
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonSelectedGradientBegin As Color
            Get
                Return c.Selected
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonSelectedGradientEnd As Color
            Get
                Return c.Selected
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonPressedGradientBegin As Color
            Get
                Return c.Pressed
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonPressedGradientEnd As Color
            Get
                Return c.Pressed
            End Get
        End Property
        Public Overrides ReadOnly Property MenuItemSelectedGradientBegin As Color
            Get
                Return c.Selected
            End Get
        End Property
        Public Overrides ReadOnly Property MenuItemSelectedGradientEnd As Color
            Get
                Return c.Selected
            End Get
        End Property
        ''' <summary>
        ''' A pressed top-level menu item is drawn in the strip's own background gradient, not in
        ''' Pressed.
        ''' </summary>
        Public Overrides ReadOnly Property MenuItemPressedGradientBegin As Color
            Get
                Return c.BackgroundTop
            End Get
        End Property
        Public Overrides ReadOnly Property MenuItemPressedGradientEnd As Color
            Get
                Return c.BackgroundBottom
            End Get
        End Property
        ''' <summary>
        ''' Begin and End are both BackgroundTop, so the image margin of drop-down menus is flat.
        ''' </summary>
        Public Overrides ReadOnly Property ImageMarginGradientBegin As Color
            Get
                Return c.BackgroundTop
            End Get
        End Property
        Public Overrides ReadOnly Property ImageMarginGradientEnd As Color
            Get
                Return c.BackgroundTop
            End Get
        End Property
    End Class
End Namespace

Namespace Controlli.Renderer
    ''' <summary>Colour table of VS2012Renderer: the flat light grey of that look.</summary>
    Friend Class VS2012
        Inherits Office2007ColorTable

        Public Sub New()
            ' Top and bottom are the same, so every gradient of this table comes out flat.
            MyBase.New(New Office2007Colors With {.BackgroundTop = Color.FromArgb(239, 239, 242), .BackgroundBottom = Color.FromArgb(239, 239, 242), .Border = Color.FromArgb(204, 206, 219), .Selected = Color.FromArgb(201, 222, 245), .Pressed = Color.FromArgb(0, 122, 204), .Text = Color.FromArgb(30, 30, 30)})
        End Sub
    End Class
End Namespace
