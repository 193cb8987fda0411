' Design-time behaviour for the Wizard control, with verbs to add exterior or interior pages,
' remove the current page, toggle its style and show an about box. Page edits go through the
' designer host inside a transaction, bracketed by component-change notifications, so they can be
' undone and serialized. A selection handler repaints the wizard while any of its pages is
' selected. The Verbs getter enables remove and change-type only when the wizard reports internal
' items. Initialize must run first, since it stores the wizard and fills the verb list the other
' members use.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.ComponentModel.Design

Namespace Controlli.Design
Public Class WizardTemplateDesigner
    Inherits System.Windows.Forms.Design.ControlDesigner

    Private mWizardControl As Wizard = Nothing
    Private mVerbs As DesignerVerbCollection = Nothing
    ''' <summary>
    ''' Remembers whether any page was selected at the last selection change, so a deselection
    ''' triggers one more repaint.
    ''' </summary>
    Private mIsOld As Boolean

    Public Sub New()
        ' Created here so the Verbs getter never returns Nothing, even if Initialize fails part
        ' way.
        mVerbs = New DesignerVerbCollection()
    End Sub

    Public Overrides Sub Initialize(ByVal component As IComponent)
        MyBase.Initialize(component)
        ' Any exception in this block is swallowed, so a missing selection service leaves the
        ' designer without the handler and without verbs.
        Try

            Dim pSelectionServ As ISelectionService = GetService(GetType(ISelectionService))
            AddHandler pSelectionServ.SelectionChanged, AddressOf OnServiceSelectionChange
            mWizardControl = component

            ' Verb order matters: the Verbs getter reaches Remove as index 2 and Change Page Type
            ' as index 3. Each Add reads the Verbs getter, which fails on those indexes until they
            ' exist and swallows the error.
            Verbs.Add(New DesignerVerb(String.Concat(New String() {"&Add Wizard External Page"}), New EventHandler(AddressOf OnAddCommandEXT)))
            Verbs.Add(New DesignerVerb(String.Concat(New String() {"&Add Wizard Internal Page"}), New EventHandler(AddressOf OnAddCommand)))
            Verbs.Add(New DesignerVerb(String.Concat(New String() {"&Remove Selected Wizard Page"}), New EventHandler(AddressOf OnRemoveCommand)))
            Verbs.Add(New DesignerVerb(String.Concat(New String() {"&Change Selected Page Type"}), New EventHandler(AddressOf OnChangePageType)))
            Verbs.Add(New DesignerVerb(String.Concat(New String() {"&About"}), New EventHandler(AddressOf OnShowAbout)))

        Catch ex As Exception

        End Try

    End Sub


    Protected Overrides Function GetHitTest(ByVal point As System.Drawing.Point) As Boolean
        ' The point is converted from screen to button-panel coordinates. True, which only happens
        ' over a Button child, lets design-time clicks reach the wizard's buttons rather than
        ' select the control.
        If TypeOf mWizardControl.pnlButton.GetChildAtPoint(mWizardControl.pnlButton.PointToClient(point)) Is Button Then
            Return (True)
        End If
        Return (False)
    End Function

    ''' <summary>
    ''' Drawing Update based on selected page
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnServiceSelectionChange(ByVal sender As Object, ByVal e As EventArgs)
        Dim pSelectionServ As ISelectionService = GetService(GetType(ISelectionService))
        Dim mNewState As Boolean = False
        If Not pSelectionServ Is Nothing Then
            For Each pC As WizardPage In mWizardControl.Pages
                If pSelectionServ.GetComponentSelected(pC) Then
                    mNewState = True
                End If
            Next
            ' Repaints when the state flips, and on every change while a page is selected.
            ' Example: previous True, new False gives one repaint and mIsOld becomes False; False
            ' then False again does nothing.
            If mNewState <> mIsOld OrElse mNewState Then
                mIsOld = mNewState
                mWizardControl.Invalidate()
            End If
        End If
    End Sub

    Public ReadOnly Overrides Property AssociatedComponents() As System.Collections.ICollection
        Get
            ' Giving the pages as associated components makes designer operations on the wizard
            ' include its pages.
            Return mWizardControl.Pages
        End Get
    End Property

    'Add Page
    Friend Sub OnAddCommandEXT(ByVal sender As Object, ByVal e As EventArgs)
        Dim designerHost As IDesignerHost
        Dim objChangeSvc As IComponentChangeService
        Dim dt As DesignerTransaction
        Dim newPage As WizardPage

        designerHost = GetService(GetType(IDesignerHost))
        objChangeSvc = GetService(GetType(IComponentChangeService))

        ' Opening a transaction before the changing notification groups the whole add into one
        ' undo step.
        dt = designerHost.CreateTransaction("Add Item")

        objChangeSvc.OnComponentChanging(mWizardControl, Nothing)

        ' Creating the page through the host gives it a site and name, so it is serialized with
        ' the form.
        newPage = designerHost.CreateComponent(GetType(WizardPage))
        newPage.BackColor = SystemColors.Window
        newPage.PageStyle = WizardPageStyle.Exterior
        mWizardControl.Pages.Add(newPage)


        objChangeSvc.OnComponentChanged(mWizardControl, Nothing, Nothing, Nothing)
        dt.Commit()
        mWizardControl.Invalidate(True)
        mWizardControl.UpdateDesignTimeComponents()
    End Sub

    'Change Page Type
    Friend Sub OnChangePageType(ByVal sender As Object, ByVal e As EventArgs)
        ' A missing service or page error lands in the catch, which shows the exception text if
        ' pages exist and otherwise a no-pages message.
        Try
            Dim designerHost As IDesignerHost
            Dim objChangeSvc As IComponentChangeService
            Dim dt As DesignerTransaction
            Dim p As WizardPage
            designerHost = GetService(GetType(IDesignerHost))
            objChangeSvc = GetService(GetType(IComponentChangeService))
            p = mWizardControl.CurrentPage
            If p IsNot Nothing Then
                dt = designerHost.CreateTransaction("Add Item")
                ' The change is announced on the current page itself, unlike add and remove, which
                ' announce it on the wizard.
                objChangeSvc.OnComponentChanging(mWizardControl.CurrentPage, Nothing)
                ' Toggles Exterior to Interior; Interior or any other style becomes Exterior.
                If p.PageStyle = WizardPageStyle.Exterior Then
                    p.PageStyle = WizardPageStyle.Interior
                Else
                    p.PageStyle = WizardPageStyle.Exterior
                End If
                objChangeSvc.OnComponentChanged(mWizardControl.CurrentPage, Nothing, Nothing, Nothing)
                dt.Commit()
                mWizardControl.CurrentPage.Invalidate(True)
            End If
            mWizardControl.Invalidate(True)
            mWizardControl.UpdateDesignTimeComponents()

        Catch ex As Exception

            If mWizardControl.Pages.Count > 0 Then
                MsgBox(ex.Message, MsgBoxStyle.Information, Application.ProductName)
            Else
                MsgBox("There are no Pages to change!", MsgBoxStyle.Information, Application.ProductName)
            End If

        End Try
    End Sub

    'Add Page
    Friend Sub OnAddCommand(ByVal sender As Object, ByVal e As EventArgs)
        Dim designerHost As IDesignerHost
        Dim objChangeSvc As IComponentChangeService
        Dim dt As DesignerTransaction
        Dim newPage As WizardPage

        designerHost = GetService(GetType(IDesignerHost))
        objChangeSvc = GetService(GetType(IComponentChangeService))

        dt = designerHost.CreateTransaction("Add Item")

        objChangeSvc.OnComponentChanging(mWizardControl, Nothing)

        ' Unlike OnAddCommandEXT, no style or colour is set, so the page keeps the WizardPage
        ' defaults.
        newPage = designerHost.CreateComponent(GetType(WizardPage))

        mWizardControl.Pages.Add(newPage)

        objChangeSvc.OnComponentChanged(mWizardControl, Nothing, Nothing, Nothing)
        dt.Commit()
        mWizardControl.Invalidate(True)
        mWizardControl.UpdateDesignTimeComponents()

    End Sub

    'Remove Page
    Friend Sub OnRemoveCommand(ByVal sender As Object, ByVal e As EventArgs)
        Try

            Dim designerHost As IDesignerHost
            Dim objChangeSvc As IComponentChangeService
            Dim dt As DesignerTransaction
            Dim SelSvc As ISelectionService
            Dim delPage As WizardPage

            designerHost = GetService(GetType(IDesignerHost))
            objChangeSvc = GetService(GetType(IComponentChangeService))
            SelSvc = GetService(GetType(ISelectionService))

            delPage = mWizardControl.CurrentPage
            If delPage Is Nothing Then
                MsgBox("Wizard: OnRemoveCommand: Nothing")
                Exit Sub
            End If

            dt = designerHost.CreateTransaction("Delete Item")

            objChangeSvc.OnComponentChanging(mWizardControl, Nothing)

            ' The page is taken out of the collection before the host destroys it.
            mWizardControl.Pages.Remove(delPage)
            designerHost.DestroyComponent(delPage)

            objChangeSvc.OnComponentChanged(mWizardControl, Nothing, Nothing, Nothing)
            dt.Commit()

            ' After the last page is removed no page is displayed.
            If mWizardControl.Pages.Count > 0 Then
                mWizardControl.DisplayCurrentPage()
            End If
        Catch ex As Exception
            If mWizardControl.Pages.Count > 0 Then
                MsgBox(ex.Message, MsgBoxStyle.Information, Application.ProductName)
            Else
                MsgBox("There are no Pages to remove!", MsgBoxStyle.Information, Application.ProductName)
            End If

        End Try
    End Sub

    'Show about
    Protected Sub OnShowAbout(ByVal sender As Object, ByVal e As EventArgs)
        Dim abt As New Finestre.frmAbout
        abt.ShowDialog()
        ' ShowDialog is modal, so the form is disposed only after the user closes it.
        abt.Dispose()
    End Sub

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Overrides ReadOnly Property Verbs() As DesignerVerbCollection
        Get
            Try
                ' Runs on every read, so verb states track the current item count. Any error,
                ' including the one raised while Initialize is still adding verbs, is swallowed
                ' and the list is still returned.
                If mWizardControl.InternalItemCount() = 0 Then
                    mVerbs(2).Enabled = False
                    mVerbs(3).Enabled = False
                Else
                    mVerbs(3).Enabled = True
                    mVerbs(2).Enabled = True
                End If

            Catch ex As Exception

            End Try
            Return mVerbs
        End Get
    End Property
End Class
End Namespace
