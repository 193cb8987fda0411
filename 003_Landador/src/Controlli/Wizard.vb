' Shows one page at a time from a page collection inside a Windows Forms container, with Back,
' Next/Finish, Cancel and Help buttons to move between pages. The shared state is the index
' mCurrentItem. The navigation handlers and GotoPage change it and then call DisplayCurrentPage.
' That method lays out every page, shows only the page at the index, switches between header and
' margin image, and calls checkState to set the button labels and visibility. Collection events
' and the control add/remove overrides keep Controls, Pages and the index in step. In design mode
' the same paths also put the current page into the designer's selection.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports Landador.Controlli.Design

Namespace Controlli

<ToolboxBitmap(GetType(Wizard)), Designer(GetType(WizardTemplateDesigner), GetType(IDesigner)), ToolboxItem(True), Serializable()> _
Public Class Wizard
    Public Event ClickNext As WizardPageEventHandler
    Public Event BeforeMoveNext As WizardPageCancelEventHandler
    Public Event ClickBack As WizardPageEventHandler
    Public Event BeforeMoveBack As WizardPageCancelEventHandler
    Public Event ClickCancel As EventHandler
    Public Event ClickFinish As EventHandler
    Public Event ClickHelp As EventHandler

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' These flags make the whole control repaint on resize, take focus, act as a container and
        ' paint double-buffered. UpdateStyles then applies the flags at once.
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.UserMouse, True)
        Me.SetStyle(ControlStyles.ContainerControl, True)
        Me.SetStyle(ControlStyles.Selectable, True)
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)
        Me.UpdateStyles()
    End Sub

    ''' <summary>
    ''' WithEvents lets the handlers marked Handles mColPages.* receive the collection's events.
    ''' Assigning a new collection through Pages hooks those handlers to the new one.
    ''' </summary>
    Private WithEvents mColPages As New WizardPageCollection
    Private mSelectedItem As WizardPage = Nothing
    ''' <summary>
    ''' Index into Pages of the visible page. CurrentPage reads Pages(mCurrentItem), so the index
    ''' must stay within 0..Count-1 whenever Pages is not empty.
    ''' </summary>
    Private mCurrentItem As Integer
    Private mHeaderPicture As Image
    Private mHeaderSmallPicture As Image
    Private mHeaderTitle As String = "Landador Wizard"
    Private mHeaderSubHeading As String = "Please add a panel"
    ''' <summary>
    ''' The Finish and Next labels live in fields rather than on btnNext because that one button
    ''' shows either label. checkState copies the one that applies.
    ''' </summary>
    Private mFinishText As String = "&Finish"
    Private mNextText As String = "&Next >"

