Option Strict On
Option Explicit On

Imports System

Namespace Controlli
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class DesignResources
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Landador.DesignResources", GetType(DesignResources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The fill used in this panel. Can be a colour, or a blend..
        '''</summary>
        Friend Shared ReadOnly Property BlendFill() As String
            Get
                Return ResourceManager.GetString("BlendFill", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The finish colour for this fill..
        '''</summary>
        Friend Shared ReadOnly Property BlendFillFinishColour() As String
            Get
                Return ResourceManager.GetString("BlendFillFinishColour", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Creates a new LinearGradientBrush from the starting and ending colors with the specified orientation..
        '''</summary>
        Friend Shared ReadOnly Property BlendFillGetLinearGradientBrush() As String
            Get
                Return ResourceManager.GetString("BlendFillGetLinearGradientBrush", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Creates a new LinearGradientBrush based on the specified rectangle class from the starting and ending colors with the specified orientation..
        '''</summary>
        Friend Shared ReadOnly Property BlendFillGetLinearGradientBrush2() As String
            Get
                Return ResourceManager.GetString("BlendFillGetLinearGradientBrush2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The start colour for this fill..
        '''</summary>
        Friend Shared ReadOnly Property BlendFillStartColour() As String
            Get
                Return ResourceManager.GetString("BlendFillStartColour", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The type of fill used by this panel, either colour, or blend..
        '''</summary>
        Friend Shared ReadOnly Property BlendFillStyle() As String
            Get
                Return ResourceManager.GetString("BlendFillStyle", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The blend used by this panel..
        '''</summary>
        Friend Shared ReadOnly Property BlendPanelBlendChanged() As String
            Get
                Return ResourceManager.GetString("BlendPanelBlendChanged", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The blend used by this fill..
        '''</summary>
        Friend Shared ReadOnly Property BlendStyle() As String
            Get
                Return ResourceManager.GetString("BlendStyle", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Draws the gradient along the bottom left to upper right diagonal of the drawing area..
        '''</summary>
        Friend Shared ReadOnly Property BlendStyleBackwardDiagonal() As String
            Get
                Return ResourceManager.GetString("BlendStyleBackwardDiagonal", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Draws the gradient along the top left to bottom right diagonal of the drawing area..
        '''</summary>
        Friend Shared ReadOnly Property BlendStyleForwardDiagonal() As String
            Get
                Return ResourceManager.GetString("BlendStyleForwardDiagonal", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Draws the gradient along the horizontal access of the drawing area..
        '''</summary>
        Friend Shared ReadOnly Property BlendStyleHorizontal() As String
            Get
                Return ResourceManager.GetString("BlendStyleHorizontal", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Draws the gradient along the vertical access of the drawing area..
        '''</summary>
        Friend Shared ReadOnly Property BlendStyleVertical() As String
            Get
                Return ResourceManager.GetString("BlendStyleVertical", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The files found in the current folder..
        '''</summary>
        Friend Shared ReadOnly Property FileViewerFiles() As String
            Get
                Return ResourceManager.GetString("FileViewerFiles", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The folders found in the current folder..
        '''</summary>
        Friend Shared ReadOnly Property FileViewerFolders() As String
            Get
                Return ResourceManager.GetString("FileViewerFolders", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to A file or folder has been clicked in this file viewer..
        '''</summary>
        Friend Shared ReadOnly Property FileViewerItemClicked() As String
            Get
                Return ResourceManager.GetString("FileViewerItemClicked", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to A file or folder has been double clicked in this file viewer..
        '''</summary>
        Friend Shared ReadOnly Property FileViewerItemDoubleClicked() As String
            Get
                Return ResourceManager.GetString("FileViewerItemDoubleClicked", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The path you want to search..
        '''</summary>
        Friend Shared ReadOnly Property FileViewerPath() As String
            Get
                Return ResourceManager.GetString("FileViewerPath", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to A string to match against items in path. Supports commas, and DOS wildcards * and ?..
        '''</summary>
        Friend Shared ReadOnly Property FileViewerPattern() As String
            Get
                Return ResourceManager.GetString("FileViewerPattern", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Refreshes the current view in this file viewer..
        '''</summary>
        Friend Shared ReadOnly Property FileViewerRefresh() As String
            Get
                Return ResourceManager.GetString("FileViewerRefresh", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to A readonly collection of the currently selected files in this file viewer..
        '''</summary>
        Friend Shared ReadOnly Property FileViewerSelectedFiles() As String
            Get
                Return ResourceManager.GetString("FileViewerSelectedFiles", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to A readonly collection of the currently selected folders in this file viewer..
        '''</summary>
        Friend Shared ReadOnly Property FileViewerSelectedFolders() As String
            Get
                Return ResourceManager.GetString("FileViewerSelectedFolders", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Whether or not to show files in the current folder..
        '''</summary>
        Friend Shared ReadOnly Property FileViewerShowFiles() As String
            Get
                Return ResourceManager.GetString("FileViewerShowFiles", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Whether or not to show folders in the current folder..
        '''</summary>
        Friend Shared ReadOnly Property FileViewerShowFolders() As String
            Get
                Return ResourceManager.GetString("FileViewerShowFolders", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Whether or not to show hidden files and folders in this file viewer..
        '''</summary>
        Friend Shared ReadOnly Property FileViewerShowHidden() As String
            Get
                Return ResourceManager.GetString("FileViewerShowHidden", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to How files and folders are sorted in this file viewer..
        '''</summary>
        Friend Shared ReadOnly Property FileViewerSortBy() As String
            Get
                Return ResourceManager.GetString("FileViewerSortBy", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The sort order has changed..
        '''</summary>
        Friend Shared ReadOnly Property FileViewerSortByChanged() As String
            Get
                Return ResourceManager.GetString("FileViewerSortByChanged", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Sort folders and files by modified time..
        '''</summary>
        Friend Shared ReadOnly Property FileViewerSortByModifiedTime() As String
            Get
                Return ResourceManager.GetString("FileViewerSortByModifiedTime", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Sort folders and files by name..
        '''</summary>
        Friend Shared ReadOnly Property FileViewerSortByName() As String
            Get
                Return ResourceManager.GetString("FileViewerSortByName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Don&apos;t Sort folders and files..
        '''</summary>
        Friend Shared ReadOnly Property FileViewerSortByNone() As String
            Get
                Return ResourceManager.GetString("FileViewerSortByNone", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Sort folders and files by size..
        '''</summary>
        Friend Shared ReadOnly Property FileViewerSortBySize() As String
            Get
                Return ResourceManager.GetString("FileViewerSortBySize", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Sort firstly folders by name, and then files by type..
        '''</summary>
        Friend Shared ReadOnly Property FileViewerSortByType() As String
            Get
                Return ResourceManager.GetString("FileViewerSortByType", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Determines how files and folders are displayed in this file viewer..
        '''</summary>
        Friend Shared ReadOnly Property FileViewerView() As String
            Get
                Return ResourceManager.GetString("FileViewerView", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The file viewer view has changed..
        '''</summary>
        Friend Shared ReadOnly Property FileViewerViewChanged() As String
            Get
                Return ResourceManager.GetString("FileViewerViewChanged", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Contains folder information about the current path..
        '''</summary>
        Friend Shared ReadOnly Property FolderViewerCurrentFolder() As String
            Get
                Return ResourceManager.GetString("FolderViewerCurrentFolder", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to A node in the tree has been clicked..
        '''</summary>
        Friend Shared ReadOnly Property FolderViewerNodeClicked() As String
            Get
                Return ResourceManager.GetString("FolderViewerNodeClicked", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to A node in the tree has been double clicked..
        '''</summary>
        Friend Shared ReadOnly Property FolderViewerNodeDoubleClicked() As String
            Get
                Return ResourceManager.GetString("FolderViewerNodeDoubleClicked", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The nodes for this folder viewer, which compose the radio buttons for each file folder..
        '''</summary>
        Friend Shared ReadOnly Property FolderViewerNodes() As String
            Get
                Return ResourceManager.GetString("FolderViewerNodes", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Whether or not to show hidden files/folders. Does not refresh view, so use Refresh() to change view..
        '''</summary>
        Friend Shared ReadOnly Property FolderViewerRefresh() As String
            Get
                Return ResourceManager.GetString("FolderViewerRefresh", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The root path for this folder viewer..
        '''</summary>
        Friend Shared ReadOnly Property FolderViewerRootPath() As String
            Get
                Return ResourceManager.GetString("FolderViewerRootPath", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Whether or not to show hidden files and folders in this folder viewer..
        '''</summary>
        Friend Shared ReadOnly Property FolderViewerShowHidden() As String
            Get
                Return ResourceManager.GetString("FolderViewerShowHidden", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The way in which every tree node displays information..
        '''</summary>
        Friend Shared ReadOnly Property FolderViewerTreeNodePath() As String
            Get
                Return ResourceManager.GetString("FolderViewerTreeNodePath", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Shows an explanation of medium-sized thumbnails..
        '''</summary>
        Friend Shared ReadOnly Property IDMTSMedium() As String
            Get
                Return ResourceManager.GetString("IDMTSMedium", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Shows an explanation of small thumbnails..
        '''</summary>
        Friend Shared ReadOnly Property IDMTSSmall() As String
            Get
                Return ResourceManager.GetString("IDMTSSmall", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Shows an explanation of tiny-sized thumbnails..
        '''</summary>
        Friend Shared ReadOnly Property IDMTSTiny() As String
            Get
                Return ResourceManager.GetString("IDMTSTiny", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Component has been clicked, either by mouse or by &lt;ENTER&gt; key. If less than 1000 need to poll in thread..
        '''</summary>
        Friend Shared ReadOnly Property ImageButtonClick() As String
            Get
                Return ResourceManager.GetString("ImageButtonClick", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The dialog result to return when clicked, ie OK, Cancel etc..
        '''</summary>
        Friend Shared ReadOnly Property ImageButtonDialogResult() As String
            Get
                Return ResourceManager.GetString("ImageButtonDialogResult", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The image to display when the control is disabled..
        '''</summary>
        Friend Shared ReadOnly Property ImageButtonDisabledImage() As String
            Get
                Return ResourceManager.GetString("ImageButtonDisabledImage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The font for any text to appear on the button.
        '''</summary>
        Friend Shared ReadOnly Property ImageButtonFont() As String
            Get
                Return ResourceManager.GetString("ImageButtonFont", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The image to display when the mouse is over the control..
        '''</summary>
        Friend Shared ReadOnly Property ImageButtonHoverImage() As String
            Get
                Return ResourceManager.GetString("ImageButtonHoverImage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The image to display under normal conditions..
        '''</summary>
        Friend Shared ReadOnly Property ImageButtonNormalImage() As String
            Get
                Return ResourceManager.GetString("ImageButtonNormalImage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The image to display when the mouse is pressed on the control..
        '''</summary>
        Friend Shared ReadOnly Property ImageButtonPressedImage() As String
            Get
                Return ResourceManager.GetString("ImageButtonPressedImage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Whether or not to show the focus rectangle on the control, if the control receives focus..
        '''</summary>
        Friend Shared ReadOnly Property ImageButtonShowFocusRect() As String
            Get
                Return ResourceManager.GetString("ImageButtonShowFocusRect", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Determines how to stretch the image in the control..
        '''</summary>
        Friend Shared ReadOnly Property ImageButtonSizeMode() As String
            Get
                Return ResourceManager.GetString("ImageButtonSizeMode", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The image is positioned and clipped. The control will be the exact size of the image, optionally with defined padding around the edge..
        '''</summary>
        Friend Shared ReadOnly Property ImageButtonSizeModeAutoSize() As String
            Get
                Return ResourceManager.GetString("ImageButtonSizeModeAutoSize", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The image is stretched or shrunk to fit in the image control. The control will be the same size, and the image maintains its original aspect ratio..
        '''</summary>
        Friend Shared ReadOnly Property ImageButtonSizeModeStretchImage() As String
            Get
                Return ResourceManager.GetString("ImageButtonSizeModeStretchImage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The text to appear on the control..
        '''</summary>
        Friend Shared ReadOnly Property ImageButtonText() As String
            Get
                Return ResourceManager.GetString("ImageButtonText", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Describes the alignment of the text in text-area..
        '''</summary>
        Friend Shared ReadOnly Property ImageButtonTextAlign() As String
            Get
                Return ResourceManager.GetString("ImageButtonTextAlign", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Any colours to be made transparent..
        '''</summary>
        Friend Shared ReadOnly Property ImageButtonTransparentColour() As String
            Get
                Return ResourceManager.GetString("ImageButtonTransparentColour", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to An image representing a device connected to the computer..
        '''</summary>
        Friend Shared ReadOnly Property ImageDevicesDeviceConnected() As String
            Get
                Return ResourceManager.GetString("ImageDevicesDeviceConnected", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Represents a device at a time when it loses connection with the computer..
        '''</summary>
        Friend Shared ReadOnly Property ImageDevicesDeviceDisconnected() As String
            Get
                Return ResourceManager.GetString("ImageDevicesDeviceDisconnected", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Denotes a flashcard..
        '''</summary>
        Friend Shared ReadOnly Property ImageDevicesImagingDevices() As String
            Get
                Return ResourceManager.GetString("ImageDevicesImagingDevices", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Represents a transfer that has just completed successfully..
        '''</summary>
        Friend Shared ReadOnly Property ImageDevicesTransferComplete() As String
            Get
                Return ResourceManager.GetString("ImageDevicesTransferComplete", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Shows that there has been an error with the transfer..
        '''</summary>
        Friend Shared ReadOnly Property ImageDevicesTransferError() As String
            Get
                Return ResourceManager.GetString("ImageDevicesTransferError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The media information held by this device..
        '''</summary>
        Friend Shared ReadOnly Property ImagingDeviceMedia() As String
            Get
                Return ResourceManager.GetString("ImagingDeviceMedia", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets the height of the flash card image, in pixels..
        '''</summary>
        Friend Shared ReadOnly Property ImagingDeviceMediaHeight() As String
            Get
                Return ResourceManager.GetString("ImagingDeviceMediaHeight", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets the original name of the flash card image..
        '''</summary>
        Friend Shared ReadOnly Property ImagingDeviceMediaName() As String
            Get
                Return ResourceManager.GetString("ImagingDeviceMediaName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets the suggested thumbnail size in pixels (square)..
        '''</summary>
        Friend Shared ReadOnly Property ImagingDeviceMediaThumbnailSize() As String
            Get
                Return ResourceManager.GetString("ImagingDeviceMediaThumbnailSize", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets the time the photo was taken or uploaded to the device..
        '''</summary>
        Friend Shared ReadOnly Property ImagingDeviceMediaTime() As String
            Get
                Return ResourceManager.GetString("ImagingDeviceMediaTime", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Transfers the media to the specified path asynchronously. Raise the AsyncTransferComplete event to catch when the transfer completes successfully..
        '''</summary>
        Friend Shared ReadOnly Property ImagingDeviceMediaTransferAsyncToPath() As String
            Get
                Return ResourceManager.GetString("ImagingDeviceMediaTransferAsyncToPath", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Transfers the media to an Image at a desired Size..
        '''</summary>
        Friend Shared ReadOnly Property ImagingDeviceMediaTransferToImage() As String
            Get
                Return ResourceManager.GetString("ImagingDeviceMediaTransferToImage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Transfers this media to a specified path..
        '''</summary>
        Friend Shared ReadOnly Property ImagingDeviceMediaTransferToPath() As String
            Get
                Return ResourceManager.GetString("ImagingDeviceMediaTransferToPath", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets the format of the media on the device (usually jpeg)..
        '''</summary>
        Friend Shared ReadOnly Property ImagingDeviceMediaType() As String
            Get
                Return ResourceManager.GetString("ImagingDeviceMediaType", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets the width of the flash card image, in pixels..
        '''</summary>
        Friend Shared ReadOnly Property ImagingDeviceMediaWidth() As String
            Get
                Return ResourceManager.GetString("ImagingDeviceMediaWidth", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The Friendly Name assigned to this camera..
        '''</summary>
        Friend Shared ReadOnly Property ImagingDeviceName() As String
            Get
                Return ResourceManager.GetString("ImagingDeviceName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to A unique ID for this device mostly used in identifying localized information, such as language..
        '''</summary>
        Friend Shared ReadOnly Property ImagingDeviceSystemID() As String
            Get
                Return ResourceManager.GetString("ImagingDeviceSystemID", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Whether or not to cancel the closing of the notification window..
        '''</summary>
        Friend Shared ReadOnly Property NotificationCancelEventArgsCancel() As String
            Get
                Return ResourceManager.GetString("NotificationCancelEventArgsCancel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The reason the notification window is closing..
        '''</summary>
        Friend Shared ReadOnly Property NotificationClosedEventArgsReason() As String
            Get
                Return ResourceManager.GetString("NotificationClosedEventArgsReason", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The reason the notification window closed..
        '''</summary>
        Friend Shared ReadOnly Property NotificationClosedReason() As String
            Get
                Return ResourceManager.GetString("NotificationClosedReason", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The user has clicked on the Close button on the window..
        '''</summary>
        Friend Shared ReadOnly Property NotificationClosedReasonCloseClicked() As String
            Get
                Return ResourceManager.GetString("NotificationClosedReasonCloseClicked", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The user has requested the window close..
        '''</summary>
        Friend Shared ReadOnly Property NotificationClosedReasonCloseMethod() As String
            Get
                Return ResourceManager.GetString("NotificationClosedReasonCloseMethod", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The notification window timed out..
        '''</summary>
        Friend Shared ReadOnly Property NotificationClosedReasonTimedOut() As String
            Get
                Return ResourceManager.GetString("NotificationClosedReasonTimedOut", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The notification window has been clicked by the user..
        '''</summary>
        Friend Shared ReadOnly Property NotificationClosedReasonWindowClicked() As String
            Get
                Return ResourceManager.GetString("NotificationClosedReasonWindowClicked", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Contains notification information for events..
        '''</summary>
        Friend Shared ReadOnly Property NotificationEventArgs() As String
            Get
                Return ResourceManager.GetString("NotificationEventArgs", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The handle to the window which has been clicked..
        '''</summary>
        Friend Shared ReadOnly Property NotificationEventArgsHandle() As String
            Get
                Return ResourceManager.GetString("NotificationEventArgsHandle", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Represents the way in which the notification window will appear and disappear..
        '''</summary>
        Friend Shared ReadOnly Property NotificationShowStyle() As String
            Get
                Return ResourceManager.GetString("NotificationShowStyle", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Fade to, or out from the desired location..
        '''</summary>
        Friend Shared ReadOnly Property NotificationShowStyleFade() As String
            Get
                Return ResourceManager.GetString("NotificationShowStyleFade", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Instantly appear, and disappear..
        '''</summary>
        Friend Shared ReadOnly Property NotificationShowStyleImmediately() As String
            Get
                Return ResourceManager.GetString("NotificationShowStyleImmediately", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Appear to, or from the desired location..
        '''</summary>
        Friend Shared ReadOnly Property NotificationShowStyleSlide() As String
            Get
                Return ResourceManager.GetString("NotificationShowStyleSlide", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The blend for the colours to be used in the main part of the window..
        '''</summary>
        Friend Shared ReadOnly Property NotificationWindowBlend() As String
            Get
                Return ResourceManager.GetString("NotificationWindowBlend", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The image for the bottom of the window..
        '''</summary>
        Friend Shared ReadOnly Property NotificationWindowBottomImage() As String
            Get
                Return ResourceManager.GetString("NotificationWindowBottomImage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to An event which is fired whenever the user clicks on the notification window..
        '''</summary>
        Friend Shared ReadOnly Property NotificationWindowClick() As String
            Get
                Return ResourceManager.GetString("NotificationWindowClick", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Whether or not to show a close button in the window..
        '''</summary>
        Friend Shared ReadOnly Property NotificationWindowCloseButton() As String
            Get
                Return ResourceManager.GetString("NotificationWindowCloseButton", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to A event which is fired after the notification window has been closed..
        '''</summary>
        Friend Shared ReadOnly Property NotificationWindowClosed() As String
            Get
                Return ResourceManager.GetString("NotificationWindowClosed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to An event which is fired when the notification window is about to close..
        '''</summary>
        Friend Shared ReadOnly Property NotificationWindowClosing() As String
            Get
                Return ResourceManager.GetString("NotificationWindowClosing", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The image for the top corners of the window..
        '''</summary>
        Friend Shared ReadOnly Property NotificationWindowCornerImage() As String
            Get
                Return ResourceManager.GetString("NotificationWindowCornerImage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The string which describes this window..
        '''</summary>
        Friend Shared ReadOnly Property NotificationWindowDefaultText() As String
            Get
                Return ResourceManager.GetString("NotificationWindowDefaultText", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The default time for the window to be displayed (in milliseconds)..
        '''</summary>
        Friend Shared ReadOnly Property NotificationWindowDefaultTimeout() As String
            Get
                Return ResourceManager.GetString("NotificationWindowDefaultTimeout", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The font for the Text..
        '''</summary>
        Friend Shared ReadOnly Property NotificationWindowFont() As String
            Get
                Return ResourceManager.GetString("NotificationWindowFont", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The foreground (text) colour..
        '''</summary>
        Friend Shared ReadOnly Property NotificationWindowForeColour() As String
            Get
                Return ResourceManager.GetString("NotificationWindowForeColour", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The window is going to disappear soon..
        '''</summary>
        Friend Shared ReadOnly Property NotificationWindowNotify1() As String
            Get
                Return ResourceManager.GetString("NotificationWindowNotify1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The notification window is about to close..
        '''</summary>
        Friend Shared ReadOnly Property NotificationWindowOnClosing() As String
            Get
                Return ResourceManager.GetString("NotificationWindowOnClosing", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The way the window should appear, i.e. RightToLeft or LeftToRight order..
        '''</summary>
        Friend Shared ReadOnly Property NotificationWindowRightToLeft() As String
            Get
                Return ResourceManager.GetString("NotificationWindowRightToLeft", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The way in which the window will appear and disappear..
        '''</summary>
        Friend Shared ReadOnly Property NotificationWindowShowStyle() As String
            Get
                Return ResourceManager.GetString("NotificationWindowShowStyle", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Whether or not the Text should show up as a Hyperlink, which will open a webpage on a different thread..
        '''</summary>
        Friend Shared ReadOnly Property NotificationWindowTextIsHyperLink() As String
            Get
                Return ResourceManager.GetString("NotificationWindowTextIsHyperLink", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Any colours which are not to display..
        '''</summary>
        Friend Shared ReadOnly Property NotificationWindowTransparentColour() As String
            Get
                Return ResourceManager.GetString("NotificationWindowTransparentColour", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Shared ReadOnly Property Share() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Share", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The frame to the left of the window: contains description and related links..
        '''</summary>
        Friend Shared ReadOnly Property TaskFrame() As String
            Get
                Return ResourceManager.GetString("TaskFrame", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Represents the blend that determines the background of the caption..
        '''</summary>
        Friend Shared ReadOnly Property TaskFrameCaptionBlend() As String
            Get
                Return ResourceManager.GetString("TaskFrameCaptionBlend", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Determines if the collapse button will be visible..
        '''</summary>
        Friend Shared ReadOnly Property TaskFrameCollapseButtonVisible() As String
            Get
                Return ResourceManager.GetString("TaskFrameCollapseButtonVisible", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Represents the corner style..
        '''</summary>
        Friend Shared ReadOnly Property TaskFrameCornerStyle() As String
            Get
                Return ResourceManager.GetString("TaskFrameCornerStyle", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The corners are rounded in which the radius of the curve is determined by the current theme..
        '''</summary>
        Friend Shared ReadOnly Property TaskFrameCornerStyleRounded() As String
            Get
                Return ResourceManager.GetString("TaskFrameCornerStyleRounded", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The corners are squared, or in which the radius of the curve equals zero..
        '''</summary>
        Friend Shared ReadOnly Property TaskFrameCornerStyleSquared() As String
            Get
                Return ResourceManager.GetString("TaskFrameCornerStyleSquared", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to It is determined by the system which option to display..
        '''</summary>
        Friend Shared ReadOnly Property TaskFrameCornerStyleSystemDefault() As String
            Get
                Return ResourceManager.GetString("TaskFrameCornerStyleSystemDefault", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Enables the frame..
        '''</summary>
        Friend Shared ReadOnly Property TaskFrameEnabled() As String
            Get
                Return ResourceManager.GetString("TaskFrameEnabled", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The font for this frame..
        '''</summary>
        Friend Shared ReadOnly Property TaskFrameFont() As String
            Get
                Return ResourceManager.GetString("TaskFrameFont", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The image placed in the top left corner of the frame..
        '''</summary>
        Friend Shared ReadOnly Property TaskFrameImage() As String
            Get
                Return ResourceManager.GetString("TaskFrameImage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The transparent colour for the image placed in the top left corner of the frame..
        '''</summary>
        Friend Shared ReadOnly Property TaskFrameImageTransparentColour() As String
            Get
                Return ResourceManager.GetString("TaskFrameImageTransparentColour", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Whether or not the frame is expanded..
        '''</summary>
        Friend Shared ReadOnly Property TaskFrameIsExpanded() As String
            Get
                Return ResourceManager.GetString("TaskFrameIsExpanded", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The description message..
        '''</summary>
        Friend Shared ReadOnly Property TaskFrameText() As String
            Get
                Return ResourceManager.GetString("TaskFrameText", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Sets the visibility of this frame..
        '''</summary>
        Friend Shared ReadOnly Property TaskFrameVisible() As String
            Get
                Return ResourceManager.GetString("TaskFrameVisible", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Returns true if there are no cancel click events..
        '''</summary>
        Friend Shared ReadOnly Property TaskPaneCEACancel() As String
            Get
                Return ResourceManager.GetString("TaskPaneCEACancel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Forces all the task frames to collapse..
        '''</summary>
        Friend Shared ReadOnly Property TaskPaneCollapseAll() As String
            Get
                Return ResourceManager.GetString("TaskPaneCollapseAll", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Represents the corner style for all the task pane&apos;s frames..
        '''</summary>
        Friend Shared ReadOnly Property TaskPaneCornerStyle() As String
            Get
                Return ResourceManager.GetString("TaskPaneCornerStyle", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Contains information which is used to populate the Enable/Events window..
        '''</summary>
        Friend Shared ReadOnly Property TaskPaneEATaskFrame() As String
            Get
                Return ResourceManager.GetString("TaskPaneEATaskFrame", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Forces all the task frames to expand..
        '''</summary>
        Friend Shared ReadOnly Property TaskPaneExpandAll() As String
            Get
                Return ResourceManager.GetString("TaskPaneExpandAll", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The frame is in the process of collapsing..
        '''</summary>
        Friend Shared ReadOnly Property TaskPaneFrameCollapsed() As String
            Get
                Return ResourceManager.GetString("TaskPaneFrameCollapsed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The frame is in the process of collapsing..
        '''</summary>
        Friend Shared ReadOnly Property TaskPaneFrameCollapsing() As String
            Get
                Return ResourceManager.GetString("TaskPaneFrameCollapsing", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The frame has been expanded..
        '''</summary>
        Friend Shared ReadOnly Property TaskPaneFrameExpanded() As String
            Get
                Return ResourceManager.GetString("TaskPaneFrameExpanded", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The frame is in the process of expanding..
        '''</summary>
        Friend Shared ReadOnly Property TaskPaneFrameExpanding() As String
            Get
                Return ResourceManager.GetString("TaskPaneFrameExpanding", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Represents the ammount of padding between the bottom of the frames and the ends of the task pane.
        '''</summary>
        Friend Shared ReadOnly Property TaskPanePadding() As String
            Get
                Return ResourceManager.GetString("TaskPanePadding", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to A collection of all task frames added to the task pane..
        '''</summary>
        Friend Shared ReadOnly Property TaskPaneTaskFrames() As String
            Get
                Return ResourceManager.GetString("TaskPaneTaskFrames", resourceCulture)
            End Get
        End Property
    End Class
    
    Public Class LocalisableDescriptionAttribute
        Inherits System.ComponentModel.DescriptionAttribute
        
        Public Sub New(ByVal in_key As String)
            MyBase.New(MiscFunctions.GetDesignTimeResources().GetString(in_key))
        End Sub
    End Class
End Namespace
