' Defines a wizard page panel and an EventArgs type that carries one page. The page holds header
' captions, a page style, explicit previous and next page links, and flags for the navigation
' buttons. Each caption, style or button setter first stores the new value and then raises an
' event, so a subscribing host sees the updated property when it handles the event. Caption and
' style changes share ItemChanged, while each button flag has its own event that carries the new
' Boolean. Setting the paging links raises no event, and docking is always forced back to None.
Imports System.ComponentModel
Namespace Controlli
    ''' <summary>
    ''' Wraps one page reference, fixed in the constructor and exposed read-only, for handlers that
    ''' need to know which page an event concerns.
    ''' </summary>
    Public Class WizardPageEventArgs
        Inherits EventArgs
        Private mWP As WizardPage

        Public Sub New(ByVal wizardPage As WizardPage)
            Me.mWP = wizardPage
        End Sub

        Public ReadOnly Property WizardPage() As WizardPage
            Get
                Return Me.mWP
            End Get
        End Property
    End Class

    <Serializable(),
    ToolboxItem(False)>
    Public Class WizardPage
        Inherits Panel

        ''' <summary>
        ''' Raised with a fresh, empty EventArgs, so handlers cannot tell whether a caption or the
        ''' style changed and must re-read all of them.
        ''' </summary>
        Public Event ItemChanged(ByVal sender As Object, ByVal e As EventArgs)
        ''' <summary>
        ''' The Boolean passed is the value just assigned to the matching Has...Button property.
        ''' </summary>
        Public Event CancelButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean)
        Public Event NextButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean)
        Public Event PreviousButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean)
        ''' <summary>
        ''' Here the Boolean is the new IsFinishButton value, not an enabled state.
        ''' </summary>
        Public Event IsFinishButtonChange(ByVal sender As Object, ByVal bEnabled As Boolean)

        Private mSelected As Boolean = False
        Private mText As String = "Wizard Item"
        Private mSubText As String = "Panel Item"
        Private mVisible As Boolean = False
        Private mPageStyle As WizardPageStyle = WizardPageStyle.Interior
        Private mHasPreviousButton As Boolean = True
        Private mHasNextButton As Boolean = True
        Private mIsFinishButton As Boolean = False
        Private mHasCancelButton As Boolean = True
        ''' <summary>
        ''' Nothing means no explicit link in that direction.
        ''' </summary>
        Private mPreviousPage As WizardPage = Nothing
        Private mNextPage As WizardPage = Nothing


        <Localizable(True), Category("Appearance"), Description("Main Header caption for pages with interior Pagestyle.")>
        Public Property HeaderCaption() As String
            Get
                Return mText
            End Get
            Set(ByVal value As String)
                mText = value
                ' Fires on every assignment, even when the value is unchanged.
                OnItemChanged(Me, New EventArgs())
            End Set
        End Property

        <Localizable(True), Category("Appearance"), Description("Sub header caption for pages with interior Pagestyle.")>
        Public Property SubHeaderCaption() As String
            Get
                Return mSubText
            End Get
            Set(ByVal value As String)
                mSubText = value
                OnItemChanged(Me, New EventArgs())
            End Set
        End Property

        <Category("Appearance"), DefaultValue(GetType(WizardPageStyle), "Interior"), Description("Sets the page Style (Interior or Exterior)")>
        Public Property PageStyle() As WizardPageStyle
            Get
                Return mPageStyle
            End Get
            Set(ByVal value As WizardPageStyle)
                mPageStyle = value
                OnItemChanged(Me, New EventArgs())
            End Set
        End Property

        ''' <summary>
        ''' DefaultValue Nothing lets the designer skip serializing an unset link.
        ''' </summary>
        <Category("Paging"), DefaultValue(GetType(WizardPage), Nothing), Description("The page to move to when the user presses the Back button.")>
        Public Property PreviousPage() As WizardPage
            Get
                Return mPreviousPage
            End Get
            Set(ByVal value As WizardPage)
                ' Only a direct self-link is rejected, so a cycle such as A.NextPage = B with
                ' B.NextPage = A is still accepted.
                If value Is Me Then
                    Throw New ArgumentException("Cannot navigate from one page to the same page.")
                End If
                ' No ItemChanged is raised, so a host that caches navigation must read the links
                ' again itself.
                mPreviousPage = value
            End Set
        End Property

        <Category("Paging"), DefaultValue(GetType(WizardPage), Nothing), Description("The page to move to when the user presses the Next button.")>
        Public Property NextPage() As WizardPage
            Get
                Return mNextPage
            End Get
            Set(ByVal value As WizardPage)
                If value Is Me Then
                    Throw New ArgumentException("Cannot navigate from one page to the same page.")
                End If
                mNextPage = value
            End Set
        End Property

        <Category("Buttons"), DefaultValue(True), Description("Enables/Disables The Next Button")>
        Public Property HasNextButton() As Boolean
            Get
                Return mHasNextButton
            End Get
            Set(ByVal value As Boolean)
                mHasNextButton = value
                ' The field is updated before the event, so a handler reading HasNextButton gets
                ' the new value.
                OnNextButtonStateChange(Me, value)
            End Set
        End Property

        <Category("Buttons"), DefaultValue(True), Description("Enables/Disables The Previous Button")>
        Public Property HasPreviousButton() As Boolean
            Get
                Return mHasPreviousButton
            End Get
            Set(ByVal value As Boolean)
                mHasPreviousButton = value
                OnPreviousButtonStateChange(Me, value)
            End Set
        End Property

        <Category("Buttons"), DefaultValue(False), Description("Il tasto Next diventa il tasto Finish.")>
        Public Property IsFinishButton() As Boolean
            Get
                Return mIsFinishButton
            End Get
            Set(ByVal value As Boolean)
                mIsFinishButton = value
                OnIsFinishButtonChange(Me, value)
            End Set
        End Property

        <Category("Buttons"), DefaultValue(True), Description("Enables/Disables The Cancel Button")>
        Public Property HasCancelButton() As Boolean
            Get
                Return mHasCancelButton
            End Get
            Set(ByVal value As Boolean)
                mHasCancelButton = value
                OnCancelButtonStateChange(Me, value)
            End Set
        End Property

        ''' <summary>
        ''' Protected Friend lets code in the same assembly raise these events on a page without
        ''' assigning a property; sender is passed through unchanged.
        ''' </summary>
        Protected Friend Sub OnItemChanged(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent ItemChanged(sender, e)
        End Sub
        Protected Friend Sub OnCancelButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean)
            RaiseEvent CancelButtonStateChange(sender, bEnabled)
        End Sub
        Protected Friend Sub OnNextButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean)
            RaiseEvent NextButtonStateChange(sender, bEnabled)
        End Sub
        Protected Friend Sub OnPreviousButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean)
            RaiseEvent PreviousButtonStateChange(sender, bEnabled)
        End Sub
        Protected Friend Sub OnIsFinishButtonChange(ByVal sender As Object, ByVal bEnabled As Boolean)
            RaiseEvent IsFinishButtonChange(sender, bEnabled)
        End Sub

        ''' <summary>
        ''' The base handler is not called, so DockChanged is never raised to subscribers. For
        ''' example, assigning Fill triggers this override, which resets Dock to None. That reset
        ''' re-enters once, and the second None assignment causes no further change, so the
        ''' recursion stops there.
        ''' </summary>
        Protected Overrides Sub OnDockChanged(ByVal e As EventArgs)
            MyBase.Dock = DockStyle.None
        End Sub

    End Class
End Namespace
