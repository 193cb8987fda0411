' Panel that lays out its visible children as a vertical stack of full-width rows, and can pin the
' last NumberOfControlsAtBottom children to the bottom edge. Handle creation, invalidation, client
' size, padding and layout events all call resizeControls, as do adding or removing children in
' design mode. resizeControls recomputes every position from scratch. At run time each child's
' VisibleChanged is hooked while the handle exists, so hiding a row relays out the stack. The base
' auto scrolling is turned off, and the scroll bars are shown only when content height or minimum
' widths require them.
Imports System.Windows.Forms
Imports System.ComponentModel


Namespace Controlli
Public Class MenuPanel
    Inherits Panel
    Private mNumberOfControlsAtBottom As Integer = 0
    ''' <summary>
    ''' Shadowed to expose the collection in the property grid with content serialization, so the
    ''' designer writes out the children rather than the collection object.
    ''' </summary>
    <Browsable(True)> _
    <Category("Layout")>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public Shadows ReadOnly Property Controls() As Control.ControlCollection
        Get
            Return MyBase.Controls
        End Get
    End Property

    <Browsable(True)> _
    <Category("Layout")> _
    <Description("Numero di controlli allineati in basso.")> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
    <System.ComponentModel.DefaultValue(0)> _
    Public Property NumberOfControlsAtBottom() As Integer
        Get
            ' The getter clamps the value to the range 0..Controls.Count. resizeControls reads the
            ' raw field instead, so values above the count are handled there by skipping negative
            ' indices.
            If mNumberOfControlsAtBottom < 0 Then
                mNumberOfControlsAtBottom = 0
            End If
            If mNumberOfControlsAtBottom > Controls.Count Then
                mNumberOfControlsAtBottom = Controls.Count
            End If
            Return mNumberOfControlsAtBottom
        End Get
        Set(ByVal value As Integer)
            mNumberOfControlsAtBottom = value
            resizeControls()
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the property grid, and assigning it has no effect because resizeControls keeps
    ''' the base AutoScroll off.
    ''' </summary>
    <Browsable(False)> _
    Public Shadows Property AutoScroll() As Boolean
        Get
            Return MyBase.AutoScroll
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Private Sub controls_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs)
        resizeControls()
    End Sub

    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)
        resizeControls()
        If Not DesignMode Then
            For Each ctrl As Control In Controls
                AddHandler ctrl.VisibleChanged, New EventHandler(AddressOf controls_VisibleChanged)
            Next
        End If
    End Sub

    Protected Overrides Sub OnHandleDestroyed(ByVal e As EventArgs)
        MyBase.OnHandleDestroyed(e)
        If Not DesignMode Then
            For Each ctrl As Control In Controls
                RemoveHandler ctrl.VisibleChanged, New EventHandler(AddressOf controls_VisibleChanged)
            Next
        End If
    End Sub

    Protected Overrides Sub OnInvalidated(ByVal e As System.Windows.Forms.InvalidateEventArgs)
        MyBase.OnInvalidated(e)
        resizeControls()
    End Sub

    Protected Overrides Sub OnClientSizeChanged(ByVal e As EventArgs)
        MyBase.OnClientSizeChanged(e)
        resizeControls()
    End Sub

    Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
        MyBase.OnControlAdded(e)
        If (DesignMode) Then
            resizeControls()
        End If
    End Sub

    Protected Overrides Sub OnControlRemoved(ByVal e As ControlEventArgs)
        MyBase.OnControlRemoved(e)
        If (DesignMode) Then
            resizeControls()
        End If
    End Sub

    Protected Overrides Sub OnPaddingChanged(ByVal e As EventArgs)
        MyBase.OnPaddingChanged(e)
        resizeControls()
    End Sub

    Private Sub resizeControls()
        Dim ctrl As Control
        Dim top, left, right, bottom As Integer
        ' bottom starts at the total vertical padding and accumulates content height. It excludes
        ' the first visible child's top margin and, after the second loop, the last visible
        ' child's bottom margin, matching how the layout loops place rows. Example: padding 4/4
        ' and three rows 20 high with margins of 3 give 8+23+26+26-3 = 80.
        With Padding
            top = .Top
            left = .Left
            right = .Right
            bottom = .Top + .Bottom
        End With

        Dim autoSized As Boolean

        Dim needVerticalScr, needHorizontalScr As Boolean
        Dim minWidth As Integer = Integer.MaxValue

        MyBase.AutoScroll = False

        Dim first As Boolean = False
        For Each ctrl In Controls
            If ctrl.Visible Then
                If Not first Then
                    bottom += ctrl.Height + ctrl.Margin.Bottom
                    first = True
                Else
                    bottom += ctrl.Height + ctrl.Margin.Top + ctrl.Margin.Bottom
                End If

                ' minWidth ends as the smallest positive MinimumSize.Width among visible children.
                ' It stays Integer.MaxValue if none sets one, and then no horizontal bar is shown.
                If ctrl.MinimumSize.Width > 0 Then
                    If ctrl.MinimumSize.Width < minWidth Then
                        minWidth = ctrl.MinimumSize.Width
                    End If
                End If
            End If
        Next
        For i = Controls.Count - 1 To 0 Step -1
            If Controls(i).Visible Then
                bottom -= Controls(i).Margin.Bottom
                Exit For
            End If
        Next
        needVerticalScr = bottom > Height
        VerticalScroll.Visible = needVerticalScr

        If minWidth < Integer.MaxValue Then
            needHorizontalScr = ClientSize.Width < minWidth + Padding.Left + Padding.Right
        End If
        HorizontalScroll.Visible = needHorizontalScr

        autoSized = True
        Dim defWidth As Integer
        ' When a horizontal bar is needed every row takes minWidth. Otherwise rows fill the client
        ' width inside the left and right padding.
        If needHorizontalScr Then
            defWidth = minWidth
        Else
            defWidth = ClientSize.Width - right - left
        End If

        ' When content overflows vertically, bottom pinning is dropped and all rows stack from the
        ' top, shifted up by the current scroll offset.
        If needVerticalScr OrElse mNumberOfControlsAtBottom = 0 Then
            If needVerticalScr Then
                top -= VerticalScroll.Value
            End If
            For Each ctrl In Controls
                If ctrl.Visible Then
                    ' autoSized only marks the first visible row here, which gets no top margin.
                    If autoSized Then
                        autoSized = False
                    Else
                        top += ctrl.Margin.Top
                    End If
                    ctrl.SetBounds(left, top, defWidth, ctrl.Height)
                    top += ctrl.Height + ctrl.Margin.Bottom
                End If
            Next
        Else
            For i = 0 To Controls.Count - 1 - mNumberOfControlsAtBottom
                ctrl = Controls(i)
                If ctrl.Visible Then
                    If autoSized Then
                        autoSized = False
                    Else
                        top += ctrl.Margin.Top
                    End If
                    ctrl.SetBounds(left, top, defWidth, ctrl.Height)
                    top += ctrl.Height + ctrl.Margin.Bottom
                End If
            Next
            autoSized = True
            ' Pinned rows are placed upward from the bottom padding in index order, so index
            ' Count-N sits lowest. Example: five children with N=2 put 0..2 at the top, 3 at the
            ' bottom edge and 4 just above it.
            top = ClientSize.Height - Padding.Bottom
            For i = Controls.Count - mNumberOfControlsAtBottom To Controls.Count - 1
                ' Negative indices occur when the field exceeds the number of children, and they
                ' are skipped.
                If i >= 0 Then
                    ctrl = Controls(i)
                    If ctrl.Visible Then
                        If autoSized Then
                            autoSized = False
                        Else
                            top -= ctrl.Margin.Bottom
                        End If
                        top -= ctrl.Height
                        ctrl.SetBounds(left, top, defWidth, ctrl.Height)
                        top -= ctrl.Margin.Top
                    End If
                End If
            Next
        End If

    End Sub

    Protected Overrides Sub OnLayout(ByVal levent As System.Windows.Forms.LayoutEventArgs)
        MyBase.OnLayout(levent)
        resizeControls()
    End Sub
End Class
End Namespace