#Region "Event Handling"

    ''' <summary>
    ''' Any change to the collection re-lays out the pages, refreshes the designer and repaints.
    ''' </summary>
    Private Sub mColPages_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles mColPages.Changed
        Me.DisplayCurrentPage()
        Me.UpdateDesignTimeComponents()
        Me.Invalidate()
    End Sub

    Private Sub mColPages_Added(ByVal sender As Object) Handles mColPages.Added
        Try
            If Not sender Is Nothing Then
                Dim oControl As Control = DirectCast(sender, Control)
                If Not Me.Controls.Contains(oControl) Then
                    Me.Controls.Add(oControl)
                End If
                If Me.DesignMode Then
                    ' At design time the new page becomes current. For example, adding a third
                    ' page sets the index to 2, so that page is shown and selected.
                    mCurrentItem = Me.Pages.IndexOf(CType(oControl, WizardPage))
                End If
                Me.DisplayCurrentPage()
            End If
        Catch ex As Exception
            ' Rethrows with the same message and keeps the original failure as the inner
            ' exception.
            Throw New Exception(ex.Message, ex)
        End Try
        Me.Invalidate()
    End Sub

    Private Sub mColPages_ItemRemoved(ByVal sender As Object, ByVal e As EventArgs) Handles mColPages.ItemRemoved
        ' The sender is the page being removed. It is hidden, taken out of Controls, and the index
        ' is pulled back if it would run past the pages that remain.
        Dim oPage As WizardPage = DirectCast(sender, WizardPage)
        Try
            If oPage.Visible Then
                oPage.Visible = False
            End If
            If Not oPage Is Nothing Then
                Me.Controls.Remove(oPage)
            End If
            ' The page leaves Pages only after this event, so it is still counted here.
            If Pages.Contains(oPage) AndAlso mCurrentItem > Pages.Count - 2 Then
                ' Example: with three pages counted (including the one leaving) and index 2,
                ' Count-2 is 1, so the index moves to the last remaining page. With a single page
                ' it clamps to 0.
                mCurrentItem = Math.Max(Pages.Count - 2, 0)
                Me.DisplayCurrentPage()
            End If
            ' Refresh repaints right away, whereas Invalidate only queues a repaint.
            Me.Refresh()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Works only at design time, because both services come from the designer's site.
    ''' </summary>
    Friend Sub UpdateDesignTimeComponents()
        If Not Me.DesignMode Then
            Exit Sub
        End If
        '
        'Ask for an update of the property browser.
        '
        Dim oChangeService As IComponentChangeService = CType(Me.GetService(GetType(IComponentChangeService)), IComponentChangeService)
        oChangeService.OnComponentChanged(Me, Nothing, Nothing, Nothing)
        '
        'Reset the selected component to support any 
        'undo operations, like adding or removing a panel
        '
        If Not CurrentPage Is Nothing Then
            Dim iSelection As ISelectionService = CType(Me.GetService(GetType(ISelectionService)), ISelectionService)
            Dim oList As New ArrayList
            oList.Add(CurrentPage)
            iSelection.SetSelectedComponents(oList)
        End If
    End Sub

    Private Sub mColPages_CancelButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean) Handles mColPages.CancelButtonStateChange
        '
        'We only are concerned with what is 
        'happening on the current panel.
        '
        If sender Is Me.CurrentPage Then
            ' The page's flag drives Visible, not Enabled.
            btnCancel.Visible = bEnabled
        End If
        Me.Invalidate()
    End Sub

    Private Sub mColPages_IsFinishButtonChange(ByVal sender As Object, ByVal bEnabled As Boolean) Handles mColPages.IsFinishButtonChange
        Dim oPage As Object = sender
        If oPage Is CurrentPage Then
        End If
        Me.Invalidate()
    End Sub

    Private Sub mColPages_NextButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean) Handles mColPages.NextButtonStateChange
        '
        'We only are concerned with what is 
        'happening on the current panel.
        '
        If sender Is CurrentPage Then
            btnNext.Visible = bEnabled
            ' checkState runs next and, at run time, resets Visible from the page's HasNextButton.
            ' So the page property is what finally decides.
            checkState()
        End If
        Me.Invalidate()
    End Sub

    Private Sub mColPages_PreviousButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean) Handles mColPages.PreviousButtonStateChange
        '
        'We only are concerned with what is 
        'happening on the current panel.
        '
        If sender Is CurrentPage Then
            btnPrevious.Visible = bEnabled
            ' As with Next, checkState then reapplies the page's HasPreviousButton at run time.
            checkState()
        End If
        Me.Invalidate()
    End Sub

#End Region

#Region "Property Exposure"

#Region "Wizard"

    <Category("Appearance"), _
    Description("Sets the Banner image for Interior Pages."), _
    DefaultValue(GetType(Image), Nothing)> _
    Public Property BannerImage() As Image
        Get
            Return Me.pbBanner.Image
        End Get
        Set(ByVal Value As Image)
            Me.pbBanner.Image = Value
            ' Setting Nothing hides the banner box, so no empty frame is drawn.
            Me.pbBanner.Visible = Not Value Is Nothing
            Me.Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
    Description("Sets the Margin image for Exterior Pages."), _
    DefaultValue(GetType(Image), Nothing)> _
    Public Property MarginImage() As Image
        Get
            Return Me.pbMargin.Image
        End Get
        Set(ByVal Value As Image)
            ' Visibility is not touched here. DisplayCurrentPage shows or hides pbMargin according
            ' to the current page's style.
            Me.pbMargin.Image = Value
            Me.Invalidate()
        End Set
    End Property

