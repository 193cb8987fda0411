Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes
Imports System.Text

Namespace Win32
''' <summary>
''' The IDropTarget interface is one of the required COM interfaces to
''' implement in order to support direct (drag and drop) manipulation. The
''' methods of this interface enable the application to accept data dragged into
''' it (via the mouse) by the user (from a drag source).
''' </summary>
''' <remarks>
''' The methods are invoked by OLE through the object that the user is dragging the
''' data, for example a listview which contains the data source or if the
''' data being dragged doesn't actually reside in the app the OLE object
''' is acting on the behalf of the original source of the information being
''' dragged. So if the user drags an Excel cell and drops it onto Word, OLE
''' is acting behalf of Excel, which owns the data being dragged. The methods of
''' the target tell if the target can accept anything OLE is dragging, or to
''' screen what OLE is offering the target, and if so the effect that the drop
''' should have on the target.
''' </remarks>
<ComImport(), InterfaceType(ComInterfaceType.InterfaceIsIUnknown),
    Guid("00000122-0000-0000-C000-000000000046")>
Public Interface IDropTarget
    ''' <summary>
    ''' The DragEnter method is called by OLE whenever the user moves the
    ''' mouse into the window's extent while dragging data. The data object
    ''' that is being dragged is passed to the target in the pDataObj
    ''' argument so that the window can examine the object to determine
    ''' whether it wishes to accept it in a drop operation. The window
    ''' also must inform the caller whether it accepts the data by modifying
    ''' the content of the pdwEffect parameter. Although this parameter points
    ''' to a DWORD, the value it contains is actually one of the values from
    ''' the DROPEFFECT enumeration. The window can deny the drop operation by
    ''' setting pdwEffect to DROPEFFECT_NONE. In that case, OLE
    ''' continues to call DragOver on the window as the user moves the mouse
    ''' and to call DragLeave when the mouse leaves the window.
    ''' </summary>
    ''' <param name="pDataObj">
    ''' a pointer to the source object that is offering
    ''' the data.
    ''' </param>
    ''' <param name="grfKeyState">
    ''' flags that indicate the state of the shift keys.
    ''' The value of grfKeyState is one or more of the Shift
    ''' Constant/Bitmask Values. (See (MK_CONTROL, MK_LBUTTON, MK_RBUTTON,
    ''' MK_MBUTTON, MK_ALT, MK_SHIFT).)
    ''' </param>
    ''' <param name="pt">the point where the pointer is located.</param>
    ''' <param name="pdwEffect">
    ''' a pointer to the drop effect.
    ''' </param>
    ''' <returns>This method returns S_OK on success.</returns>
    ''' <remarks>
    ''' Drop source: This aspect of the window is generally done only when
    ''' the drop occurs rather than when it first enters, so that the user
    ''' can take the data back. Remember, that if data is being dragged
    ''' between windows and the user changes his mind, he just cancels the
    ''' drag and nothing happens so there is nothing to undo. The target
    ''' argument specified in DoDragDrop is simply passed to this method.
    ''' The caller uses the pdwEffect parameter to indicate which drop
    ''' effect it wants the target window to apply to the data being dragged
    ''' over the window. The target window should include its capabilities
    ''' in the DROPEFFECT specified by the caller and set the DROPEFFECT
    ''' that is actually used in the drop operation in *pdwEffect.
    ''' Drop target: If the user attempts to drag an object over a
    ''' window of another process, the system will call this function
    ''' if there is a drop target object. When you want to initiate drag-and-drop
    ''' from any place except for a list control, SHDoDragDrop is a better function to
    ''' use because it handles many scenarios that are very hard to handle
    ''' correctly with DoDragDrop. For identical-source, identical-target
    ''' drag-and-drop within the same control, SHDoDragDrop and DoDragDrop
    ''' will behave exactly the same, except that SHDoDragDrop creates its
    ''' own data object.
    ''' </remarks>
    <PreserveSig>
    Function DragEnter(
    ByVal pDataObj As IntPtr,
 ByVal grfKeyState As Integer,
 ByVal pt As POINT32,
 ByRef pdwEffect As Integer) As Integer

    ''' <summary>
    ''' The DragOver method provides functionality identical to
    ''' DragEnter, including the possible values returned in *pdwEffect
    ''' and their meanings. The primary difference is that pDataObj is NULL,
    ''' since OLE is not calling the window again with a new
    ''' data object, but only to update the current mouse position and
    ''' state relative to the window.
    ''' </summary>
    ''' <param name="grfKeyState">
    ''' flags that indicate the state of the shift keys.
    ''' The value of grfKeyState is one or more of the Shift Constant/Bitmask Values.
    ''' </param>
    ''' <param name="pt">the point where the pointer is located.</param>
    ''' <param name="pdwEffect">
    ''' a pointer to the drop effect.
    ''' The caller uses the pdwEffect parameter to indicate which drop effect
    ''' it wants the target window to apply to the data being dragged
    ''' over the window. The target window should include its capabilities
    ''' in the DROPEFFECT specified by the caller and set the DROPEFFECT
    ''' that is actually used in the drop operation in *pdwEffect.
    ''' </param>
    ''' <returns>This method returns S_OK on success.</returns>
    <PreserveSig>
    Function DragOver(
 ByVal grfKeyState As Integer,
 ByVal pt As POINT32,
 ByRef pdwEffect As Integer) As Integer
    ''' <summary>
    ''' The DragLeave method is called when the mouse leaves the
    ''' window extent without data having been dropped, or when
    ''' something happens that cancels the drag operation (such as
    ''' the user pressing the ESC key). This allows the window
    ''' to undo any target feedback mechanisms it has implemented during
    ''' the drag process.
    ''' </summary>
    ''' <returns>This method returns S_OK on success.</returns>
    ''' <remarks> If you use SHDoDragDrop, you do not have to
    ''' implement and register a drop target. The system will automatically
    ''' register a resident drop target for the duration of the drag operation.
    ''' Furthermore, you do not need to worry about managing references to the
    ''' data object because SHDoDragDrop always passes the same data object for
    ''' every drop target. You must hold your own reference on the data object
    ''' in case any of your drop targets (resident or otherwise) call
    ''' AddRef/Release on the object after your drag source terminates the call
    ''' to SHDoDragDrop. If you retrieve a drop description from a data object
    ''' in your drop target, be sure to call DragLeave on the data object's
    ''' IDropTargetHelper interface if you want the drop description's text
    ''' to be expanded.
    ''' </remarks>
    <PreserveSig>
    Function DragLeave() As Integer
    ''' <summary>
    ''' The Drop method is called when the user releases the left mouse
    ''' button while the window is still a valid drop target. In response,
    ''' this method should use pDataObj to retrieve the data and carry out
    ''' whatever drop operation is appropriate. The final DROPEFFECT is
    ''' returned as values of the DROPEFFECT enumeration.  The method needs
    ''' to set the value DROPEFFECT_NONE to *pdwEffect, if the target object
    ''' didn't process the drop. Alternatively, this method can set
    ''' the value DROPEFFECT_COPY or DROPEFFECT_MOVE to *pdwEffect,
    ''' which tells the source to copy or move the data to the target,
    ''' respectively. The source sets the *pdwEffect that it passes to
    ''' the Drop method based on the allowed effects (dwEffect
    ''' parameter of the DoDragDrop function) and the key state.
    ''' </summary>
    ''' <param name="pDataObj">a pointer to the data to be dropped.</param>
    ''' <param name="grfKeyState">
    ''' flags that indicate the state of the shift keys.
    ''' The value of grfKeyState is one or more of the Shift Constant/Bitmask Values.
    ''' </param>
    ''' <param name="pt">the point where the pointer is located.</param>
    ''' <param name="pdwEffect">
    ''' a pointer to the drop effect.
    ''' The caller uses the pdwEffect parameter to indicate
    ''' which drop effect it wants the target window to apply to the data
    ''' being dragged over the window. The target window should include
    ''' its capabilities in the DROPEFFECT specified by the caller and set
    ''' the DROPEFFECT that is actually used in the drop operation in *pdwEffect.
    ''' If you are using ActiveDocuments, you should manipulate the data generated by
    ''' the drag by looking at the DROPEFFECT_MOVE bit. Then the source needs
    ''' to delete it. In contrast, in your drop target's IDropTarget::Drop method,
    ''' you should use the predefined clipboard formats because they are
    ''' handled transparently by ActiveDocuments. ActiveDocuments work properly
    ''' without any special handling with regard to the move case because the
    ''' predefined clipboard formats assume the move/remove responsibility of
    ''' the source and clipboard-provider of the data.
    ''' </param>
    ''' <returns>This method returns S_OK on success.</returns>
    <PreserveSig>
    Function DragDrop(
    ByVal pDataObj As IntPtr,
 ByVal grfKeyState As Integer,
 ByVal pt As POINT32,
 ByRef pdwEffect As Integer) As Integer
End Interface

''' <summary>
''' This declaration is matched to the native interface by its GUID and by the order of its members.
''' The methods must stay in slot order: GetData, GetDataHere, QueryGetData, GetCanonicalFormatEtc,
''' SetData, EnumFormatEtc, DAdvise, DUnadvise, EnumDAdvise. Moving one makes calls land on the
''' wrong method. Because every method has PreserveSig, results come back as HRESULT integers and
''' must be checked by the caller; failures do not raise exceptions. Inside this namespace, the name
''' IDataObject resolves to this interface rather than to the imported ComTypes one, so code that
''' wants the framework type must qualify it.
''' </summary>
<ComImport(), InterfaceType(ComInterfaceType.InterfaceIsIUnknown),
    Guid("0000010e-0000-0000-C000-000000000046")>
Public Interface IDataObject
    ''' <summary>
    ''' Retrieves data described by a specific FormatETC structure and
    ''' transfers it via a STGMEDIUM structure during a full data transfer.
    ''' </summary>
    ''' <param name="pformatetcIn">
    ''' Pointer to a FormatETC structure that defines
    ''' the format, medium, and target device to use when passing the data.
    ''' </param>
    ''' <param name="pmedium">
    ''' Pointer to the STGMEDIUM structure that indicates
    ''' the storage medium containing the returned data through its
    ''' tymed member, and the responsibility for releasing the medium
    ''' through the value of its pUnkForRelease member.
    ''' </param>
    ''' <returns>S_OK The data object returned the data successfully.</returns>
    <PreserveSig()>
    Function GetData(ByRef pformatetcIn As FORMATETC, ByRef pmedium As STGMEDIUM) As Integer
    ''' <summary>
    ''' Retrieves data into an existing and caller-allocated storage medium
    ''' structure based on the data described by a specific FormatETC structure
    ''' and transfer it via a STGMEDIUM structure.
    ''' </summary>
    ''' <param name="pformatetcIn">
    ''' Pointer to the FormatETC structure that defines
    ''' the format, medium, and target device to use when passing the data.
    ''' </param>
    ''' <param name="pmedium">
    ''' Pointer to the STGMEDIUM structure that indicates
    ''' the storage medium that contains the data and that is used
    ''' to transfer the data. This storage medium also receives the
    ''' storage medium in which the data is successfully transferred.
    ''' </param>
    ''' <returns>S_OK if GetDataHere succeeds.</returns>
    ''' <remarks>
    ''' If the target device is NULL, the called object assumes that the requester
    ''' has no preference. If there is a target device, the called object allocates
    ''' space and renders the storage object for this device. When possible, the
    ''' called object allocates space for the storage object and renders it. This
    ''' is important for handling persistent storage objects because the called
    ''' object knows the correct size of the storage object. In this case, the
    ''' caller should release the storage object. If the called object does not know
    ''' how much space to reserve, the caller should allocate space and then call
    ''' GetDataHere to fill the storage object.
    ''' </remarks>
    <PreserveSig()>
    Function GetDataHere(ByRef pformatetcIn As FORMATETC, ByRef pmedium As STGMEDIUM) As Integer
    ''' <summary>
    ''' Determines whether the data object is capable of rendering the data described
    ''' in the FormatETC structure. Objects attempting a paste or drop operation
    ''' can call this method before calling IDataObject::GetData to get an idea of
    ''' whether the operation is possible.
    ''' </summary>
    ''' <param name="pformatetc">Pointer to a FormatETC structure defining
    ''' the format, medium, and target device to use for the query.</param>
    ''' <returns>S_OK if a subsequent call to IDataObject::GetData using the pFormatetc would
    ''' succeed.</returns>
    ''' <remarks>
    ''' If you have a non-OLE drag source that you need to support and you
    ''' want to make sure you don't get any memory leaks, you can have a wrapper
    ''' IDataObject that avoids these by never calling IDataObject::GetData on
    ''' certain data formats. Because the drag source is non-OLE and is
    ''' dragging to your app and not to another OLE app, you don't need to support
    ''' formats for another app to consume on a drop, like BITMAP, METAFILEPICT, etc.
    ''' You only care about the data formats your app supports for its own
    ''' consumption when it receives a drop.
    ''' </remarks>
    <PreserveSig()>
    Function QueryGetData(ByRef pformatetc As FORMATETC) As Integer
    ''' <summary>
    ''' Provides a potentially different but logically equivalent FormatETC structure
    ''' to the caller. For example, if the caller passes in DVASPECT_CONTENT, the
    ''' called object may realize that DVASPECT_THUMBNAIL is just as good and
    ''' return the latter.
    ''' </summary>
    ''' <param name="pformatetc">Pointer to a FormatETC structure defining the caller's
    ''' desired rendering.</param>
    ''' <param name="pformatetcout">Pointer to a FormatETC structure defining the format,
    ''' medium and target device the object will actually use if subsequently
    ''' called by the client. This parameter may be set to NULL if the return value
    ''' is DATA_S_SAMEFORMATETC.</param>
    ''' <returns>If this method succeeds, it returns S_OK. If Pformatetcout is equal to
    ''' Pformatetcin, this method returns DATA_S_SAMEFORMATETC.</returns>
    <PreserveSig()>
    Function GetCanonicalFormatEtc(
         ByRef pformatetc As FORMATETC,
        ByRef pformatetcout As FORMATETC) As Integer
    ''' <summary>
    ''' Takes a FormatETC and STGMEDIUM structure as arguments, and stores the data in
    ''' the StgMedium to the data object. The storage medium indicated in the
    ''' structure will be released when the data object is destroyed.
    ''' </summary>
    ''' <param name="pformatetcIn">Pointer to the FormatETC structure that defines
    ''' the format, medium, and target device to use when interpreting the data.</param>
    ''' <param name="pmedium">Pointer to the STGMEDIUM structure that defines the storage
    ''' medium in which the data is being passed.</param>
    ''' <param name="frelease">FALSE to specify that the data object will not free the
    ''' storage medium; TRUE otherwise. In this case, AddRef must be called to keep
    ''' the storage medium alive while the object exists.</param>
    ''' <returns>S_OK if SetData succeeds.</returns>
    <PreserveSig()>
    Function SetData(ByRef pformatetcIn As FORMATETC, ByRef pmedium As STGMEDIUM, ByVal frelease As Boolean) As Integer
    ''' <summary>
    ''' Creates an object for enumerating the FormatETC structures for a data
    ''' object. These structures are used in calls to IDataObject::GetData or
    ''' IDataObject::SetData.
    ''' </summary>
    ''' <param name="dwDirection">IDataObject::EnumFormatEtc retrieves an IEnumFORMATETC
    ''' enumerator object that contains an array of FormatETC structures.
    ''' (See enumeration DATADIR.)</param>
    ''' <param name="ppenumFormatEtc">Address of output variable that receives the
    ''' IEnumFORMATETC interface pointer, which enumerates the FormatETC structures.</param>
    ''' <returns>This method returns S_OK on success. </returns>
    <PreserveSig()>
    Function EnumFormatEtc(ByVal dwDirection As Integer, ByRef ppenumFormatEtc As IEnumFORMATETC) As Integer
    ''' <summary>
    ''' Creates a connection between a data object and an advise sink for the
    ''' purpose of being notified about changes to the data object.
    ''' </summary>
    ''' <param name="pformatetc">Pointer to a FormatETC structure defining the
    ''' format, medium, and target device to use for the advise.</param>
    ''' <param name="advf">Specifies a group of flags for controlling the
    ''' advisory notifications. These flags are defined by the ADVF enumeration.</param>
    ''' <param name="pAdvSink">Pointer to the IAdviseSink interface on the
    ''' advise sink that will receive the advisory notification.</param>
    ''' <param name="pdwConnection">Points to a DWORD token that identifies this
    ''' connection. The caller can pass this token to IDataObject::DUnadvise to
    ''' delete the advisory connection.</param>
    ''' <returns>This method returns S_OK on success. </returns>
    <PreserveSig()>
    Function DAdvise(ByRef pformatetc As FORMATETC, ByVal advf As ADVF, ByVal pAdvSink As IAdviseSink, ByRef pdwConnection As Integer) As Integer
    ''' <summary>
    ''' Destroys a notification that was previously established.
    ''' </summary>
    ''' <param name="dwConnection">Connection key previously returned from
    ''' IDataObject::DAdvise.</param>
    ''' <returns>This method returns S_OK on success. </returns>
    <PreserveSig()>
    Function DUnadvise(ByVal dwConnection As Integer) As Integer
    ''' <summary>
    ''' Creates and returns a pointer to an IEnumSTATDATA interface for enumerating
    ''' the advisory connections registered through the data object's IDataObject::DAdvise
    ''' method.
    ''' </summary>
    ''' <param name="ppenumAdvise">Address of output variable that receives
    ''' the IEnumSTATDATA interface pointer used to access the advisory
    ''' connections. The returned enumerator's Next method enumerates through
    ''' the STATDATA structures corresponding to each connection.
    ''' If no connections exist, the value pointed to by ppEnumAdvise is set to
    ''' NULL and the return value is OLE_E_ADVISENOTSUPPORTED.</param>
    ''' <returns>This method returns S_OK on success.
    '''     OLE_E_ADVISENOTSUPPORTED if there are no advisory connections.
    ''' </returns>
    <PreserveSig()>
    Function EnumDAdvise(<MarshalAs(UnmanagedType.Interface)> ByRef ppenumAdvise As Object) As Integer
End Interface

''' <summary>
''' Enables or manages context menu extensions (handlers). See Extending Shortcut Menus
''' for a description of the relationship between IContextMenu and the shell's
''' shortcut menus.
''' </summary>
''' <remarks>
''' When the shortcut menu is about to be displayed, the shell/application:
''' * Gets the IContextMenu interface of the selected item's handler by querying
''' the handler's IShellFolder interface for the
''' interface and calling its GetUIObjectOf method.
''' * Calls the QueryContextMenu method of IContextMenu interface to allow the handler
''' to add its menu items. For efficiency, you can carry out the first three of these
''' steps in your IContextMenu::QueryContextMenu implementation.
''' * Displays the shortcut menu by calling the Windows function TrackPopupMenu.
''' </remarks>
<ComImport(), Guid("000214e4-0000-0000-c000-000000000046"),
    InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
Public Interface IContextMenu
    ''' <summary>
    ''' Adds commands to a shortcut menu.
    ''' </summary>
    ''' <param name="hmenu">Handle to the shortcut menu. IContextMenu may insert
    ''' its menu items into this menu.</param>
    ''' <param name="indexmenu">Zero-based position at which to insert the first
    ''' menu item.</param>
    ''' <param name="idcmdFirst">Minimum value that the handler can specify
    ''' for a menu item identifier.</param>
    ''' <param name="idcmdLast">Maximum value that the handler can specify
    ''' for a menu item identifier.</param>
    ''' <param name="uFlags">Optional flags qualifying the contents of the shortcut menu.
    ''' It can be a combination of the flags listed in the CMF enumeration below.</param>
    ''' <returns>
    ''' If successful, returns an HRESULT value with the severity set to SEVERITY_SUCCESS
    ''' and the code value set to the offset of the highest menu item identifier
    ''' that was assigned. In short, If your query context menu call was successfully
    ''' handled, the method should return the
    ''' number of items it added to the menu using the MAKE_HRESULT macro.
    ''' Return S_OK when an error occurred. And when you are completely finished,
    ''' you should return NOERROR</returns>
    ''' <remarks>
    ''' If it is a drop query for the right mouse button (CTRL + drag), IContextMenu
    ''' should not add anything to the menu. Do not specify idCmdFirst + 0.
    ''' Your extension can add menu items to the menu by inserting them in the
    ''' hMenu parameter using the indexMenu parameter
    ''' as the insertion point. The shell explains how to specify the menu item,
    ''' handle and position it properly, and to handle errors and canceling.
    ''' If your context menu handler has ownerdraw menu items,
    ''' it is called and at this point the item has just been inserted into the
    ''' menu so it can check for its item identifier (idCmdFirst offset) and do
    ''' special handling such as helper buttons.
    ''' </remarks>
    <PreserveSig>
    Function QueryContextMenu(
        ByVal hMenu As IntPtr,
        ByVal indexMenu As Integer,
        ByVal idFirstCommand As Integer,
        ByVal idLastCommand As Integer,
        ByVal flags As QueryContextMenuFlags
       ) As Integer
    ''' <summary>
    ''' Invokes a command defined by the context menu handler.
    ''' </summary>
    ''' <param name="ici">Address of a CMINVOKECOMMANDINFO structure that contains
    ''' information about the command to be executed.</param>
    ''' <returns>
    ''' If successful, returns S_OK.
    ''' Otherwise, returns an OLE-defined error value.
    ''' </returns>
    ''' <remarks>
    ''' If your IContextMenu::QueryContextMenu caused a command to be inserted into
    ''' the menu, then the item can be selected by the user. If the IContextMenu::QueryContextMenu
    ''' specified the menu item offset idCmdFirst + 1, the shell determines the actual
    ''' menu item ID by adding (idCmdFirst + 1) to (iIDCmdFirst from CMINVOKECOMMANDINFO),
    ''' which will be passed to the IContextMenu::InvokeCommand function.
    ''' If the shortcut menu item is declared as MF_POPUP, the user will be
    ''' able to browse it as a submenu. No messages are sent.
    ''' After the user selects an item, the system calls the IContextMenu::InvokeCommand
    ''' function of the handler. InvokeCommand then carries out the verb.
    ''' If there is a owner-draw element that needs to be drawn for a menu item,
    ''' the WM_MEASUREITEM and WM_DRAWITEM messages are sent to IContextMenu2
    ''' or IContextMenu3 options.
    ''' Neither GetCommandString nor InvokeCommand need to be implemented if no
    ''' menu items are added to the shortcut menu.
    ''' </remarks>
    <PreserveSig>
    Function InvokeCommand(ByRef ici As CMINVOKECOMMANDINFO) As Integer
    ''' <summary>
    ''' Gets information about a shortcut menu command, including the help string and the language-independent, or canonical, name for the command.
    ''' </summary>
    ''' <param name="idCommand">Menu command identifier offset.</param>
    ''' <param name="type">Flags specifying the information to return.
    ''' This parameter can use one of following values:
    ''' GCS_HELPTEXT, GCS_VALIDATE, GCS_VERB</param>
    ''' <param name="reserved">Reserved. Must be NULL</param>
    ''' <param name="commandName">Pointer to the buffer to hold the returned string.</param>
    ''' <param name="cchMax">Size of the buffer to hold the returned string, including the terminating NULL character.</param>
    ''' <remarks>
    ''' Context menus can be identified by their canonical names rather than by the
    ''' numeric ID assigned when they were created. (Command IDs change every
    ''' time a menu is populated.)
    ''' </remarks>
    <PreserveSig>
    Function GetCommandString(ByVal idCommand As IntPtr, ByVal type As Integer, ByVal reserved As IntPtr, ByVal commandName As StringBuilder, ByVal cchMax As Integer) As Integer
End Interface

''' <summary>
''' Lets a context menu handler process owner-drawn menu messages.
''' </summary>
<ComImport(), Guid("000214f4-0000-0000-c000-000000000046"),
    InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
Public Interface IContextMenu2
    <PreserveSig>
    Function QueryContextMenu(
        ByVal hMenu As IntPtr,
        ByVal indexMenu As Integer,
        ByVal idFirstCommand As Integer,
        ByVal idLastCommand As Integer,
        ByVal flags As QueryContextMenuFlags
       ) As Integer
    <PreserveSig>
    Function InvokeCommand(ByRef ici As CMINVOKECOMMANDINFO) As Integer
    <PreserveSig>
    Function GetCommandString(ByVal idCommand As IntPtr, ByVal type As Integer, ByVal reserved As IntPtr, ByVal commandName As StringBuilder, ByVal cchMax As Integer) As Integer
    ''' <summary>
    ''' With PreserveSig, the HRESULT is returned as an Integer instead of being turned into an
    ''' exception, so the caller must test it.
    ''' </summary>
    <PreserveSig>
    Function HandleMenuMsg(ByVal message As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer
End Interface

End Namespace
