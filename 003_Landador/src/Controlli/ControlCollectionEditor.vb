' Lets the user pick which controls from a ControlArray's design container belong in a
' ControlCollection, using two list boxes: available and selected. The constructor stores the
' ControlArray. The caller then assigns ControlList, which binds lbSelected. Load gathers every
' Control into AvailableList, builds the type filter combo and binds lbAvailable. Each handler
' changes only ControlList and then rebinds both boxes. Nothing is ever removed from
' AvailableList; a control is hidden from lbAvailable only because it is found in ControlList.
' ControlList must therefore be set before the form loads. Two IComparer classes order controls by
' Name or by type name.
Imports System.ComponentModel

Namespace Controlli

#Region " ControlCollectionEditor Main Class "
    ''' <summary>
    ''' The ControlCollectionEditor class is used the change the values
    ''' in a Landador.Controlli.ControlCollection variable.
    ''' </summary>
    Partial Public Class ControlCollectionEditorDialog
        Inherits System.Windows.Forms.Form

#Region "Local Variables"
        ''' <summary>
        ''' Every candidate control found in the container; filled once on Load, and later it is
        ''' only reordered by sorting.
        ''' </summary>
        Private AvailableList As New Landador.Controlli.ControlCollection
        Private mControlArray As ControlArray
        ''' <summary>
        ''' Holds the reference the caller assigned, so the handlers edit the caller's collection in
        ''' place.
        ''' </summary>
        Private _ControlList As Landador.Controlli.ControlCollection
#End Region

#Region "Constructor"
        ''' <summary>
        ''' Initializes a instance of the ControlCollectionEditor class.
        ''' </summary>
        ''' <param name="ControlArray">The ControlArray to be edited.</param>
        Public Sub New(ByVal ControlArray As ControlArray)
            Call MyBase.New()

            InitializeComponent()

            mControlArray = ControlArray
            ' Reads ControlArray.Site, so the ControlArray must be sited; an unsited one has no
            ' Site and this line throws.
            Me.Text = Me.Text + " - " + ControlArray.Site.Name
        End Sub
#End Region

#Region "Properties"
        ''' <summary>
        ''' Gets or sets the selected controls.
        ''' </summary>
        Public Property ControlList() As Landador.Controlli.ControlCollection
            Get
                Return _ControlList
            End Get
            Set(ByVal Value As Landador.Controlli.ControlCollection)
                _ControlList = Value
                ' Binding sorts the assigned collection by name in place, which keeps its order
                ' equal to the order shown in lbSelected.
                Me.BindControlList(_ControlList, Me.lbSelected)
            End Set
        End Property
#End Region

#Region "Form_OnLoad"
        ''' <summary>
        ''' Handles the form's OnLoad event.
        ''' </summary>
        Private Sub ControlCollectionEditorDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

            'Fill in the available state;
            Call FillAvailableList()
            ' Must come after FillAvailableList, since it reads AvailableList, and before binding,
            ' since filtered binding reads cmbFilters.SelectedItem.
            Call UpdateFilterList()

            'Binds the Items into the Listbox
            Me.BindControlList(Me.AvailableList, Me.lbAvailable)

            'Disables buttons where there are no more controls to add or delete
            Me.CheckButtonStates()

        End Sub
#End Region

