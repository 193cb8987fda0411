' Keeps an ordered list of WizardPage objects and forwards their events outward as the
' collection's own events. When a page enters through Add, Insert or the index setter, attachPage
' subscribes the collection's On* methods to that page's events. A page's change and button-state
' notifications therefore come out as Changed and the matching button events. Replacing or
' removing a page unsubscribes it through detachPage. Added is raised from the list's insert hook,
' and Changed is raised once the page is wired.
Imports System.ComponentModel
Imports System.ComponentModel.Design

Namespace Controlli

<Serializable(), Designer("System.Windows.Forms.Design.ControlDesigner, System.Design", GetType(IDesigner))> _
Public Class WizardPageCollection
	Inherits System.Collections.CollectionBase

    Default Public Property Item(ByVal index As Integer) As WizardPage
        Get
            Return CType(List.Item(index), WizardPage)
        End Get
        Set(ByVal value As WizardPage)
            ' The previous page is read before the slot is overwritten so its handlers can be
            ' detached; otherwise the replaced page would keep forwarding events.
            Dim oldPage As WizardPage = CType(List.Item(index), WizardPage)
            List(index) = value
            detachPage(oldPage)
            attachPage(value)
            OnChanged(Me, New EventArgs)
        End Set
    End Property

    ''' <summary>
    ''' Linear search by Name: with duplicate names the lowest index wins, and Nothing comes back
    ''' when no page matches.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal name As String) As WizardPage
        Get
            Dim i As Integer
            For i = 0 To List.Count - 1
                If CType(List.Item(i), WizardPage).Name = name Then
                    Return CType(List.Item(i), WizardPage)
                End If
            Next
            Return Nothing
        End Get
    End Property

    Public Function Add(ByVal value As WizardPage) As Integer
        Try

            ' List.Add runs OnInsertComplete first, so Added fires before attachPage has wired the
            ' new page's events.
            Add = List.Add(value)
            attachPage(value)
            OnChanged(Me, New EventArgs)
        Catch ex As Exception
            ' Exceptions from List.Add are rethrown unchanged, and the page is then neither
            ' attached nor announced through Changed.
            Throw
        End Try
    End Function

    Public Event Added(ByVal sender As Object)
    Public Function IndexOf(ByVal value As WizardPage) As Integer
        Return List.IndexOf(value)
    End Function

    ''' <summary>
    ''' Same first-match scan as the name indexer; for pages named A, B, A, looking up A gives 0 and
    ''' C gives -1.
    ''' </summary>
    Public Function IndexOf(ByVal name As String) As Integer
        Dim i As Integer
        For i = 0 To List.Count - 1
            If CType(List.Item(i), WizardPage).Name = name Then
                Return i
            End If
        Next
        Return -1
    End Function

    Public Event Changed(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ItemRemoved(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event CancelButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean)
    Public Event NextButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean)
    Public Event PreviousButtonStateChange(ByVal sender As Object, ByVal bEnabled As Boolean)
    Public Event IsFinishButtonChange(ByVal sender As Object, ByVal bEnabled As Boolean)

    Public Function Contains(ByVal value As WizardPage) As Boolean
        Return List.Contains(value)
    End Function

    Protected Friend Sub OnAdded(ByVal sender As Object)
        RaiseEvent Added(sender)
    End Sub
    Protected Friend Sub OnChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent Changed(sender, e)
    End Sub
    ''' <summary>
    ''' Removal raises ItemRemoved and then Changed, so listeners that watch only Changed still
    ''' learn of removals.
    ''' </summary>
    Protected Friend Sub OnItemRemoved(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent ItemRemoved(sender, e)
        RaiseEvent Changed(sender, e)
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
    ''' Each call adds one more subscription, so a page added twice forwards every event twice;
    ''' detachPage removes one subscription per call.
    ''' </summary>
    Private Sub attachPage(ByVal page As WizardPage)
        AddHandler page.ItemChanged, AddressOf OnChanged
        AddHandler page.IsFinishButtonChange, AddressOf OnIsFinishButtonChange
        AddHandler page.NextButtonStateChange, AddressOf OnNextButtonStateChange
        AddHandler page.CancelButtonStateChange, AddressOf OnCancelButtonStateChange
        AddHandler page.PreviousButtonStateChange, AddressOf OnPreviousButtonStateChange
    End Sub

    Private Sub detachPage(ByVal page As WizardPage)
        RemoveHandler page.ItemChanged, AddressOf OnChanged
        RemoveHandler page.IsFinishButtonChange, AddressOf OnIsFinishButtonChange
        RemoveHandler page.NextButtonStateChange, AddressOf OnNextButtonStateChange
        RemoveHandler page.CancelButtonStateChange, AddressOf OnCancelButtonStateChange
        RemoveHandler page.PreviousButtonStateChange, AddressOf OnPreviousButtonStateChange
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal value As WizardPage)
        List.Insert(index, value)
        attachPage(value)
        OnChanged(Me, New EventArgs)
    End Sub

    Public Sub Remove(ByVal value As WizardPage)
        ' A page not in the list is ignored, and no events are raised.
        If Not List.Contains(value) Then Exit Sub
        Try


            detachPage(value)
            ' ItemRemoved is raised while the page is still in the list, with the page itself as
            ' sender.
            OnItemRemoved(value, New EventArgs)
            List.Remove(value)
            value = Nothing
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' CollectionBase calls this after both List.Add and List.Insert, so Added covers both paths,
    ''' but not the index setter.
    ''' </summary>
    Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
        RaiseEvent Added(value)
    End Sub

End Class
End Namespace