#End Region

#Region "Pages"
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content), _
    Category("Pages"), _
    Description("Wizard page collection.")> _
    Public Property Pages() As WizardPageCollection
        Get
            If mColPages Is Nothing Then
                ' When the field is Nothing, a new empty collection is returned each time and is
                ' not stored in the field.
                Return New WizardPageCollection
            Else
                Return mColPages
            End If
        End Get
        Set(ByVal Value As WizardPageCollection)
            mColPages = Value
            Me.Invalidate()
        End Set
    End Property

    <Category("Pages"), _
    Description("Returns the viewed page."), _
    DefaultValue(GetType(WizardPage), Nothing)> _
    Public ReadOnly Property CurrentPage() As WizardPage
        Get
            ' Returns Nothing when there are no pages. Otherwise it indexes by mCurrentItem, so it
            ' relies on that index having been kept in range.
            If Me.InternalItemCount = 0 Then
                Return Nothing
            End If
            Return Pages(mCurrentItem)
        End Get
    End Property
#End Region

#Region "Buttons"

    <Category("Buttons"), _
    Localizable(True), _
    Description("Indica il testo utilizzato dal tasto Cancel."), _
    DefaultValue("&Cancel")> _
    Public Property CancelText() As String
        Get
            ' Cancel, Back and Help texts are stored directly on their buttons. Only Next and
            ' Finish keep separate fields.
            Return btnCancel.Text
        End Get
        Set(ByVal Value As String)
            btnCancel.Text = Value
        End Set
    End Property

    <Category("Buttons"), _
     Localizable(True), _
     Description("Indica il testo utilizzato dal tasto Back."), _
     DefaultValue("< &Back")> _
    Public Property PreviousText() As String
        Get
            Return btnPrevious.Text
        End Get
        Set(ByVal Value As String)
            btnPrevious.Text = Value
        End Set
    End Property

    <Category("Buttons"), _
     Localizable(True), _
     Description("Indica il testo utilizzato dal tasto Next."), _
     DefaultValue("&Next >")> _
    Public Property NextText() As String
        Get
            Return mNextText
        End Get
        Set(ByVal Value As String)
            ' The new label reaches btnNext only the next time checkState runs.
            mNextText = Value
        End Set
    End Property

    <Category("Buttons"), _
     Localizable(True), _
     Description("Indica il testo utilizzato dal tasto Finish."), _
     DefaultValue("&Finish")> _
    Public Property FinishText() As String
        Get
            Return mFinishText
        End Get
        Set(ByVal Value As String)
            mFinishText = Value
        End Set
    End Property

    <Category("Buttons"), _
    Localizable(True), _
    Description("Indica il testo utilizzato dal tasto Help."), _
    DefaultValue("?")> _
    Public Property HelpText() As String
        Get
            Return btnHelp.Text
        End Get
        Set(ByVal Value As String)
            btnHelp.Text = Value
        End Set
    End Property

    <Category("Buttons"), _
     Description("Enables/Disables The Help Button"), _
     DefaultValue(True)> _
    Public Property HasHelpButton() As Boolean
        Get
            ' Reads btnHelp.Visible. In Windows Forms this also reports False while the button is
            ' not actually shown on screen.
            Return Me.btnHelp.Visible
        End Get
        Set(ByVal Value As Boolean)
            Me.btnHelp.Visible = Value
            Me.Invalidate()
        End Set
    End Property

#End Region

#End Region