#Region "Event Procedures"
        Private Sub lbAvailable_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbAvailable.SelectedIndexChanged
            Call CheckButtonStates()
        End Sub

        Private Sub lbAvailable_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbAvailable.DoubleClick
            ' PerformClick raises Click only when the button can be selected, so a disabled button
            ' also blocks the double-click.
            Me.btnSelect.PerformClick()
        End Sub

        Private Sub lbSelected_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbSelected.SelectedIndexChanged
            Call CheckButtonStates()
        End Sub

        Private Sub lbSelected_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbSelected.DoubleClick
            Me.btnDeSelect.PerformClick()
        End Sub

        Private Sub btnDeSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeSelectAll.Click
            Dim intLoopIndex As Integer

            ' The upper bound is evaluated once, and index 0 is removed each time; with 3 items,
            ' RemoveAt(0) runs three times and empties the list.
            For intLoopIndex = 0 To Me.ControlList.Count - 1
                ControlList.RemoveAt(0)
            Next

            Me.BindControlList(Me.ControlList, Me.lbSelected)
            ' Removed controls reappear here, because lbAvailable lists every AvailableList
            ' control that is not in ControlList.
            Me.BindControlList(Me.AvailableList, Me.lbAvailable)
            Me.CheckButtonStates()
        End Sub

        Private Sub btnDeSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeSelect.Click
            ' lbSelected indexes match ControlList only because BindControlList sorted ControlList
            ' in place before listing it; the button is disabled when SelectedIndex would be -1.
            ControlList.RemoveAt(Me.lbSelected.SelectedIndex)
            Me.BindControlList(Me.ControlList, Me.lbSelected)
            Me.BindControlList(Me.AvailableList, Me.lbAvailable)
            Call CheckButtonStates()
        End Sub

        Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect.Click
            ' The chosen control is looked up in AvailableList by the name shown in the list box.
            Me.ControlList.Add(Me.AvailableList.Item(CStr(Me.lbAvailable.SelectedItem)))
            Me.BindControlList(Me.ControlList, Me.lbSelected)
            Me.BindControlList(Me.AvailableList, Me.lbAvailable)
            Call CheckButtonStates()
        End Sub

        Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
            Dim intLoopIndex As Integer

            ' Walks only the visible items, so with the filter on, only controls of the chosen
            ' type are added.
            For intLoopIndex = 0 To (Me.lbAvailable.Items.Count - 1)
                Me.ControlList.Add(Me.AvailableList.Item(Me.lbAvailable.Items(intLoopIndex).ToString))
            Next
            Me.BindControlList(Me.ControlList, Me.lbSelected)
            Me.BindControlList(Me.AvailableList, Me.lbAvailable)
            Call CheckButtonStates()
        End Sub

        Private Sub chkFilter_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFilter.CheckedChanged
            ' Also runs when CheckButtonStates unchecks the box, which rebuilds the combo and
            ' restores the unfiltered list.
            Call UpdateFilterList()

            Me.BindControlList(Me.AvailableList, Me.lbAvailable)
        End Sub

        Private Sub cmbFilters_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFilters.SelectionChangeCommitted
            ' SelectionChangeCommitted fires only on a user choice, not when UpdateFilterList sets
            ' SelectedIndex in code.
            Me.BindControlList(Me.AvailableList, Me.lbAvailable)
        End Sub
#End Region

