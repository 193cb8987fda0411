' A dialog footer control with record-navigation buttons (first, previous, next, last), a position
' label, and Help, Cancel, Apply and OK buttons. When a PerformScroll delegate is assigned,
' navigation clicks go to it; otherwise they are raised as events. The other four buttons always
' raise their events. On Load the control makes OK and Cancel the host form's accept and cancel
' buttons, and callers refresh button states through UpdateNavButtons.
Imports System.ComponentModel
Imports Landador.Testi

Namespace Controlli
Public Class NavigationBar


#Region "Template functions"

    ''' <summary>
    ''' This optional callback replaces the four navigation events. While it is set,
    ''' ButtonFirst/Previous/Next/LastClick are never raised.
    ''' </summary>
    Private mPerformScroll As PerformScrollDelegate = Nothing

    Event ButtonFirstClick As EventHandler
    Event ButtonPreviousClick As EventHandler
    Event ButtonNextClick As EventHandler
    Event ButtonLastClick As EventHandler
    Event ButtonHelpClick As EventHandler
    Event ButtonCancelClick As EventHandler
    Event ButtonApplyClick As EventHandler
    Event ButtonOkClick As EventHandler

    Public Enum PerformScrollType
        First
        [Next]
        Prev
        Last
    End Enum
    Public Delegate Sub PerformScrollDelegate(ByVal type As PerformScrollType)


    ''' <summary>
    ''' It is hidden from the designer and not serialized, so it can only be assigned in code.
    ''' </summary>
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property PerformScroll As PerformScrollDelegate
        Get
            Return mPerformScroll
        End Get
        Set(ByVal value As PerformScrollDelegate)
            mPerformScroll = value
        End Set
    End Property

    ''' <summary>
    ''' Every navigation handler follows the same rule: call the delegate if it is assigned,
    ''' otherwise raise the event, and never do both.
    ''' </summary>
    Private Sub btnFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFirst.Click
        If mPerformScroll IsNot Nothing Then
            mPerformScroll(PerformScrollType.First)
        Else
            RaiseEvent ButtonFirstClick(sender, e)
        End If
    End Sub

    Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev.Click
        If mPerformScroll IsNot Nothing Then
            mPerformScroll(PerformScrollType.Prev)
        Else
            RaiseEvent ButtonPreviousClick(sender, e)
        End If
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        If mPerformScroll IsNot Nothing Then
            mPerformScroll(PerformScrollType.Next)
        Else
            RaiseEvent ButtonNextClick(sender, e)
        End If
    End Sub

    Private Sub btnLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLast.Click
        If mPerformScroll IsNot Nothing Then
            mPerformScroll(PerformScrollType.Last)
        Else
            RaiseEvent ButtonLastClick(sender, e)
        End If
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        RaiseEvent ButtonHelpClick(sender, e)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        RaiseEvent ButtonCancelClick(sender, e)
    End Sub

    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApply.Click
        RaiseEvent ButtonApplyClick(sender, e)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        RaiseEvent ButtonOkClick(sender, e)
    End Sub


#End Region

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Position() As String
        Get
            Return lblPosition.Text
        End Get
        Set(ByVal value As String)
            lblPosition.Text = value
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property HelpButtonVisible() As Boolean
        Get
            Return btnHelp.Visible
        End Get
        Set(ByVal value As Boolean)
            btnHelp.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' The getter reads only btnFirst. It therefore reflects the whole group only while the group
    ''' is changed through this setter.
    ''' </summary>
    <DefaultValue(True)> _
    Public Property NavigationBarVisible() As Boolean
        Get
            Return btnFirst.Visible
        End Get
        Set(ByVal value As Boolean)
            btnFirst.Visible = value
            btnPrev.Visible = value
            btnNext.Visible = value
            btnLast.Visible = value
            lblPosition.Visible = value
            ' Height changes only at design time, giving 54 pixels with the navigation row and 24
            ' without it. At runtime the height is left unchanged.
            If Me.DesignMode Then
                If value Then
                    Me.Height = 54
                Else
                    Me.Height = 24
                End If
            End If
        End Set
    End Property

#Region "Constructor and Initializer"

    ' Constructor
    Public Sub New()
        ' This call is required by the Designer.
        InitializeComponent()

    End Sub

    Private Sub ctl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        init()
    End Sub

    Protected Overrides Sub OnBackColorChanged(ByVal e As System.EventArgs)
        MyBase.OnBackColorChanged(e)
    End Sub

    ''' <summary>
    ''' This runs on Load, when ParentForm is available. In the constructor the control has no
    ''' parent yet.
    ''' </summary>
    Private Sub init()
        With TT
            .SetToolTip(btnOK, TestiDLL.btnOK)
            .SetToolTip(btnCancel, TestiDLL.btnAnnulla)
            .SetToolTip(btnHelp, TestiDLL.btnHelp)
            .SetToolTip(btnApply, TestiDLL.btnApplica)

            ' With these settings, Enter presses OK and Escape presses Cancel on the host form.
            ' The DialogResult values below then close a modal dialog with OK or Cancel.
            Me.ParentForm.AcceptButton = btnOK
            Me.ParentForm.CancelButton = btnCancel

            btnOK.DialogResult = DialogResult.OK
            btnCancel.DialogResult = DialogResult.Cancel
        End With
    End Sub

#End Region

#Region "Toolbar support functions"

    ''' <summary>
    ''' This overload is for screens without navigation and updates only OK and Apply.
    ''' </summary>
    Public Sub UpdateNavButtons(ByVal ok As Boolean, ByVal modificato As Boolean)
        btnOK.Enabled = ok
        ' This is equivalent to ok AndAlso modificato. Apply is enabled only when the state is
        ' valid and something has changed.
        btnApply.Enabled = If(Not ok, False, modificato)
    End Sub

    ''' <summary>
    ''' The label is one-based. With index 2 and count 5, it shows 3, then the TestiDLL.Di text,
    ''' then 5.
    ''' </summary>
    Public Sub UpdateNavButtons(ByVal index As Integer, ByVal count As Integer, ByVal ok As Boolean, ByVal modificato As Boolean)
        btnOK.Enabled = ok
        btnApply.Enabled = If(Not ok, False, modificato)

        ' indexes
        Position = (index + 1) & TestiDLL.Di & count
        ' All four buttons require ok. Backward buttons also need index > 0, and forward buttons
        ' need index < count - 1. With index 0 and count 5, First and Prev are off while Next and
        ' Last are on. With count 0 or 1, all four are off.
        btnFirst.Enabled = ok AndAlso index > 0
        btnPrev.Enabled = ok AndAlso index > 0
        btnLast.Enabled = ok AndAlso index < (count - 1)
        btnNext.Enabled = ok AndAlso index < (count - 1)
    End Sub

#End Region

End Class
End Namespace
