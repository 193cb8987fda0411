' Wraps a folder combo (expCB) and a file list (expLV) in one browsing control with back, forward,
' up, new-folder and view buttons. Most public properties pass straight through to one of the two
' inner controls, and most inner events are re-raised with this control as sender. Every combo
' selection flows through navigationCB_SelectedIndexChanged, which records history in two stacks,
' filterPath and filterBackup, that Back and Foward move items between. SaveState and LoadState
' persist the combo path, view style, columns, size and sort to a DataSet, an XML file or a
' registry key.
Imports Landador.Controlli
Imports System.ComponentModel.Design
Imports Microsoft.Win32

Namespace Controlli

#Region "Types"

    ''' <summary>
    ''' The designer attributes make SelectedFolderChanged the default event and SelectedItems the
    ''' default property shown for this control, and ClassInterface None keeps it from exposing an
    ''' automatic COM class interface.
    ''' </summary>
    <System.ComponentModel.DefaultEvent("SelectedFolderChanged"), System.ComponentModel.DefaultProperty("SelectedItems"), System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)> Public Class ExpBrowser
        Inherits System.Windows.Forms.UserControl

        ''' <summary>
        ''' Raised from expLV.SelectedIndexChanged through OnSelectedListIndexChanged, so
        ''' subscribers see this control as the sender.
        ''' </summary>
        Public Event SelectedListIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

        ''' <summary>
        ''' Raised when the inner list reports a folder change, not when the combo changes; the list
        ''' handler named expTree_SelectedFolderChanged forwards it.
        ''' </summary>
        Public Event SelectedFolderChanged(ByVal sender As Object, ByVal e As EventArgs)

        ''' <summary>
        ''' The events from here down reuse the inner list's delegate types, so the event arguments
        ''' handlers receive are the list's own argument objects, passed through unchanged.
        ''' </summary>
        Public Event FileActivate As ExpList.FileActivateEventHandler

        Public Event FolderActivate As ExpList.FolderActivateEventHandler

        Public Event BeforeSort As ExpList.BeforeSortEventHandler

        Public Event AfterSort As ExpList.AfterSortEventHandler

        Public Event Group As ExpList.GroupEventHandler

        Public Event NewFolder As ExpList.NewFolderEventHandler

        Public Event ItemsAdded As ExpList.ItemsAddedEventHandler

        ''' <summary>
        ''' Back history: the items selected in the combo, oldest first, with the current folder at
        ''' the end; Back needs at least two entries.
        ''' </summary>
        Private filterPath As New ArrayList
        ''' <summary>
        ''' Forward history: items popped off filterPath by Back, with the most recently left folder
        ''' at the end; any navigation not made by Back or Foward empties it.
        ''' </summary>
        Private filterBackup As New ArrayList
        ''' <summary>
        ''' Set to True only while Back or Foward changes the combo selection, so the
        ''' SelectedIndexChanged handler does not push the item again or clear the forward history.
        ''' </summary>
        Private filterPageState As Boolean = False

        ''' <summary>
        ''' InitializeComponent has to run first because it creates the buttons, menu items and
        ''' tooltip that the following lines assign images and texts to.
        ''' </summary>
        Public Sub New()

            InitializeComponent()

            ' The button and menu images come from the project resources rather than from the
            ' designer; the CType calls only narrow them to Image.
            Me.btnBack.Image = CType(My.Resources.Back, System.Drawing.Image)
            Me.btnFoward.Image = CType(My.Resources.Forward, System.Drawing.Image)
            Me.btnNew.Image = CType(My.Resources.NewFolder, System.Drawing.Image)
            Me.btnUpOne.Image = CType(My.Resources.Up, System.Drawing.Image)
            Me.btnView.Image = CType(My.Resources.Views, System.Drawing.Image)
            Me.mnuIcons.Image = CType(My.Resources.LargeIcons, System.Drawing.Image)
            Me.mnuTiles.Image = CType(My.Resources.Tiles, System.Drawing.Image)
            Me.mnuThumbnails.Image = CType(My.Resources.Thumbnails, System.Drawing.Image)
            Me.mnuDetails.Image = CType(My.Resources.Details, System.Drawing.Image)
            Me.mnuList.Image = CType(My.Resources.List, System.Drawing.Image)

            ' Tooltips and menu captions are set last, once every control they refer to exists.
            localizeUI()

        End Sub

        ''' <summary>
        ''' Returns the combo's live item collection, so changes made through it act directly on the
        ''' combo.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> Public ReadOnly Property ExpComboItems() As System.Windows.Forms.ComboBox.ObjectCollection
            Get
                Return Me.expCB.Items
            End Get
        End Property

        ''' <summary>
        ''' Setting this changes the combo selection, which fires the combo's SelectedIndexChanged
        ''' handler below, so the new folder is added to the back history like a user choice.
        ''' </summary>
        <System.ComponentModel.Browsable(False), System.ComponentModel.DefaultValue(CType(Nothing, Object))> Public Property SelectedComboItem() As ExpComboItem
            Get
                Return Me.expCB.SelectedItem
            End Get
            Set(ByVal Value As ExpComboItem)
                Me.expCB.SelectedItem = Value
            End Set
        End Property

        ''' <summary>
        ''' Mirrors the combo's SelectedIndex; -1 means nothing is selected, and the navigation
        ''' handler ignores that case.
        ''' </summary>
        <System.ComponentModel.Browsable(False), System.ComponentModel.DefaultValue(-1)> Public Property SelectedComboIndex() As Integer
            Get
                Return Me.expCB.SelectedIndex
            End Get
            Set(ByVal Value As Integer)
                Me.expCB.SelectedIndex = Value
            End Set
        End Property

        ''' <summary>
        ''' Changing the root rebuilds the combo's contents, so old history entries may no longer be
        ''' in it.
        ''' </summary>
        <System.ComponentModel.Category("ExpCombo"), System.ComponentModel.DefaultValue(GetType(Landador.Controlli.ExpTree.StartDir), "None"), System.ComponentModel.Description("Root Directory for the ExpCombo.")> Public Property RootDirectory() As Landador.Controlli.ExpTree.StartDir
            Get
                Return Me.expCB.RootDirectory
            End Get
            Set(ByVal Value As Landador.Controlli.ExpTree.StartDir)
                Me.expCB.RootDirectory = Value
                ' Both history stacks are replaced before buildNavComboStates runs, so the back
                ' and forward buttons end up disabled.
                filterPath = New ArrayList
                filterBackup = New ArrayList
                buildNavComboStates()
                ' The list is emptied because it may still show a folder from the previous root.
                Me.expLV.Items.Clear()
            End Set
        End Property

        ''' <summary>
        ''' Unlike RootDirectory, this setter leaves the history and the list alone.
        ''' </summary>
        <System.ComponentModel.Category("ExpCombo"), System.ComponentModel.DefaultValue(GetType(Landador.Controlli.ExpTree.StartDir), "None"), System.ComponentModel.Description("Startup Directory for the ExpCombo.")> Public Property StartUpDirectory() As Landador.Controlli.ExpTree.StartDir
            Get
                Return Me.expCB.StartUpDirectory
            End Get
            Set(ByVal Value As Landador.Controlli.ExpTree.StartDir)
                Me.expCB.StartUpDirectory = Value
            End Set
        End Property

        <System.ComponentModel.Category("ExpCombo"), System.ComponentModel.DefaultValue(14), System.ComponentModel.Description("Maximum number of drop-down items shown in the ExpCombo.")> Public Property MaxComboDropDownItems() As Integer
            Get
                Return Me.expCB.MaxDropDownItems
            End Get
            Set(ByVal Value As Integer)
                Me.expCB.MaxDropDownItems = Value
            End Set
        End Property

        <System.ComponentModel.Category("ExpCombo"), System.ComponentModel.DefaultValue(18), System.ComponentModel.Description("ExpCombo Item Height.")> Public Property ComboItemHeight() As Integer
            Get
                Return Me.expCB.ItemHeight
            End Get
            Set(ByVal Value As Integer)
                Me.expCB.ItemHeight = Value
            End Set
        End Property

        <System.ComponentModel.Category("ExpCombo"), System.ComponentModel.DefaultValue(False), System.ComponentModel.Description("Whether to show the full path in the ExpCombo edit area.")> Public Property DisplayPath() As Boolean
            Get
                Return Me.expCB.DisplayPath
            End Get
            Set(ByVal Value As Boolean)
                Me.expCB.DisplayPath = Value
            End Set
        End Property

        <System.ComponentModel.DefaultValue(GetType(ExpComboStyle), "CurrentFolder"), System.ComponentModel.Category("Behavior"), System.ComponentModel.Description("The Style of the ExpCombo.")> Public Property Style() As ExpComboStyle
            Get
                Return Me.expCB.Style
            End Get
            Set(ByVal Value As ExpComboStyle)
                Me.expCB.Style = Value
            End Set
        End Property

        <System.ComponentModel.Category("Appearance"), System.ComponentModel.DefaultValue(10), System.ComponentModel.Description("The Offset size for the folder hierarchy.")> Public Property Offset() As Integer
            Get
                Return Me.expCB.Offset
            End Get
            Set(ByVal Value As Integer)
                Me.expCB.Offset = Value
            End Set
        End Property

        ''' <summary>
        ''' The properties from here down read from or write to expLV directly; none of them touches
        ''' the navigation history.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> Public ReadOnly Property ExpListItems() As ExpList.ExpListItemCollection
            Get
                Return Me.expLV.Items
            End Get
        End Property

        <System.ComponentModel.Browsable(False)> Public ReadOnly Property SelectedListItems() As ExpList.SelectedExpListItemCollection
            Get
                Return Me.expLV.SelectedItems
            End Get
        End Property

        <System.ComponentModel.Browsable(False)> Public ReadOnly Property SelectedListIndicies() As System.Windows.Forms.ListView.SelectedIndexCollection
            Get
                Return Me.expLV.SelectedIndices
            End Get
        End Property

        ''' <summary>
        ''' DesignerSerializationVisibility.Content makes the designer save the columns inside the
        ''' collection rather than the collection property itself.
        ''' </summary>
        <System.ComponentModel.Category("Behavior"), System.ComponentModel.Editor(GetType(System.ComponentModel.Design.CollectionEditor), GetType(System.Drawing.Design.UITypeEditor)), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> Public ReadOnly Property Columns() As ExpList.ExpListColumnCollection
            Get
                Return Me.expLV.Columns
            End Get
        End Property

        <System.ComponentModel.Browsable(False)> Public ReadOnly Property ExpListGroups() As System.Windows.Forms.ListViewGroupCollection
            Get
                Return Me.expLV.Groups
            End Get
        End Property

        ''' <summary>
        ''' Read-only here; the sort is changed through SortByColumn.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> Public ReadOnly Property SortOrder() As System.Windows.Forms.SortOrder
            Get
                Return Me.expLV.SortOrder
            End Get
        End Property

        <System.ComponentModel.Browsable(False)> Public ReadOnly Property SortColumn() As ExpListColumn
            Get
                Return Me.expLV.SortColumn
            End Get
        End Property

        <System.ComponentModel.Browsable(False), System.ComponentModel.DefaultValue(False)> Public Property Grouped() As Boolean
            Get
                Return Me.expLV.Grouped
            End Get
            Set(ByVal Value As Boolean)
                Me.expLV.Grouped = Value
            End Set
        End Property

        <System.ComponentModel.DefaultValue(True), System.ComponentModel.Category("ExpList"), System.ComponentModel.Description("Open files in ExpList when activated.")> Public Property FileOpenOnActivate() As Boolean
            Get
                Return Me.expLV.FileOpenOnActivate
            End Get
            Set(ByVal Value As Boolean)
                Me.expLV.FileOpenOnActivate = Value
            End Set
        End Property

        <System.ComponentModel.Category("ExpList"), System.ComponentModel.DefaultValue(True), System.ComponentModel.Description("Open folders in ExpList when activated.")> Public Property FolderOpenOnActivate() As Boolean
            Get
                Return Me.expLV.FolderOpenOnActivate
            End Get
            Set(ByVal Value As Boolean)
                Me.expLV.FolderOpenOnActivate = Value
            End Set
        End Property

        ''' <summary>
        ''' The array is passed to the list as is; this control does not read or copy it.
        ''' </summary>
        <System.ComponentModel.Category("ExpList"), System.ComponentModel.DefaultValue(CType(Nothing, Object)), System.ComponentModel.Description("Filter sting for file types to be shown in the ExpList.")> Public Property Filter() As String()
            Get
                Return Me.expLV.Filter
            End Get
            Set(ByVal Value As String())
                Me.expLV.Filter = Value
            End Set
        End Property

        <System.ComponentModel.DefaultValue(True), System.ComponentModel.Category("ExpList"), System.ComponentModel.Description("ExpList Multiselect.")> Public Property Multiselect() As Boolean
            Get
                Return Me.expLV.MultiSelect
            End Get
            Set(ByVal Value As Boolean)
                Me.expLV.MultiSelect = Value
            End Set
        End Property

        ''' <summary>
        ''' Shadows the UserControl member so that a ContextMenu assigned to the browser lands on
        ''' the inner list; the browser's own base property is left unset.
        ''' </summary>
        <System.ComponentModel.Category("ExpList"), System.ComponentModel.Description("ContextMenu for the ExpList.")> Public Shadows Property ContextMenu() As System.Windows.Forms.ContextMenu
            Get
                Return Me.expLV.ContextMenu
            End Get
            Set(ByVal Value As System.Windows.Forms.ContextMenu)
                Me.expLV.ContextMenu = Value
            End Set
        End Property

        <System.ComponentModel.Category("ExpList"), System.ComponentModel.Description("Default ExpList ContextMenuStrip.")> Public ReadOnly Property DefaultContextMenu() As System.Windows.Forms.ContextMenuStrip
            Get
                Return Me.expLV.DefaultContextMenu
            End Get
        End Property

        ''' <summary>
        ''' Also shadows the base member, so code inside this class that reads Me.ContextMenuStrip
        ''' gets the list's strip.
        ''' </summary>
        <System.ComponentModel.Category("ExpList"), System.ComponentModel.Description("ContextMenuStrip for the ExpList.")> Public Shadows Property ContextMenuStrip() As System.Windows.Forms.ContextMenuStrip
            Get
                Return Me.expLV.ContextMenuStrip
            End Get
            Set(ByVal Value As System.Windows.Forms.ContextMenuStrip)
                Me.expLV.ContextMenuStrip = Value
            End Set
        End Property

        <System.ComponentModel.DefaultValue(True), System.ComponentModel.Category("ExpList"), System.ComponentModel.Description("Determines whether ExpList columns can be reordered by the user.")> Public Property AllowColumnReorder() As Boolean
            Get
                Return Me.expLV.AllowColumnReorder
            End Get
            Set(ByVal Value As Boolean)
                Me.expLV.AllowColumnReorder = Value
            End Set
        End Property

        <System.ComponentModel.DefaultValue(True), System.ComponentModel.Category("ExpList"), System.ComponentModel.Description("Allow the user to change the available columns by activating the ColumnHeaderContextMenu.")> Public Property AllowColumnChanges() As Boolean
            Get
                Return Me.expLV.AllowColumnChanges
            End Get
            Set(ByVal Value As Boolean)
                Me.expLV.AllowColumnChanges = Value
            End Set
        End Property

        <System.ComponentModel.Category("ExpList"), System.ComponentModel.DefaultValue(""), System.ComponentModel.Description("Determines ExpList Background Image.")> Public Property BackgroundImage() As String
            Get
                Return Me.expLV.BackgroundImage
            End Get
            Set(ByVal Value As String)
                Me.expLV.BackgroundImage = Value
            End Set
        End Property

        <System.ComponentModel.Category("ExpList"), System.ComponentModel.DefaultValue(GetType(System.Drawing.ContentAlignment), "MiddleCenter"), System.ComponentModel.Description("Determines ExpList Background Image Position.")> Public Property BackgroundImagePosition() As System.Drawing.ContentAlignment
            Get
                Return Me.expLV.BackgroundImagePosition
            End Get
            Set(ByVal Value As System.Drawing.ContentAlignment)
                Me.expLV.BackgroundImagePosition = Value
            End Set
        End Property

        <System.ComponentModel.Category("ExpList"), System.ComponentModel.DefaultValue(GetType(Landador.Controlli.ExpListView), "LargeIcon"), System.ComponentModel.Description("Determines ExpList View Style.")> Public Property View() As ExpListView
            Get
                Return Me.expLV.ViewStyle
            End Get
            Set(ByVal Value As ExpListView)
                Me.expLV.ViewStyle = Value
            End Set
        End Property

        ''' <summary>
        ''' Items 2 and 3 are taken from the list's ContextMenuStrip through the shadowing property
        ''' above, so a strip with at least four items must be assigned before this is called.
        ''' </summary>
        Public Sub EnableViews(ByVal val As Boolean)

            Me.btnView.Enabled = val
            Me.ContextMenuStrip.Items(2).Visible = val
            Me.ContextMenuStrip.Items(3).Visible = val

        End Sub

        <System.ComponentModel.Category("ExpList"), System.ComponentModel.DefaultValue(GetType(System.Drawing.Size), "0,0"), System.ComponentModel.Description("Determines the size of the list items in tile view.")> Public Property TileSize() As System.Drawing.Size
            Get
                Return Me.expLV.TileSize
            End Get
            Set(ByVal Value As System.Drawing.Size)
                Me.expLV.TileSize = Value
            End Set
        End Property

        <System.ComponentModel.Category("Behavior"), System.ComponentModel.DefaultValue(True), System.ComponentModel.Description("Allow the user to rename files and folders in the control.")> Public Property AllowRename() As Boolean
            Get
                Return Me.expLV.AllowRename
            End Get
            Set(ByVal Value As Boolean)
                Me.expLV.AllowRename = Value
            End Set
        End Property

        <System.ComponentModel.Category("Behavior"), System.ComponentModel.DefaultValue(True), System.ComponentModel.Description("Allow the user to create new folders in the control.")> Public Property AllowNewFolders() As Boolean
            Get
                Return Me.expLV.AllowNewFolders
            End Get
            Set(ByVal Value As Boolean)
                Me.expLV.AllowNewFolders = Value
                ' The combo handler reads AllowNewFolders after each navigation, so the button
                ' keeps following this flag, limited to folders that can hold new folders.
                If Me.expCB.SelectedIndex >= 0 Then
                    ' Reads the shell item behind the current combo entry so the button follows
                    ' the same rule the navigation handler applies.
                    Dim item As CShItem = Me.expCB.SelectedItem.CShItem
                    Me.btnNew.Enabled = Value AndAlso Not item.IsLink AndAlso Not item.Path.StartsWith("::") AndAlso Not item.IsSharePoint
                Else
                    Me.btnNew.Enabled = Value
                End If
            End Set
        End Property

        ''' <summary>
        ''' One flag drives both inner controls, so hidden folders are shown or hidden in the combo
        ''' and the list alike.
        ''' </summary>
        <System.ComponentModel.Category("Behavior"), System.ComponentModel.DefaultValue(True), System.ComponentModel.Description("Determines if hidden files or folders should be shown.")> Public Property ShowHiddenFiles() As Boolean
            Get
                Return Me.expLV.ShowHiddenFiles
            End Get
            Set(ByVal Value As Boolean)
                Me.expLV.ShowHiddenFiles = Value
                Me.expCB.ShowHiddenFolders = Value
            End Set
        End Property

        ''' <summary>
        ''' Called once from the constructor; the texts come from the Localized resource class and
        ''' are not refreshed later.
        ''' </summary>
        Private Sub localizeUI()

            Me.tTip.SetToolTip(Me.btnBack, Localized.Back)
            Me.tTip.SetToolTip(Me.btnFoward, Localized.Fwd)
            Me.tTip.SetToolTip(Me.btnUpOne, Localized.Up)
            Me.tTip.SetToolTip(Me.btnNew, Localized.NewFolder)
            Me.tTip.SetToolTip(Me.btnView, Localized.Views)

            Me.mnuThumbnails.Text = Localized.Thumbnails
            Me.mnuList.Text = Localized.List
            Me.mnuIcons.Text = Localized.LargeIcons
            Me.mnuTiles.Text = Localized.Tiles
            Me.mnuDetails.Text = Localized.Details
        End Sub

        ''' <summary>
        ''' BeginUpdate and EndUpdate wrap the view change so the list redraws once instead of
        ''' repainting during the switch.
        ''' </summary>
        Private Sub menuIcons_click(ByVal sender As Object, ByVal ea As EventArgs) Handles mnuIcons.Click

            Me.expLV.BeginUpdate()
            Me.expLV.ViewStyle = Controlli.ExpListView.LargeIcon
            Me.expLV.EndUpdate()

        End Sub

        Private Sub menuList_click(ByVal sender As Object, ByVal ea As EventArgs) Handles mnuList.Click

            Me.expLV.BeginUpdate()
            Me.expLV.ViewStyle = Controlli.ExpListView.List
            Me.expLV.EndUpdate()

        End Sub

        Private Sub menuDetails_click(ByVal sender As Object, ByVal ea As EventArgs) Handles mnuDetails.Click

            Me.expLV.BeginUpdate()
            Me.expLV.ViewStyle = Controlli.ExpListView.Details
            Me.expLV.EndUpdate()

        End Sub

        Private Sub menuThumbnails_click(ByVal sender As Object, ByVal ea As EventArgs) Handles mnuThumbnails.Click

            Me.expLV.BeginUpdate()
            Me.expLV.ViewStyle = Controlli.ExpListView.Thumbnail
            Me.expLV.EndUpdate()

        End Sub

        ''' <summary>
        ''' Goes through the View property, which sets expLV.ViewStyle just as the other menu
        ''' handlers do directly.
        ''' </summary>
        Private Sub menuTiles_click(ByVal sender As Object, ByVal ea As EventArgs) Handles mnuTiles.Click

            Me.expLV.BeginUpdate()
            Me.View = Controlli.ExpListView.Tile
            Me.expLV.EndUpdate()

        End Sub

        ''' <summary>
        ''' Creating the folder is left to the list; its NewFolder event comes back through
        ''' expLV_NewFolder.
        ''' </summary>
        Private Sub menuNew_click(ByVal sender As Object, ByVal ea As EventArgs) Handles btnNew.Click

            Me.expLV.CreateNewFolder()

        End Sub

        ''' <summary>
        ''' The point is relative to btnView; with Top 2 and Height 23 the menu opens at (0, 25) in
        ''' the button's coordinates.
        ''' </summary>
        Private Sub btnView_Click(ByVal sender As Object, ByVal ea As EventArgs) Handles btnView.Click

            Me.viewMenu.Show(Me.btnView, New System.Drawing.Point(0, Me.btnView.Top + Me.btnView.Height))

        End Sub

        ''' <summary>
        ''' Every check mark is cleared first so that exactly the entry for the current view ends up
        ''' checked.
        ''' </summary>
        Private Sub menuView_Opening(ByVal sender As Object, ByVal ea As System.ComponentModel.CancelEventArgs) Handles viewMenu.Opening

            Me.mnuList.Checked = False
            Me.mnuIcons.Checked = False
            Me.mnuDetails.Checked = False
            Me.mnuThumbnails.Checked = False
            Me.mnuTiles.Checked = False

            ' SmallIcon has no menu entry, so in that view no item is checked.
            Select Case Me.expLV.ViewStyle
                Case Controlli.ExpListView.Details
                    Me.mnuDetails.Checked = True
                Case Controlli.ExpListView.LargeIcon
                    Me.mnuIcons.Checked = True
                Case Controlli.ExpListView.List
                    Me.mnuList.Checked = True
                Case Controlli.ExpListView.Thumbnail
                    Me.mnuThumbnails.Checked = True
                Case Controlli.ExpListView.Tile
                    Me.mnuTiles.Checked = True
            End Select

        End Sub

        ''' <summary>
        ''' Example: choosing A, then B, then C gives filterPath [A, B, C] and an empty
        ''' filterBackup. Back makes it [A, B] with [C]; Back again gives [A] with [C, B]. Foward
        ''' restores B, giving [A, B] with [C]. Choosing D by hand then gives [A, B, D] and clears
        ''' the forward list.
        ''' </summary>
        Private Sub navigationCB_SelectedIndexChanged(ByVal sender As Object, ByVal ea As EventArgs) Handles expCB.SelectedIndexChanged

            ' A negative index means the selection was cleared; history and buttons are then left
            ' as they were.
            If Me.expCB.SelectedIndex >= 0 Then
                'Clear states if selection did not originate from within this control
                If filterPageState = False Then
                    If filterPath.Count = 0 Then
                        filterPath.Add(expCB.SelectedItem)
                    Else
                        ' Reference comparison: re-selecting the current item does not push a
                        ' duplicate, so one Back never lands on the same folder.
                        If Not filterPath.Item(filterPath.Count - 1) Is expCB.SelectedItem Then
                            filterPath.Add(expCB.SelectedItem)
                        End If
                    End If

                    ' A new user navigation makes the forward history meaningless, just as in a
                    ' web browser.
                    filterBackup.Clear()
                End If

                ' Button states are refreshed on every selection, including those made by Back and
                ' Foward.
                buildNavComboStates()

                ' Up is only possible below the first combo entry; index 0, the root, has nothing
                ' above it.
                Dim index As Integer = Me.expCB.Items.IndexOf(Me.expCB.SelectedItem)
                If index > 0 Then
                    Me.btnUpOne.Enabled = True
                Else
                    Me.btnUpOne.Enabled = False
                End If

                Dim item As CShItem = Me.expCB.SelectedItem.CShItem

                ' New folders are offered only for items that are not links, whose path does not
                ' begin with "::" and that are not SharePoint items, and only when the list allows
                ' new folders at all.
                If Not item.IsLink AndAlso Not item.Path.StartsWith("::") AndAlso Not item.IsSharePoint Then
                    Me.btnNew.Enabled = Me.expLV.AllowNewFolders
                Else
                    Me.btnNew.Enabled = False
                End If
            End If

        End Sub

        ''' <summary>
        ''' Despite the name, this listens to the list, which reports the folder it currently shows.
        ''' </summary>
        Private Sub expTree_SelectedFolderChanged(ByVal sender As Object, ByVal ea As EventArgs) Handles expLV.SelectedFolderChanged

            Me.OnSelectedFolderChanged(ea)

        End Sub

        ''' <summary>
        ''' The handlers from here to expLV_NewFolder only hand the list's event arguments to the
        ''' matching On method, so derived classes can intercept every event in one place.
        ''' </summary>
        Private Sub expLV_SelectedIndexChanged(ByVal sender As Object, ByVal ea As EventArgs) Handles expLV.SelectedIndexChanged

            Me.OnSelectedListIndexChanged(ea)

        End Sub

        Private Sub expLV_FileActivate(ByVal sender As Object, ByVal ea As ExpList.ExpListItemEventArgs) Handles expLV.FileActivate

            Me.OnFileActivate(ea)


        End Sub

        Private Sub expLV_FolderActivate(ByVal sender As Object, ByVal ea As ExpList.ExpListItemEventArgs) Handles expLV.FolderActivate

            Me.OnFolderActivate(ea)

        End Sub

        Private Sub expLV_AfterSort(ByVal sender As Object, ByVal ea As ExpList.ExpListSortEventArgs) Handles expLV.AfterSort

            Me.OnAfterSort(ea)

        End Sub

        Private Sub expLV_BeforeSort(ByVal sender As Object, ByVal ea As ExpList.ExpListSortEventArgs) Handles expLV.BeforeSort

            Me.OnBeforeSort(ea)

        End Sub

        ''' <summary>
        ''' Keeps the combo, list and view menu in the same font as the browser whenever its Font
        ''' changes.
        ''' </summary>
        Private Sub ExpBrowser_props(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FontChanged

            Me.expCB.Font = Me.Font
            Me.expLV.Font = Me.Font
            Me.viewMenu.Font = Me.Font

        End Sub

        Private Sub expLV_Group(ByVal sender As Object, ByVal ea As ExpList.ExpListGroupEventArgs) Handles expLV.Group
            Me.OnGroup(ea)
        End Sub

        Private Sub expLv_ItemsAdded(ByVal sender As Object, ByVal ea As ExpList.ExpListItemsAddedEventArgs) Handles expLV.ItemsAdded
            Me.OnItemsAdded(ea)
        End Sub

        Private Sub expLV_NewFolder(ByVal sender As Object, ByVal ea As ExpList.ExpListItemEventArgs) Handles expLV.NewFolder
            Me.OnNewFolder(ea)
        End Sub

        ''' <summary>
        ''' Passes straight to the list, which raises BeforeSort and AfterSort, and those are
        ''' re-raised here.
        ''' </summary>
        Public Sub SortByColumn(ByVal column As ExpListColumn, ByVal order As System.Windows.Forms.SortOrder)
            Me.expLV.SortByColumn(column, order)
        End Sub

        ''' <summary>
        ''' Builds the DataSet through the parameterless overload and writes it with
        ''' DataSet.WriteXml, so the file holds the same tables that LoadState(xmlFile) reads back.
        ''' </summary>
        Public Overridable Sub SaveState(ByVal xmlFile As String)

            Me.SaveState.WriteXml(xmlFile)

        End Sub

        ''' <summary>
        ''' Builds five tables: ExpCB (path), ExpLV (view), ExpLVCol (one row per column menu
        ''' entry), FormSize and Sort. Every table except ExpCB uses untyped columns, which hold
        ''' strings, so LoadState converts values back with CInt, CBool and ToString.
        ''' </summary>
        Public Overridable Function SaveState() As System.Data.DataSet
            Dim returnData As New System.Data.DataSet("ExpBrowser")
            Dim dt As System.Data.DataTable
            Dim row As Data.DataRow


            'ComboBox : last path
            dt = New System.Data.DataTable("ExpCB")
            Dim cbPath As New DataColumn("Path", Type.GetType("System.String"))
            dt.Columns.Add(cbPath)
            returnData.Tables.Add(dt)

            row = dt.NewRow
            If Not IsNothing(Me.SelectedComboItem) Then
                ' An empty string stands for no selection; LoadState then selects the first combo
                ' item instead.
                row(0) = Me.SelectedComboItem.CShItem.Path
            Else
                row(0) = String.Empty
            End If
            dt.Rows.Add(row)

            'ExpList : ViewStyle
            dt = New DataTable("ExpLV")
            Dim lvView As New DataColumn("View")
            returnData.Tables.Add(dt)
            dt.Columns.Add(lvView)

            row = dt.NewRow
            ' The enum is stored by name, and LoadState matches that name ("Details", "Tile" and
            ' so on) in a Select Case.
            row(0) = Me.expLV.ViewStyle
            dt.Rows.Add(row)

            'ExpList : Columns
            dt = New DataTable("ExpLVCol")
            Dim colName As New DataColumn("Name")
            Dim colDispIdx As New DataColumn("DisplayIndex")
            Dim colType As New DataColumn("ColumnType")
            Dim colWidth As New DataColumn("Width")
            returnData.Tables.Add(dt)
            dt.Columns.Add(colName)
            dt.Columns.Add(colDispIdx)
            dt.Columns.Add(colType)
            dt.Columns.Add(colWidth)
            Dim column As ExpListColumn
            ' Rows are written in the order of the column header menu items; LoadState relies on
            ' that order to match row i to menu item i.
            For Each MI As ToolStripMenuItem In Me.expLV.ColumnHeaderMenu.Items
                column = CType(MI.Tag, ExpListColumn)
                ' Menu entries without an ExpListColumn in their Tag are skipped and get no row.
                If Not IsNothing(column) Then
                    row = dt.NewRow
                    row(0) = column.Name
                    row(1) = column.DisplayIndex
                    ' ColumnType is stored as its integer value and cast back to ExpListColumnType
                    ' on load.
                    row(2) = CInt(column.ColumnType)
                    row(3) = column.Width
                    dt.Rows.Add(row)
                End If
            Next

            'ExplorerBrowser : Size
            dt = New DataTable("FormSize")
            Dim dsWidth As New DataColumn("Width")
            Dim dsHeight As New DataColumn("Height")
            returnData.Tables.Add(dt)
            dt.Columns.Add(dsWidth)
            dt.Columns.Add(dsHeight)

            row = dt.NewRow
            ' The size of the browser itself is saved so the caller can restore its form or
            ' container from LoadState's return value.
            row(0) = Me.Width
            row(1) = Me.Height
            dt.Rows.Add(row)

            'Form : the remainder of the ExpList properties
            dt = New DataTable("Sort")
            Dim sort As New DataColumn("SortColumn")
            Dim order As New DataColumn("SortOrder")
            Dim grp As New DataColumn("Grouped")
            returnData.Tables.Add(dt)
            dt.Columns.Add(sort)
            dt.Columns.Add(order)
            dt.Columns.Add(grp)

            row = dt.NewRow
            ' The sort column is stored by display index, not by name; -1 marks that there is no
            ' sort column.
            If Not IsNothing(Me.SortColumn) Then
                row(0) = Me.SortColumn.DisplayIndex
            Else
                row(0) = -1
            End If
            row(1) = Me.expLV.SortOrder
            row(2) = Me.expLV.Grouped

            dt.Rows.Add(row)

            Return returnData

        End Function

        ''' <summary>
        ''' Writes the same information as the DataSet overload as values on the given key, which
        ''' the caller must open writable and close.
        ''' </summary>
        Public Overridable Sub SaveState(ByVal regKey As Microsoft.Win32.RegistryKey)

            Dim itemPath As String
            If Not IsNothing(Me.SelectedComboItem) Then
                itemPath = Me.SelectedComboItem.CShItem.Path
            Else
                itemPath = String.Empty
            End If
            regKey.SetValue("Path", itemPath)
            regKey.SetValue("View", Me.expLV.ViewStyle)

            ' CreateSubKey opens the subkey or creates it, and it is closed here because this
            ' method opened it.
            Dim colSubKey As RegistryKey = regKey.CreateSubKey("ExpLVCol")
            If Me.expLV.Columns.Count > 0 Then
                Dim column As ExpListColumn
                For Each column In Me.expLV.Columns
                    ' One multi-string value per column, named after the column: display index,
                    ' type as an integer and width, in that order, which is the order the registry
                    ' LoadState reads them in.
                    colSubKey.SetValue(column.Name, _
                        New String() {column.DisplayIndex, CInt(column.ColumnType), column.Width})
                Next
            End If
            colSubKey.Close()

            ' Width and height are written as integers; LoadState falls back to 250 for each if
            ' they are missing.
            regKey.SetValue("Width", Me.Width)
            regKey.SetValue("Height", Me.Height)
            If Not IsNothing(Me.SortColumn) Then
                regKey.SetValue("SortColumn", Me.SortColumn.DisplayIndex)
            Else
                regKey.SetValue("SortColumn", -1)
            End If
            regKey.SetValue("SortOrder", Me.expLV.SortOrder)
            regKey.SetValue("Grouped", Me.expLV.Grouped)

        End Sub

        ''' <summary>
        ''' Any failure while reading or loading is wrapped in an ApplicationException; errors
        ''' inside the DataSet load are mostly caught there, since that overload is called without
        ''' throwOnError.
        ''' </summary>
        Public Overridable Function LoadState(ByVal xmlFile As String) As System.Drawing.Size

            Try
                Dim loadSet As New Data.DataSet
                loadSet.ReadXml(xmlFile)
                Return Me.LoadState(loadSet)
            Catch ex As Exception
                Throw New ApplicationException("Bad file format", ex)
            End Try

        End Function

        ''' <summary>
        ''' Uses throwOnError False, so a bad DataSet resets the combo and returns 100 by 100
        ''' instead of throwing.
        ''' </summary>
        Public Overridable Function LoadState(ByVal savedState As System.Data.DataSet) As System.Drawing.Size

            Return Me.LoadState(savedState, False)

        End Function

        ''' <summary>
        ''' Applies view, columns, combo path, sort and grouping in that order and returns the saved
        ''' size. The combo is rebuilt before the path is selected, and the sort comes after the
        ''' columns are made visible so the display index lookup sees the restored layout. A Nothing
        ''' DataSet skips everything and returns an empty 0 by 0 Size.
        ''' </summary>
        Public Overridable Function LoadState(ByVal savedState As System.Data.DataSet, ByVal throwOnError As Boolean) As System.Drawing.Size

            If Not IsNothing(savedState) Then
                Try
                    Dim i As Integer
                    Dim table As System.Data.DataTable
                    Dim column As ExpListColumn
                    Dim displayIndex As Integer
                    Dim myHash As Hashtable

                    ' Only the first row of ExpLV is read; an unknown name leaves the current view
                    ' unchanged.
                    Select Case savedState.Tables("ExpLV").Rows(0).Item(0).ToString()

                        Case "Details"
                            Me.expLV.ViewStyle = ExpListView.Details
                        Case "LargeIcon"
                            Me.expLV.ViewStyle = ExpListView.LargeIcon
                        Case "List"
                            Me.expLV.ViewStyle = ExpListView.List
                        Case "SmallIcon"
                            Me.expLV.ViewStyle = ExpListView.SmallIcon
                        Case "Thumbnail"
                            Me.expLV.ViewStyle = ExpListView.Thumbnail
                        Case "Tile"
                            Me.expLV.ViewStyle = ExpListView.Tile

                    End Select

                    ' Each saved column is first hidden, and only those with a display index of 0
                    ' or more get their type and width back and are queued, keyed by display
                    ' index, to be shown again.
                    table = savedState.Tables("ExpLVCol")
                    myHash = New Hashtable
                    For i = 0 To table.Rows.Count - 1
                        ' Row i is matched to menu item i, which holds only as long as the menu
                        ' still lists columns in the order SaveState wrote them.
                        column = CType(Me.expLV.ColumnHeaderMenu.Items(i).Tag, ExpListColumn)
                        column.Visible = False
                        displayIndex = CInt(table.Rows(i).Item(1))
                        If displayIndex > -1 Then
                            column.ColumnType = CType(CInt(table.Rows(i).Item(2)), ExpListColumnType)
                            column.Width = CInt(table.Rows(i).Item(3))
                            myHash.Add(displayIndex, column)
                        End If
                    Next
                    ' The queued columns are shown by looking up keys 0, 1, 2 and so on, so they
                    ' become visible in ascending display order; saved indexes 0, 1 and 2, for
                    ' example, are shown in that order.
                    For i = 0 To myHash.Count - 1
                        CType(myHash(i), ExpListColumn).Visible = True
                    Next

                    ' With an empty combo the build starts at the desktop; otherwise it reuses the
                    ' current root item at index 0.
                    If Me.expCB.Items.Count = 0 Then
                        Me.expCB.BuildCombo(CShItem.GetDeskTop)
                    Else
                        Me.expCB.BuildCombo(Me.expCB.Items.Item(0).CShItem)
                    End If

                    ' Takes the last row of ExpCB, so if the table holds several paths the most
                    ' recent one wins.
                    Dim lastPath As String = CStr(savedState.Tables("ExpCB").Rows(savedState.Tables("ExpCB").Rows.Count - 1).Item(0))
                    If lastPath <> String.Empty Then
                        If Not Me.expCB.SelectFolder(lastPath) Then
                            ' A path that can no longer be selected throws here, which lands in
                            ' the Catch below and, without throwOnError, resets the combo.
                            Throw New ApplicationException(Localized.CantSelectFolder & lastPath)
                        End If
                    Else
                        If Not Me.expCB.SelectFolder(Me.expCB.Items.Item(0).CShItem) Then
                            Throw New ApplicationException(Localized.CantSelectFolder & lastPath)
                        End If
                    End If

                    ' Compared in lower case against "descending"; any other value falls back to
                    ' ascending.
                    Dim sortOrderStr As String = savedState.Tables("Sort").Rows(0).Item(1).ToString.ToLower
                    Dim sortDirection As System.Windows.Forms.SortOrder
                    If sortOrderStr = "descending" Then
                        sortDirection = System.Windows.Forms.SortOrder.Descending
                    Else
                        sortDirection = System.Windows.Forms.SortOrder.Ascending
                    End If
                    ' The saved value is the display index of the sort column. A value of -1 means no
                    ' sort column, and then grouping is not restored either.
                    i = CInt(savedState.Tables("Sort").Rows(0).Item(0))
                    If i > -1 Then
                        ' The display index is turned back into a column by columnByDisplayIndex,
                        ' which returns Nothing if no visible column has that index.
                        Me.expLV.SortByColumn(columnByDisplayIndex(i), sortDirection)
                        If CBool(savedState.Tables("Sort").Rows(0).Item(2)) Then
                            Me.expLV.Grouped = True
                        End If
                    End If

                    ' The FormSize values are read by column name and converted with CInt.
                    Return New System.Drawing.Size(CInt(savedState.Tables("FormSize").Rows(0).Item("Width")), _
                        CInt(savedState.Tables("FormSize").Rows(0).Item("Height")))
                Catch ex As Exception
                    ' With throwOnError the original exception is rethrown to the caller;
                    ' otherwise the combo is reset and a fixed fallback size is returned.
                    If throwOnError Then
                        Throw ex
                    Else
                        'Reset the ExpCombo's default Start / Root Directories
                        Dim diFoo As ExpTree.StartDir = Me.expCB.StartUpDirectory
                        ' Assigns the combo's RootDirectory its own current value, which runs the
                        ' combo's setter again.
                        Me.expCB.RootDirectory() = Me.expCB.RootDirectory
                        Me.expCB.StartUpDirectory = diFoo
                        ' 100 by 100 is the fallback size the caller receives whenever loading
                        ' fails without throwOnError.
                        Return New System.Drawing.Size(100, 100)
                    End If
                End Try
            End If

        End Function

        Public Overridable Function LoadState(ByVal savedState As Microsoft.Win32.RegistryKey) As System.Drawing.Size

            Return Me.LoadState(savedState, False)

        End Function

        ''' <summary>
        ''' Same steps as the DataSet overload, but each GetValue supplies a default, so missing
        ''' values do not end the load: view Details, sort column 0, ascending, ungrouped, size 250
        ''' by 250.
        ''' </summary>
        Public Overridable Function LoadState(ByVal savedState As Microsoft.Win32.RegistryKey, ByVal throwOnError As Boolean) As System.Drawing.Size

            If Not IsNothing(savedState) Then
                Try
                    Dim i As Integer
                    Dim subKey As Microsoft.Win32.RegistryKey
                    Dim column As ExpListColumn
                    Dim displayIndex As Integer
                    Dim myHash As Hashtable

                    Select Case savedState.GetValue("View", "Details").ToString()
                        Case "Details"
                            Me.expLV.ViewStyle = ExpListView.Details
                        Case "LargeIcon"
                            Me.expLV.ViewStyle = ExpListView.LargeIcon
                        Case "List"
                            Me.expLV.ViewStyle = ExpListView.List
                        Case "SmallIcon"
                            Me.expLV.ViewStyle = ExpListView.SmallIcon
                        Case "Thumbnail"
                            Me.expLV.ViewStyle = ExpListView.Thumbnail
                        Case "Tile"
                            Me.expLV.ViewStyle = ExpListView.Tile
                    End Select

                    ' Unlike the DataSet version, columns are matched by name, so the order of the
                    ' stored values does not matter.
                    subKey = savedState.OpenSubKey("ExpLVCol")
                    myHash = New Hashtable
                    For i = 0 To Me.expLV.ColumnHeaderMenu.Items.Count - 1
                        column = CType(Me.expLV.ColumnHeaderMenu.Items(i).Tag, ExpListColumn)
                        Dim props() As String = subKey.GetValue(column.Name)
                        ' A column with no stored value is neither hidden nor changed and keeps
                        ' its current state.
                        If Not IsNothing(props) AndAlso props.Length >= 1 Then
                            column.Visible = False
                            displayIndex = CInt(props(0))
                            If displayIndex > -1 Then
                                column.ColumnType = CType(CInt(props(1)), ExpListColumnType)
                                column.Width = CInt(props(2))
                                myHash.Add(displayIndex, column)
                            End If
                        End If
                    Next
                    ' The subkey opened above is closed here, before the queued columns are made
                    ' visible.
                    subKey.Close()
                    For i = 0 To myHash.Count - 1
                        CType(myHash.Item(i), ExpListColumn).Visible = True
                    Next

                    If Me.expCB.Items.Count = 0 Then
                        Me.expCB.BuildCombo(CShItem.GetDeskTop)
                    Else
                        Me.expCB.BuildCombo(Me.expCB.Items.Item(0).CShItem)
                    End If

                    Dim lastPath As String = CStr(savedState.GetValue("Path", String.Empty))
                    ' An empty or missing path leaves the combo at the selection BuildCombo gave
                    ' it, and a failed SelectFolder is ignored here rather than thrown.
                    If lastPath <> String.Empty Then
                        Me.expCB.SelectFolder(lastPath)
                    End If

                    ' The default is an enum value, so a missing entry also ends up ascending
                    ' after the lower-case comparison.
                    Dim sortOrderStr As String = savedState.GetValue("SortOrder", Windows.Forms.SortOrder.Ascending).ToString.ToLower
                    Dim sortDirection As System.Windows.Forms.SortOrder
                    If sortOrderStr = "descending" Then
                        sortDirection = System.Windows.Forms.SortOrder.Descending
                    Else
                        sortDirection = System.Windows.Forms.SortOrder.Ascending
                    End If
                    ' A missing SortColumn defaults to 0, so the list is then sorted by the column
                    ' at display index 0.
                    i = CInt(savedState.GetValue("SortColumn", 0))
                    If i > -1 Then
                        Me.expLV.SortByColumn(columnByDisplayIndex(i), sortDirection)
                        If CBool(savedState.GetValue("Grouped", False)) Then
                            Me.expLV.Grouped = True
                        End If
                    End If

                    ' Width and height each default to 250 when absent.
                    Return New System.Drawing.Size(CInt(savedState.GetValue("Width", 250)), _
                        CInt(savedState.GetValue("Height", 250)))
                Catch ex As Exception
                    If throwOnError Then
                        Throw ex
                    Else
                        'Reset the ExpCombo's default Start / Root Directories
                        Dim diFoo As ExpTree.StartDir = Me.expCB.StartUpDirectory
                        Me.expCB.RootDirectory() = Me.expCB.RootDirectory
                        Me.expCB.StartUpDirectory = diFoo
                        Return New System.Drawing.Size(100, 100)
                    End If
                End Try
            End If

        End Function

        ''' <summary>
        ''' The SelectFolder overloads pass straight to the combo; a successful selection fires its
        ''' SelectedIndexChanged and is recorded in the back history.
        ''' </summary>
        Public Function SelectFolder(ByVal startDir As Landador.Controlli.ExpTree.StartDir) As Boolean

            Return Me.expCB.SelectFolder(startDir)

        End Function

        Public Function SelectFolder(ByVal item As CShItem) As Boolean

            Return Me.expCB.SelectFolder(item)

        End Function

        Public Function SelectFolder(ByVal path As String) As Boolean

            Return Me.expCB.SelectFolder(path)

        End Function

        ''' <summary>
        ''' Builds with sorting turned on through the two-argument overload.
        ''' </summary>
        Public Overridable Function BuildCombo(ByVal rootItem As CShItem) As Boolean

            Me.BuildCombo(rootItem, True)

        End Function

        ''' <summary>
        ''' After the combo is rebuilt, both history stacks are replaced and the buttons refreshed,
        ''' because old entries may no longer be in the new item list.
        ''' </summary>
        Public Overridable Function BuildCombo(ByVal rootItem As Landador.Controlli.CShItem, ByVal sort As Boolean) As Boolean

            Me.expCB.BuildCombo(rootItem, sort)
            filterPath = New ArrayList
            filterBackup = New ArrayList
            buildNavComboStates()

        End Function

        ''' <summary>
        ''' Selects the parent of the current combo item by index; this goes through the normal
        ''' navigation handler, so going up is recorded in the back history and clears the forward
        ''' history.
        ''' </summary>
        Public Overridable Sub UpOne()

            Dim currentItem As ExpComboItem = Me.expCB.SelectedItem.Parent
            Me.expCB.SelectedIndex = Me.expCB.Items.IndexOf(currentItem)

        End Sub

        ''' <summary>
        ''' Pops the last entry of filterBackup and selects it. If the combo no longer holds that
        ''' item, the whole forward history is dropped instead.
        ''' </summary>
        Public Overridable Sub Foward()

            If filterBackup.Count > 0 Then
                Dim targetItem As ExpComboItem = CType(filterBackup.Item(filterBackup.Count - 1), ExpComboItem)
                ' Raised before the selection changes so the navigation handler neither pushes the
                ' item nor clears filterBackup; this method updates both stacks itself.
                filterPageState = True
                If Me.expCB.Items.Contains(targetItem) Then
                    Me.expCB.SelectedItem = targetItem
                    filterBackup.RemoveAt(filterBackup.Count - 1)
                    filterPath.Add(targetItem)
                Else
                    filterBackup.Clear()
                End If
                buildNavComboStates()
                filterPageState = False
            End If

        End Sub

        ''' <summary>
        ''' Needs a current selection and at least two history entries, so that a previous folder
        ''' exists in filterPath.
        ''' </summary>
        Public Overridable Sub Back()

            If Me.expCB.SelectedIndex >= 0 AndAlso filterPath.Count > 1 Then
                ' The current folder at the end of filterPath is what Foward will return to, so it
                ' moves onto filterBackup.
                Dim currentItem As ExpComboItem = CType(filterPath.Item(filterPath.Count - 1), ExpComboItem)
                Dim targetItem As ExpComboItem = CType(filterPath.Item(filterPath.Count - 2), ExpComboItem)
                filterPageState = True
                If Me.expCB.Items.Contains(targetItem) Then
                    Me.expCB.SelectedItem = targetItem
                    filterPath.RemoveAt(filterPath.Count - 1)
                    filterBackup.Add(currentItem)
                Else
                    filterPath.Clear()
                End If
                buildNavComboStates()
                filterPageState = False
            End If

        End Sub

        ''' <summary>
        ''' Back needs two entries, the current folder plus one before it, while Forward needs only
        ''' one entry.
        ''' </summary>
        Private Sub buildNavComboStates()

            If filterBackup.Count < 1 Then
                Me.btnFoward.Enabled = False
            Else
                Me.btnFoward.Enabled = True
            End If

            If filterPath.Count < 2 Then
                Me.btnBack.Enabled = False
            Else
                Me.btnBack.Enabled = True
            End If

        End Sub

        ''' <summary>
        ''' Linear scan over the list's columns, returning the first with that display index, or
        ''' Nothing when none matches.
        ''' </summary>
        Private Function columnByDisplayIndex(ByVal displayIndex As Integer) As ExpListColumn

            For Each column As ExpListColumn In Me.expLV.Columns
                If column.DisplayIndex = displayIndex Then Return column
            Next
            Return Nothing

        End Function

        ''' <summary>
        ''' The button handlers call the public navigation methods and then play the click sound
        ''' from Sounds.
        ''' </summary>
        Private Sub btnBack_Click(ByVal sender As Object, ByVal ea As EventArgs) Handles btnBack.Click

            Me.Back()
            Sounds.Click()

        End Sub

        Private Sub btnFoward_Click(ByVal sender As Object, ByVal ea As EventArgs) Handles btnFoward.Click

            Me.Foward()
            Sounds.Click()

        End Sub

        Private Sub btnUpOne_Click(ByVal sender As Object, ByVal ea As EventArgs) Handles btnUpOne.Click

            Me.UpOne()
            Sounds.Click()

        End Sub

        ''' <summary>
        ''' Reloads the list's contents through the list itself; the combo and the history are not
        ''' changed.
        ''' </summary>
        Public Overridable Sub RefreshBrowser()
            Me.expLV.RefreshList()
        End Sub

        ''' <summary>
        ''' The On methods raise the events with this control as sender; a derived class that
        ''' overrides one without calling the base stops that event.
        ''' </summary>
        Protected Overridable Sub OnFileActivate(ByVal e As Landador.Controlli.ExpList.ExpListItemEventArgs)
            RaiseEvent FileActivate(Me, e)
        End Sub

        Protected Overridable Sub OnFolderActivate(ByVal e As Landador.Controlli.ExpList.ExpListItemEventArgs)
            RaiseEvent FolderActivate(Me, e)
        End Sub

        Protected Overridable Sub OnBeforeSort(ByVal e As ExpList.ExpListSortEventArgs)
            RaiseEvent BeforeSort(Me, e)
        End Sub

        Protected Overridable Sub OnAfterSort(ByVal e As ExpList.ExpListSortEventArgs)
            RaiseEvent AfterSort(Me, e)
        End Sub

        Protected Overridable Sub OnSelectedFolderChanged(ByVal e As EventArgs)
            RaiseEvent SelectedFolderChanged(Me, e)
        End Sub

        Protected Overridable Sub OnSelectedListIndexChanged(ByVal e As EventArgs)
            RaiseEvent SelectedListIndexChanged(Me, e)
        End Sub

        Protected Overridable Sub OnGroup(ByVal e As ExpList.ExpListGroupEventArgs)
            RaiseEvent Group(Me, e)
        End Sub

        ''' <summary>
        ''' Also callable from the rest of the assembly, so other types in it can raise ItemsAdded
        ''' on the browser.
        ''' </summary>
        Protected Friend Overridable Sub OnItemsAdded(ByVal e As ExpList.ExpListItemsAddedEventArgs)
            RaiseEvent ItemsAdded(Me, e)
        End Sub

        Protected Overridable Sub OnNewFolder(ByVal e As ExpList.ExpListItemEventArgs)
            RaiseEvent NewFolder(Me, e)
        End Sub

    End Class
#End Region

End Namespace