#Region "Utility"
        ''' <summary>
        ''' Sorts a clone by type name, then compares each FullName with the previous one; an empty
        ''' list counts as all the same, and Button then TextBox returns False.
        ''' </summary>
        Private Function AllSameTypeSelected() As Boolean
            Dim TempList As Landador.Controlli.ControlCollection
            Dim intLoopIndex As Integer
            Dim strLastType As String

            TempList = Me.ControlList.Clone()
            TempList.Sort(Landador.Controlli.ControlCollection.SortTypes.ByType)
            If TempList.Count = 0 Then
                Return True
            End If
            strLastType = TempList.Item(0).GetType.FullName

            For intLoopIndex = 1 To TempList.Count - 1
                If strLastType <> TempList.Item(intLoopIndex).GetType.FullName Then
                    Return False
                End If

                strLastType = TempList.Item(intLoopIndex).GetType.FullName
            Next

            Return True
        End Function

        ''' <summary>
        ''' The ListBox Name string picks the behaviour; a box named anything else stays empty.
        ''' Controls is sorted by name in place before listing.
        ''' </summary>
        Private Sub BindControlList(ByVal Controls As Landador.Controlli.ControlCollection, ByRef ListBox As ListBox)
            Dim strListType As String
            Dim intLoopIndex As Integer
            strListType = ListBox.Name

            'Clear all items
            ListBox.Items.Clear()

            'Sort the controls
            Call Controls.Sort(Landador.Controlli.ControlCollection.SortTypes.ByName)

            For intLoopIndex = 0 To (Controls.Count - 1)

                ' Available entries skip controls already in ControlList. With the filter on, they
                ' also skip any control whose short type name differs from the combo text.
                If strListType = "lbAvailable" Then

                    ' If the item is already in the Seleted list don't add it to the available list
                    If Me.ControlList.IndexOf(Controls.Item(intLoopIndex)) <> -1 Then
                    Else

                        'first check to see if we filtering by type
                        If Me.chkFilter.Checked = True Then
                            'if we don't have the filtered type then don't add the item
                            If Controls.Item(intLoopIndex).GetType.Name <> CStr(Me.cmbFilters.SelectedItem) Then
                            Else
                                ListBox.Items.Add(Controls.Item(intLoopIndex).Name)
                            End If
                        Else
                            ListBox.Items.Add(Controls.Item(intLoopIndex).Name)
                        End If
                    End If
                ElseIf strListType = "lbSelected" Then
                    ListBox.Items.Add(Controls.Item(intLoopIndex).Name)
                End If

            Next
        End Sub

        ''' <summary>
        ''' Used to disable buttons when they cannot be used.
        ''' 
        ''' We will disable the Select if no items are available
        ''' We will disable the DeSelect if no items are selected
        ''' </summary>
        Private Sub CheckButtonStates()
            ' DeSelectAll and SelectAll depend on item counts; the single-item buttons need a
            ' selection.
            Me.btnDeSelectAll.Enabled = (Me.lbSelected.Items.Count > 0)
            Me.btnDeSelect.Enabled = (Me.lbSelected.SelectedItems.Count > 0)
            Me.btnSelect.Enabled = (Me.lbAvailable.SelectedItems.Count > 0)
            Me.btnSelectAll.Enabled = (Me.lbAvailable.Items.Count > 0)

            ' When the filter leaves nothing to show, unchecking it raises CheckedChanged, which
            ' rebuilds the combo and rebinds the full list.
            If Me.lbAvailable.Items.Count = 0 AndAlso Me.chkFilter.Checked = True Then
                Me.chkFilter.Checked = False
            End If

            If Me.chkFilter.Checked = False Then
                ' The checkbox is disabled only while unchecked with nothing available; while
                ' checked it stays enabled so it can be turned off.
                Me.chkFilter.Enabled = (Me.lbAvailable.Items.Count > 0)
            End If
        End Sub

        ''' <summary>
        ''' Fills in any controls that would be available.
        ''' </summary>
        Private Sub FillAvailableList()
            Dim objComponentCollection As ComponentCollection
            Dim intLoopIndex As Integer

            objComponentCollection = Me.mControlArray.Container.Components

            ' Starts at index 1, so the first component in the container is never offered.
            For intLoopIndex = 1 To objComponentCollection.Count - 1
                ' Only components deriving from Control are added; other designer components are
                ' ignored.
                If TypeOf objComponentCollection.Item(intLoopIndex) Is Control Then
                    Me.AvailableList.Add(objComponentCollection.Item(intLoopIndex))
                End If
            Next

            objComponentCollection = Nothing
        End Sub

        Private Sub UpdateFilterList()
            Dim TempAvailableList As Landador.Controlli.ControlCollection
            Dim strLastType As String
            Dim intLoopIndex As Integer
            strLastType = ""

            ' Sorting a clone leaves AvailableList's own order untouched.
            TempAvailableList = Me.AvailableList.Clone()
            TempAvailableList.Sort(Landador.Controlli.ControlCollection.SortTypes.ByType)

            Me.cmbFilters.Items.Clear()
            If Me.chkFilter.Checked = True Then
                For intLoopIndex = 0 To (TempAvailableList.Count - 1)
                    'do not add the type if it is in the selected list
                    If Me.ControlList.IndexOf(TempAvailableList.Item(intLoopIndex)) <> -1 Then
                    Else
                        ' Equal type names are adjacent after the sort, so checking against the
                        ' previous one yields distinct names: Button, Button, Label gives Button,
                        ' Label.
                        If strLastType = TempAvailableList.Item(intLoopIndex).GetType.Name Then
                        Else
                            Me.cmbFilters.Items.Add(TempAvailableList.Item(intLoopIndex).GetType.Name)
                        End If

                        strLastType = TempAvailableList.Item(intLoopIndex).GetType.Name

                    End If
                Next
                ' If every available control is already selected, a disabled placeholder entry is
                ' shown instead.
                If Me.cmbFilters.Items.Count = 0 Then
                    Me.cmbFilters.Items.Add("No Items To Filter")
                    Me.cmbFilters.SelectedIndex = 0
                    Me.cmbFilters.Enabled = False
                Else
                    Me.cmbFilters.Enabled = True

                    ' Items.Clear reset SelectedIndex to -1, so the first type is picked by
                    ' default.
                    If Me.cmbFilters.SelectedIndex = -1 Then
                        Me.cmbFilters.SelectedIndex = 0
                    End If
                End If
            Else
                ' With the filter off, the combo shows a disabled prompt; BindControlList ignores
                ' it because chkFilter is unchecked.
                Me.cmbFilters.Items.Insert(0, "Filter By Type")
                Me.cmbFilters.SelectedIndex = 0
                Me.cmbFilters.Enabled = False
            End If
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' Allow Sorting by name
    ''' </summary>
    Public Class ControlCollectionNameSort
        Implements IComparer

        ''' <summary>
        ''' Uses VB string comparison on Name, which follows Option Compare; equal names return 0,
        ''' so ties keep no defined order.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim intReturn As Integer

            intReturn = 0
            If DirectCast(x, Control).Name > DirectCast(y, Control).Name Then
                intReturn = 1
            End If

            If DirectCast(y, Control).Name > DirectCast(x, Control).Name Then
                intReturn = -1
            End If

            Return intReturn
        End Function
    End Class

    ''' <summary>
    ''' Allow sorting by type
    ''' </summary>
    Public Class ControlCollectionTypeSort
        Implements IComparer

        ''' <summary>
        ''' Compares only the short type name, so types with the same name in different namespaces
        ''' compare equal.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim intReturn As Integer

            intReturn = 0
            If x.GetType.Name > y.GetType.Name Then
                intReturn = 1
            End If

            If y.GetType.Name > x.GetType.Name Then
                intReturn = -1
            End If

            Return intReturn
        End Function
    End Class
#End Region

End Namespace