#Region "Pages API.  These Methods are located in the Control Class"

    ''' <summary>
    ''' An out-of-range index throws inside the Try, and the Catch ignores it. The index stays as it
    ''' was and only a repaint follows. For example, index 5 with three pages changes nothing.
    ''' </summary>
    Public Sub GotoPage(ByVal index As Integer)
        Try
            If index < 0 OrElse index > Pages.Count - 1 Then
                Throw New Exception("No panel with that index exists!")
            End If
            mCurrentItem = index
            Me.DisplayCurrentPage()
        Catch ex As Exception
        End Try
        Me.Invalidate()
    End Sub

    Public Sub GotoPage(ByVal page As WizardPage)
        ' If the page is not found and IndexOf gives -1, the index overload treats it as out of
        ' range and does nothing.
        Me.GotoPage(Me.Pages.IndexOf(page))
    End Sub

    Public Sub GotoPage(ByVal name As String)
        ' Looks the page up by name. When no index of 0 or more comes back, nothing happens.
        Dim pageIndex As Integer = Pages.IndexOf(name)
        If pageIndex > -1 Then
            Me.GotoPage(pageIndex)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' At design time all three buttons are shown with the Next label, and Cancel is disabled. At
    ''' run time all are enabled, then the current page's flags decide visibility and the
    ''' Next/Finish label. With no current page, all three are disabled.
    ''' </summary>
    Private Sub checkState()
        If Me.DesignMode Then
            btnNext.Text = mNextText
            btnNext.Visible = True
            btnPrevious.Visible = True
            btnCancel.Visible = True
            btnNext.Enabled = True
            btnPrevious.Enabled = True
            btnCancel.Enabled = False
        Else
            btnNext.Enabled = True
            btnPrevious.Enabled = True
            btnCancel.Enabled = True
            ' This is only provisional. When a current page exists, its HasPreviousButton
            ' overrides it below, so the value matters only in the empty case.
            btnPrevious.Visible = mCurrentItem > 0
            If Pages.Count > 0 AndAlso Not Me.CurrentPage Is Nothing Then
                If Me.CurrentPage.IsFinishButton Then
                    ' For example, a page with IsFinishButton shows "&Finish" by default, and
                    ' btnNext_Click then raises ClickFinish instead of moving.
                    btnNext.Text = mFinishText
                Else
                    btnNext.Text = mNextText
                End If
                btnNext.Visible = Me.CurrentPage.HasNextButton
                btnPrevious.Visible = Me.CurrentPage.HasPreviousButton
                btnCancel.Visible = Me.CurrentPage.HasCancelButton
            Else
                btnNext.Enabled = False
                btnPrevious.Enabled = False
                btnCancel.Enabled = False
            End If
        End If
    End Sub

#Region "Control Events"
    Protected Overrides Sub OnControlAdded(ByVal e As System.Windows.Forms.ControlEventArgs)
        ' Any child being added triggers a fresh layout of the pages.
        Me.DisplayCurrentPage()
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnControlRemoved(ByVal e As System.Windows.Forms.ControlEventArgs)
        ' Compares exact types, so only controls whose runtime type is WizardPage itself are
        ' handled here.
        If e.Control.GetType Is GetType(WizardPage) Then
            Dim currentTab As WizardPage = DirectCast(e.Control, WizardPage)
            If Me.Pages.IndexOf(currentTab) = mCurrentItem Then
                ' Removing the current page steps back one page, but not below 0.
                mCurrentItem -= 1
                If (mCurrentItem < 0) Then
                    mCurrentItem = 0
                End If
                Me.DisplayCurrentPage()
            ElseIf Me.Pages.IndexOf(currentTab) > -1 AndAlso Me.Pages.IndexOf(currentTab) < mCurrentItem Then
                ' Removing a page before the current one shifts the index down, so the same page
                ' stays current. Example: with pages A, B, C and C current at 2, removing A leaves
                ' the index at 1, still C.
                mCurrentItem -= 1
            End If
            If Me.FindForm Is Nothing = False Then
                Me.FindForm.Controls.Remove(e.Control)
            End If
            ' Dropping the page from Pages keeps the collection in step with Controls.
            Me.Pages.Remove(currentTab)
            If Me.DesignMode Then
                Me.InitLayout()
            End If
            ' Lets pending window messages such as repaints run before the base handler.
            Application.DoEvents()
        End If
        MyBase.OnControlRemoved(e)
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        ' Focus is passed on to the visible page.
        If Not Me.CurrentPage Is Nothing Then
            Me.CurrentPage.Focus()
        End If
    End Sub

    Private Sub wizard_EnabledChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.EnabledChanged
        Me.Invalidate()
    End Sub

    Private Sub wizard_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        Me.DisplayCurrentPage()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' There are three cases. A Finish page at run time raises ClickFinish and does not move. A
    ''' page with no NextPage link, or any page in the designer, advances one index. A linked page
    ''' jumps through GotoPage. In both moving cases BeforeMoveNext can veto the move, and ClickNext
    ''' receives the page that is current afterwards.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNext.Click
        If Me.CurrentPage Is Nothing Then
            Exit Sub
        End If
        If Me.CurrentPage.IsFinishButton AndAlso Not Me.DesignMode Then
            Me.OnClickFinish()
            Me.Invalidate()
        ElseIf Me.CurrentPage.NextPage Is Nothing OrElse Me.DesignMode Then
            ' On the last index Next does nothing. For example, with three pages at index 2 the
            ' click is ignored.
            If mCurrentItem >= (Pages.Count - 1) Then
                Exit Sub
            End If
            '
            'Call out to the user (developer)
            '
            Dim P As New CancelEventArgs
            Me.OnBeforeMoveNext(P)
            '
            'The developer may want to 
            'veto the move to the next panel
            '
            If P.Cancel Then
                Exit Sub
            End If
            mCurrentItem += 1
            Me.DisplayCurrentPage()
            Me.OnClickNext(Me.CurrentPage)
            Me.Invalidate()
        Else
            Dim P As New CancelEventArgs
            Me.OnBeforeMoveNext(P)
            If P.Cancel Then
                Exit Sub
            End If
            ' GotoPage(page) finds the linked page by its index in Pages. If the jump is ignored,
            ' ClickNext reports the page that was already current.
            Me.GotoPage(Me.CurrentPage.NextPage)
            Me.OnClickNext(Me.CurrentPage)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors Next: it follows the PreviousPage link or steps back one index, stops at index 0,
    ''' and BeforeMoveBack can veto the move.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrevious.Click
        If Me.CurrentPage Is Nothing Then
            Exit Sub
        End If
        If Me.CurrentPage.PreviousPage Is Nothing OrElse Me.DesignMode Then
            If mCurrentItem <= 0 Then
                Exit Sub
            End If
            '
            'Call out to the user (developer)
            '
            Dim P As New CancelEventArgs
            Me.OnBeforeMoveBack(P)
            '
            'The developer may want to veto the move to the previous panel
            '
            If P.Cancel Then
                Exit Sub
            End If
            mCurrentItem -= 1
            Me.DisplayCurrentPage()
            Me.OnClickBack(Me.CurrentPage)
            Me.Invalidate()
        Else
            Dim P As New CancelEventArgs
            Me.OnBeforeMoveBack(P)
            If P.Cancel Then
                Exit Sub
            End If
            Me.GotoPage(Me.CurrentPage.PreviousPage)
            Me.OnClickBack(Me.CurrentPage)
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.OnClickCancel()
        Me.Invalidate()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHelp.Click
        Me.OnClickHelp()
    End Sub

    Private Sub btnNext_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles btnNext.MouseDown
        If Me.DesignMode Then
            ' In the designer a click selects the button. This handler, unlike the other two, also
            ' passes the press on to the wizard's own OnMouseDown.
            btnNext.Select()
        End If
        MyBase.OnMouseDown(e)
    End Sub

    Private Sub btnPrevious_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles btnPrevious.MouseDown
        If Me.DesignMode Then
            btnPrevious.Select()
        End If
    End Sub

    Private Sub btnHelp_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles btnHelp.MouseDown
        If Me.DesignMode Then
            btnHelp.Select()
        End If
    End Sub
#End Region

#Region "Page Handling"

    ''' <summary>
    ''' Runs checkState first, then places every page. Exterior pages fill the area right of the
    ''' margin image and above the button panel. Other pages sit below the header. Example: a
    ''' 500x400 wizard with a 164-wide margin and a 48-high button panel puts an exterior page at
    ''' (164,0), sized 336x352.
    ''' </summary>
    Friend Sub DisplayCurrentPage()
        Try
            Me.checkState()
            Dim oPage As WizardPage

            If Pages.Count > 0 Then
                For Each oPage In Pages
                    If oPage.PageStyle = WizardPageStyle.Exterior Then
                        oPage.Location = New Point(pbMargin.Width, 0)
                        oPage.Size = New Size(Me.Width - pbMargin.Width, Me.Height - pnlButton.Height)
                    Else
                        oPage.Location = New Point(0, pnlHeader.Height)
                        oPage.Size = New Size(Me.Width, Me.Height - (pnlHeader.Height + pnlButton.Height))
                    End If
                    ' Only the page whose index equals mCurrentItem stays visible.
                    oPage.Visible = mCurrentItem = Pages.IndexOf(oPage)
                Next
                If Not Me.CurrentPage Is Nothing Then
                    oPage = Me.CurrentPage
                    If oPage.PageStyle = WizardPageStyle.Interior Then
                        ' Interior pages use the header band with their own captions. Exterior
                        ' pages show the margin image instead.
                        pbMargin.Visible = False
                        pnlHeader.Visible = True
                        pnlHeader.BringToFront()
                        lblHeaderCaption.Text = oPage.HeaderCaption
                        lblSubHeaderCaption.Text = oPage.SubHeaderCaption
                    Else
                        pbMargin.Visible = True
                        pnlHeader.Visible = False
                    End If
                    oPage.BringToFront()
                    ' Puts the current page into the designer's selection at design time, so every
                    ' layout pass there reselects it.
                    Me.selectCurrentPage()
                    If oPage.HasNextButton Then
                        ' Back sits left of Next, or takes Next's place when the page hides Next.
                        btnPrevious.Left = btnNext.Left - btnPrevious.Width
                    Else
                        btnPrevious.Left = btnNext.Left
                    End If
                End If
            Else
                pnlHeader.Visible = False
                pbMargin.Visible = False
                lblHeaderCaption.Text = Nothing
                lblSubHeaderCaption.Text = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Pages never yields Nothing, so this returns Pages.Count. The zero branch is a guard.
    ''' </summary>
    Friend Function InternalItemCount() As Integer
        If Pages IsNot Nothing Then
            Return Pages.Count
        End If
        Return 0
    End Function

    Protected Sub OnClickNext(ByVal wp As WizardPage)
        Dim e As New WizardPageEventArgs(wp)
        RaiseEvent ClickNext(Me, e)
    End Sub

    Protected Sub OnBeforeMoveNext(ByVal e As CancelEventArgs)
        ' With no argument object the event is not raised. Callers read Cancel afterwards to learn
        ' whether a handler vetoed the move.
        If e Is Nothing Then
            Exit Sub
        End If
        RaiseEvent BeforeMoveNext(Me, e)
    End Sub

    Protected Sub OnClickBack(ByVal wp As WizardPage)
        Dim e As New WizardPageEventArgs(wp)
        RaiseEvent ClickBack(Me, e)
    End Sub

    Protected Sub OnBeforeMoveBack(ByVal e As CancelEventArgs)
        If e Is Nothing Then
            Exit Sub
        End If
        RaiseEvent BeforeMoveBack(Me, e)
    End Sub

    Protected Sub OnClickCancel()
        Dim e As New EventArgs
        RaiseEvent ClickCancel(Me, e)
    End Sub

    Protected Sub OnClickFinish()
        Dim e As New EventArgs
        RaiseEvent ClickFinish(Me, e)
    End Sub

    Protected Sub OnClickHelp()
        Dim e As New EventArgs
        RaiseEvent ClickHelp(Me, e)
    End Sub

#End Region

#Region "Support"

    ''' <summary>
    ''' Design time only. It looks up the selection service through Site and makes the current page
    ''' the only selected component.
    ''' </summary>
    Private Sub selectCurrentPage()
        If Not Me.DesignMode Then
            Exit Sub
        End If
        If Me.CurrentPage Is Nothing Then
            Exit Sub
        End If
        Dim oSvc As ISelectionService = DirectCast(Me.Site.GetService(GetType(ISelectionService)), ISelectionService)
        Dim oSelection As Object() = New Object() {Me.CurrentPage}
        oSvc.SetSelectedComponents(oSelection)
    End Sub

#End Region

End Class

End Namespace
