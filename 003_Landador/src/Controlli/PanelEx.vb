' PanelEx is a panel that paints its whole client area with one lazily created StyleProperties. It
' can also stop the automatic scroll that WinForms performs when a child control gets focus. The
' constructor turns on user painting, so OnPaint draws the entire background through the style.
Imports System.ComponentModel
Imports Landador.Controlli.Design

Namespace Controlli
    <Designer(GetType(PanelExDesigner(Of PanelExDesignerActionList))), DefaultProperty("Style")>
    Public Class PanelEx
        Inherits Panel


        ''' <summary>
        ''' Stays Nothing until the Style property is first read; use that property rather than this
        ''' field.
        ''' </summary>
        Private mStyle As StyleProperties

        Private mScrollOnFocus As Boolean = True

        Public Sub New()
            MyBase.New
            Me.SetStyle(ControlStyles.DoubleBuffer, True)
            Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            Me.SetStyle(ControlStyles.ResizeRedraw, True)
            Me.SetStyle(ControlStyles.UserPaint, True)
            Me.UpdateStyles
        End Sub

        ''' <summary>
        ''' The blend is assigned after the parameterless constructor has set the paint styles, and
        ''' reading Style creates the style object if needed.
        ''' </summary>
        Public Sub New(blend As BlendFill)
            Me.New
            Style.Blend = blend
        End Sub

        <Category("Appearance"), Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Style As StyleProperties
            Get
                If Me.mStyle Is Nothing Then
                    Me.mStyle = New StyleProperties(Me)
                End If

                Return Me.mStyle
            End Get
        End Property

        <Category("Layout"), [DefaultValue](True), Description("Abilita o disabilita lo scroll sul controllo con il focus, quando è abilitato lo scroll automatico.")>
        Public Property ScrollOnFocus As Boolean
            Get
                Return Me.mScrollOnFocus
            End Get
            Set(value As Boolean)
                Me.mScrollOnFocus = value
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim r = ClientRectangle
            ' MyBase.OnPaint is not called, so the Paint event is not raised for this panel.
            Style.Draw(e.Graphics, r, Style.Rounding)
        End Sub

        ''' <summary>
        ''' The returned point is the scroll position WinForms moves to. Returning the current
        ''' DisplayRectangle location leaves the view where it is when a child gets focus.
        ''' </summary>
        Protected Overrides Function ScrollToControl(activeControl As Control) As Point
            ' In the designer the base behaviour is always kept, whatever ScrollOnFocus says.
            If DesignMode Then
                Return MyBase.ScrollToControl(activeControl)
            Else
                If mScrollOnFocus Then
                    Return MyBase.ScrollToControl(activeControl)
                Else
                    Return DisplayRectangle.Location
                End If
            End If
        End Function
    End Class
End Namespace
