' Supplies a fixed color scheme to the Windows Forms professional tool strip renderer.
' VS2010Renderer passes a new VS2010 color table to its base constructor, and the base renderer
' then reads the table's overridden properties when it paints menus, tool bars and status strips.
' Every color is a constant ARGB value. Several highlight and border properties return another
' property of the same table instead of their own literal, so changing one of those base values
' changes every property that routes through it.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Windows.Forms


Namespace Controlli.Renderer

    ''' <summary>
    ''' Adds nothing to the base renderer except the color table, so all drawing logic stays
    ''' ToolStripProfessionalRenderer's own.
    ''' </summary>
    Public Class VS2010Renderer
        Inherits ToolStripProfessionalRenderer

        ''' <summary>
        ''' Holds the lazily created shared renderer and stays Nothing until Instance is first read.
        ''' </summary>
        Private Shared mIinstance As VS2010Renderer
        ''' <summary>
        ''' Creates the renderer on first access and returns the same object afterwards.
        ''' Utils.SetManagerRenderer constructs its own VS2010Renderer, so the object it installs on
        ''' ToolStripManager is not this one.
        ''' </summary>
        Public Overloads Shared ReadOnly Property Instance() As VS2010Renderer
            Get
                If mIinstance Is Nothing Then
                    mIinstance = New VS2010Renderer
                End If
                Return mIinstance
            End Get
        End Property

        ''' <summary>
        ''' Each renderer built this way gets its own VS2010 table. The table keeps no state, so
        ''' separate instances paint identically.
        ''' </summary>
        Public Sub New()
            MyBase.New(New VS2010)
        End Sub

    End Class

    ''' <summary>
    ''' Only the properties overridden below change; any other ProfessionalColorTable property keeps
    ''' the base class value.
    ''' </summary>
    Friend Class VS2010
        Inherits ProfessionalColorTable

        'Toolbar and embedded gradients
        Public Overrides ReadOnly Property ButtonSelectedHighlight() As Color
            Get
                ' Reads ButtonSelectedGradientMiddle through the overridable property, so the
                ' highlight follows this table's gradient middle and not the base table's.
                Return ButtonSelectedGradientMiddle
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonSelectedHighlightBorder() As Color
            Get
                ' The selected highlight border and the selected border share one color; the
                ' literal lives in ButtonSelectedBorder.
                Return ButtonSelectedBorder
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonPressedHighlight() As Color
            Get
                Return ButtonPressedGradientMiddle
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonPressedHighlightBorder() As Color
            Get
                ' Goes through ButtonPressedBorder, which itself returns ButtonSelectedBorder, so
                ' this resolves in two hops to the same color.
                Return ButtonPressedBorder
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonCheckedHighlight() As Color
            Get
                Return ButtonCheckedGradientMiddle
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonCheckedHighlightBorder() As Color
            Get
                ' Uses the selected border rather than a checked-specific value, so checked and
                ' selected buttons are outlined alike.
                Return ButtonSelectedBorder
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonPressedBorder() As Color
            Get
                ' Pressed and selected buttons share this border as well.
                Return ButtonSelectedBorder
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonSelectedBorder() As Color
            Get
                ' Feeds four border properties: ButtonSelectedHighlightBorder,
                ' ButtonCheckedHighlightBorder, ButtonPressedBorder and, through it,
                ' ButtonPressedHighlightBorder. Editing this value changes all of them.
                Return Color.FromArgb(&HFFE5C365)
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonCheckedGradientBegin() As Color
            Get
                ' Begin and middle hold the same literal, so any blend that uses both stops is
                ' flat across that span.
                Return Color.FromArgb(&HFFFFE8A6)
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonCheckedGradientMiddle() As Color
            Get
                Return Color.FromArgb(&HFFFFE8A6)
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonCheckedGradientEnd() As Color
            Get
                Return Color.FromArgb(&HFFFFFCF2)
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonSelectedGradientBegin() As Color
            Get
                ' The selected gradient runs through three distinct literals, and its begin value
                ' equals ButtonCheckedGradientEnd.
                Return Color.FromArgb(&HFFFFFCF2)
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonSelectedGradientMiddle() As Color
            Get
                ' ButtonSelectedHighlight above also reads this value.
                Return Color.FromArgb(&HFFFFF5D9)
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonSelectedGradientEnd() As Color
            Get
                Return Color.FromArgb(&HFFFFECB5)
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonPressedGradientBegin() As Color
            Get
                ' All three pressed stops are identical, so a pressed button gets one flat color
                ' whatever the gradient direction. The same literal is used for
                ' ButtonCheckedGradientBegin and Middle.
                Return Color.FromArgb(&HFFFFE8A6)
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonPressedGradientMiddle() As Color
            Get
                ' ButtonPressedHighlight also reads this value.
                Return Color.FromArgb(&HFFFFE8A6)
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonPressedGradientEnd() As Color
            Get
                Return Color.FromArgb(&HFFFFE8A6)
            End Get
        End Property

        Public Overrides ReadOnly Property CheckBackground() As Color
            Get
                ' Checked and checked-while-selected share this color; only the pressed check
                ' background differs.
                Return Color.FromArgb(&HFFFFE6A2)
            End Get
        End Property
        Public Overrides ReadOnly Property CheckSelectedBackground() As Color
            Get
                Return Color.FromArgb(&HFFFFE6A2)
            End Get
        End Property
        Public Overrides ReadOnly Property CheckPressedBackground() As Color
            Get
                Return Color.FromArgb(&HFFFDAA60)
            End Get
        End Property

        Public Overrides ReadOnly Property GripDark() As Color
            Get
                ' GripDark and GripLight work as a pair, so the grip's look depends on the
                ' contrast between the two.
                Return Color.FromArgb(&HFF7E8A9A)
            End Get
        End Property

        Public Overrides ReadOnly Property GripLight() As Color
            Get
                Return Color.FromArgb(&HFFE3E6E8)
            End Get
        End Property

        Public Overrides ReadOnly Property ImageMarginGradientBegin() As Color
            Get
                ' Begin, middle and end are identical, so the image margin in drop-downs is flat.
                Return Color.FromArgb(&HFFDFECEF)
            End Get
        End Property
        Public Overrides ReadOnly Property ImageMarginGradientMiddle() As Color
            Get
                Return Color.FromArgb(&HFFDFECEF)
            End Get
        End Property
        Public Overrides ReadOnly Property ImageMarginGradientEnd() As Color
            Get
                Return Color.FromArgb(&HFFDFECEF)
            End Get
        End Property

        Public Overrides ReadOnly Property ImageMarginRevealedGradientBegin() As Color
            Get
                ' The revealed margin also uses one color for all three stops, separate from the
                ' normal image margin.
                Return Color.FromArgb(&HFFE9EEEE)
            End Get
        End Property
        Public Overrides ReadOnly Property ImageMarginRevealedGradientMiddle() As Color
            Get
                Return Color.FromArgb(&HFFE9EEEE)
            End Get
        End Property
        Public Overrides ReadOnly Property ImageMarginRevealedGradientEnd() As Color
            Get
                Return Color.FromArgb(&HFFE9EEEE)
            End Get
        End Property

        Public Overrides ReadOnly Property MenuStripGradientBegin() As Color
            Get
                ' The menu strip gradient has only begin and end stops, and these two literals
                ' differ, so the strip is drawn as a blend rather than flat.
                Return Color.FromArgb(&HFFA2B0CA)
            End Get
        End Property
        Public Overrides ReadOnly Property MenuStripGradientEnd() As Color
            Get
                Return Color.FromArgb(&HFFA8B6CE)
            End Get
        End Property
        Public Overrides ReadOnly Property MenuItemSelected() As Color
            Get
                ' Same literal as ButtonSelectedGradientEnd but written separately, so changing
                ' one does not change the other.
                Return Color.FromArgb(&HFFFFECB5)
            End Get
        End Property
        Public Overrides ReadOnly Property MenuItemBorder() As Color
            Get
                ' Repeats the ButtonSelectedBorder literal instead of returning that property, so
                ' menu item borders do not follow edits to ButtonSelectedBorder.
                Return Color.FromArgb(&HFFE5C365)
            End Get
        End Property
        Public Overrides ReadOnly Property MenuBorder() As Color
            Get
                Return Color.FromArgb(&HFF697787)
            End Get
        End Property
        Public Overrides ReadOnly Property MenuItemSelectedGradientBegin() As Color
            Get
                Return Color.FromArgb(&HFFFCF2FF)
            End Get
        End Property
        Public Overrides ReadOnly Property MenuItemSelectedGradientEnd() As Color
            Get
                Return Color.FromArgb(&HFFFEE394)
            End Get
        End Property
        Public Overrides ReadOnly Property MenuItemPressedGradientBegin() As Color
            Get
                ' The middle and end of the pressed menu item gradient equal
                ' ToolStripDropDownBackground.
                Return Color.FromArgb(&HFFCFD3DA)
            End Get
        End Property
        Public Overrides ReadOnly Property MenuItemPressedGradientMiddle() As Color
            Get
                Return Color.FromArgb(&HFFDADFE7)
            End Get
        End Property
        Public Overrides ReadOnly Property MenuItemPressedGradientEnd() As Color
            Get
                Return Color.FromArgb(&HFFDADFE7)
            End Get
        End Property

        Public Overrides ReadOnly Property RaftingContainerGradientBegin() As Color
            Get
                ' Begin and end are identical, so this background is flat.
                Return Color.FromArgb(&HFFBAC0C9)
            End Get
        End Property
        Public Overrides ReadOnly Property RaftingContainerGradientEnd() As Color
            Get
                Return Color.FromArgb(&HFFBAC0C9)
            End Get
        End Property

        Public Overrides ReadOnly Property SeparatorDark() As Color
            Get
                Return Color.FromArgb(&HFFABB4BE)
            End Get
        End Property
        Public Overrides ReadOnly Property SeparatorLight() As Color
            Get
                Return Color.FromArgb(&HFF758091)
            End Get
        End Property

        Public Overrides ReadOnly Property StatusStripGradientBegin() As Color
            Get
                Return Color.FromArgb(&HFF808CA2)
            End Get
        End Property
        Public Overrides ReadOnly Property StatusStripGradientEnd() As Color
            Get
                Return Color.FromArgb(&HFF6F7D95)
            End Get
        End Property
        Public Overrides ReadOnly Property ToolStripBorder() As Color
            Get
                Return Color.FromArgb(&HFF636D7E)
            End Get
        End Property
        Public Overrides ReadOnly Property ToolStripDropDownBackground() As Color
            Get
                ' Same literal as MenuItemPressedGradientMiddle and End.
                Return Color.FromArgb(&HFFDADFE7)

            End Get
        End Property
        Public Overrides ReadOnly Property ToolStripGradientBegin() As Color
            Get
                ' Middle and end repeat one literal, so only the begin-to-middle span of the tool
                ' strip gradient changes color.
                Return Color.FromArgb(&HFFDDE2EC)
            End Get
        End Property
        Public Overrides ReadOnly Property ToolStripGradientMiddle() As Color
            Get
                Return Color.FromArgb(&HFFCBD2E2)
            End Get
        End Property
        Public Overrides ReadOnly Property ToolStripGradientEnd() As Color
            Get
                Return Color.FromArgb(&HFFCBD2E2)
            End Get
        End Property
        Public Overrides ReadOnly Property ToolStripContentPanelGradientBegin() As Color
            Get
                ' The content panel and the tool strip panel each use one color for both stops, so
                ' both backgrounds paint flat.
                Return Color.FromArgb(&HFF8994A3)
            End Get
        End Property
        Public Overrides ReadOnly Property ToolStripContentPanelGradientEnd() As Color
            Get
                Return Color.FromArgb(&HFF8994A3)
            End Get
        End Property
        Public Overrides ReadOnly Property ToolStripPanelGradientBegin() As Color
            Get
                Return Color.FromArgb(&HFF9CAAC1)
            End Get
        End Property
        Public Overrides ReadOnly Property ToolStripPanelGradientEnd() As Color
            Get
                Return Color.FromArgb(&HFF9CAAC1)
            End Get
        End Property
        Public Overrides ReadOnly Property OverflowButtonGradientBegin() As Color
            Get
                ' Begin and middle are equal, so in the overflow button only the step to the end
                ' stop varies.
                Return Color.FromArgb(&HFFE9EBED)
            End Get
        End Property
        Public Overrides ReadOnly Property OverflowButtonGradientMiddle() As Color
            Get
                Return Color.FromArgb(&HFFE9EBED)
            End Get
        End Property
        Public Overrides ReadOnly Property OverflowButtonGradientEnd() As Color
            Get
                Return Color.FromArgb(&HFFD0D5D9)
            End Get
        End Property
    End Class

End Namespace
