Option Strict On
Option Explicit On


Namespace Testi
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
Friend Class TestiDLL
    
    Private Shared resourceMan As Global.System.Resources.ResourceManager
    
    Private Shared resourceCulture As Global.System.Globalization.CultureInfo
    
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
    Friend Sub New()
        MyBase.New
    End Sub
    
    '<summary>
    '  Restituisce l'istanza di ResourceManager nella cache utilizzata da questa classe.
    '</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Landador.TestiDLL", GetType(TestiDLL).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property
    
    '<summary>
    '  Esegue l'override della proprietà CurrentUICulture del thread corrente per tutte le
    '  ricerche di risorse eseguite utilizzando questa classe di risorse fortemente tipizzata.
    '</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set
            resourceCulture = value
        End Set
    End Property
    
    Friend Shared ReadOnly Property AlreadyRunningExceptionText() As String
        Get
            Return ResourceManager.GetString("AlreadyRunningExceptionText", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property AlreadyRunningExceptionText1() As String
        Get
            Return ResourceManager.GetString("AlreadyRunningExceptionText1", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Avviso() As String
        Get
            Return ResourceManager.GetString("Avviso", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property btnAnnulla() As String
        Get
            Return ResourceManager.GetString("btnAnnulla", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property btnApplica() As String
        Get
            Return ResourceManager.GetString("btnApplica", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property btnHelp() As String
        Get
            Return ResourceManager.GetString("btnHelp", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property btnOK() As String
        Get
            Return ResourceManager.GetString("btnOK", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property ClientFtpLogin() As String
        Get
            Return ResourceManager.GetString("ClientFtpLogin", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Dati() As String
        Get
            Return ResourceManager.GetString("Dati", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Di() As String
        Get
            Return ResourceManager.GetString("Di", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property ErrorBCD() As String
        Get
            Return ResourceManager.GetString("ErrorBCD", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property ErrorCode() As String
        Get
            Return ResourceManager.GetString("ErrorCode", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Errore() As String
        Get
            Return ResourceManager.GetString("Errore", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property ErroreConnessione() As String
        Get
            Return ResourceManager.GetString("ErroreConnessione", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property excBlendFillParse() As String
        Get
            Return ResourceManager.GetString("excBlendFillParse", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Exception() As String
        Get
            Return ResourceManager.GetString("Exception", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property excFileViewerPathInvalid() As String
        Get
            Return ResourceManager.GetString("excFileViewerPathInvalid", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property excFileViewerSortByInvalid() As String
        Get
            Return ResourceManager.GetString("excFileViewerSortByInvalid", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property excFolderViewerBadPath() As String
        Get
            Return ResourceManager.GetString("excFolderViewerBadPath", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property excFolderViewerDesktopError() As String
        Get
            Return ResourceManager.GetString("excFolderViewerDesktopError", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property excFolderViewerNotRooted() As String
        Get
            Return ResourceManager.GetString("excFolderViewerNotRooted", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property excImageButtonSizeModeInvalid() As String
        Get
            Return ResourceManager.GetString("excImageButtonSizeModeInvalid", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property excImageButtonTextAlignInvalid() As String
        Get
            Return ResourceManager.GetString("excImageButtonTextAlignInvalid", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property excImageDevicesAsyncGoing() As String
        Get
            Return ResourceManager.GetString("excImageDevicesAsyncGoing", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property excImageDevicesBadXFerPath() As String
        Get
            Return ResourceManager.GetString("excImageDevicesBadXFerPath", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property excImageDevicesInvalidPath() As String
        Get
            Return ResourceManager.GetString("excImageDevicesInvalidPath", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property excNotificationWindowBadRTL() As String
        Get
            Return ResourceManager.GetString("excNotificationWindowBadRTL", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property excNotificationWindowCorner3232() As String
        Get
            Return ResourceManager.GetString("excNotificationWindowCorner3232", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property excNotificationWindowNegTime() As String
        Get
            Return ResourceManager.GetString("excNotificationWindowNegTime", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property excShellFolderCantEnum() As String
        Get
            Return ResourceManager.GetString("excShellFolderCantEnum", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property excShellFolderNoDesktop() As String
        Get
            Return ResourceManager.GetString("excShellFolderNoDesktop", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property excTaskPaneBogusIdx() As String
        Get
            Return ResourceManager.GetString("excTaskPaneBogusIdx", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property excTaskPaneCornerStyleRange() As String
        Get
            Return ResourceManager.GetString("excTaskPaneCornerStyleRange", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property excTaskPaneInsertNotImpl() As String
        Get
            Return ResourceManager.GetString("excTaskPaneInsertNotImpl", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property excTaskPaneNullFrame() As String
        Get
            Return ResourceManager.GetString("excTaskPaneNullFrame", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property excTaskPaneTaskFramesOnly() As String
        Get
            Return ResourceManager.GetString("excTaskPaneTaskFramesOnly", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property excUTBInvalidButton() As String
        Get
            Return ResourceManager.GetString("excUTBInvalidButton", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property FileViewerHdrDateModified() As String
        Get
            Return ResourceManager.GetString("FileViewerHdrDateModified", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property FileViewerHdrFreeSpace() As String
        Get
            Return ResourceManager.GetString("FileViewerHdrFreeSpace", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property FileViewerHdrName() As String
        Get
            Return ResourceManager.GetString("FileViewerHdrName", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property FileViewerHdrSize() As String
        Get
            Return ResourceManager.GetString("FileViewerHdrSize", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property FileViewerHdrTotalSize() As String
        Get
            Return ResourceManager.GetString("FileViewerHdrTotalSize", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property FileViewerHdrType() As String
        Get
            Return ResourceManager.GetString("FileViewerHdrType", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property FileViewerMiscBytes() As String
        Get
            Return ResourceManager.GetString("FileViewerMiscBytes", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property FileViewerMiscGB() As String
        Get
            Return ResourceManager.GetString("FileViewerMiscGB", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property FileViewerMiscKB() As String
        Get
            Return ResourceManager.GetString("FileViewerMiscKB", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property FileViewerMiscMB() As String
        Get
            Return ResourceManager.GetString("FileViewerMiscMB", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property FileViewerMiscSizeFormat() As String
        Get
            Return ResourceManager.GetString("FileViewerMiscSizeFormat", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property FileViewerMiscSystemFolder() As String
        Get
            Return ResourceManager.GetString("FileViewerMiscSystemFolder", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property FileViewerMiscTB() As String
        Get
            Return ResourceManager.GetString("FileViewerMiscTB", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property HostnameSconosciuto() As String
        Get
            Return ResourceManager.GetString("HostnameSconosciuto", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Info() As String
        Get
            Return ResourceManager.GetString("Info", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Hours_1() As String
        Get
            Return ResourceManager.GetString("Intervals_Hours_1", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Hours_12() As String
        Get
            Return ResourceManager.GetString("Intervals_Hours_12", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Hours_2() As String
        Get
            Return ResourceManager.GetString("Intervals_Hours_2", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Hours_24() As String
        Get
            Return ResourceManager.GetString("Intervals_Hours_24", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Hours_3() As String
        Get
            Return ResourceManager.GetString("Intervals_Hours_3", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Hours_4() As String
        Get
            Return ResourceManager.GetString("Intervals_Hours_4", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Hours_6() As String
        Get
            Return ResourceManager.GetString("Intervals_Hours_6", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Hours_8() As String
        Get
            Return ResourceManager.GetString("Intervals_Hours_8", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Milliseconds_100() As String
        Get
            Return ResourceManager.GetString("Intervals_Milliseconds_100", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Milliseconds_200() As String
        Get
            Return ResourceManager.GetString("Intervals_Milliseconds_200", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Milliseconds_500() As String
        Get
            Return ResourceManager.GetString("Intervals_Milliseconds_500", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Minutes_1() As String
        Get
            Return ResourceManager.GetString("Intervals_Minutes_1", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Minutes_10() As String
        Get
            Return ResourceManager.GetString("Intervals_Minutes_10", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Minutes_12() As String
        Get
            Return ResourceManager.GetString("Intervals_Minutes_12", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Minutes_15() As String
        Get
            Return ResourceManager.GetString("Intervals_Minutes_15", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Minutes_2() As String
        Get
            Return ResourceManager.GetString("Intervals_Minutes_2", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Minutes_20() As String
        Get
            Return ResourceManager.GetString("Intervals_Minutes_20", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Minutes_3() As String
        Get
            Return ResourceManager.GetString("Intervals_Minutes_3", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Minutes_30() As String
        Get
            Return ResourceManager.GetString("Intervals_Minutes_30", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Minutes_4() As String
        Get
            Return ResourceManager.GetString("Intervals_Minutes_4", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Minutes_5() As String
        Get
            Return ResourceManager.GetString("Intervals_Minutes_5", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Minutes_6() As String
        Get
            Return ResourceManager.GetString("Intervals_Minutes_6", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Seconds_1() As String
        Get
            Return ResourceManager.GetString("Intervals_Seconds_1", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Seconds_10() As String
        Get
            Return ResourceManager.GetString("Intervals_Seconds_10", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Seconds_12() As String
        Get
            Return ResourceManager.GetString("Intervals_Seconds_12", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Seconds_15() As String
        Get
            Return ResourceManager.GetString("Intervals_Seconds_15", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Seconds_2() As String
        Get
            Return ResourceManager.GetString("Intervals_Seconds_2", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Seconds_20() As String
        Get
            Return ResourceManager.GetString("Intervals_Seconds_20", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Seconds_3() As String
        Get
            Return ResourceManager.GetString("Intervals_Seconds_3", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Seconds_30() As String
        Get
            Return ResourceManager.GetString("Intervals_Seconds_30", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Seconds_4() As String
        Get
            Return ResourceManager.GetString("Intervals_Seconds_4", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Seconds_5() As String
        Get
            Return ResourceManager.GetString("Intervals_Seconds_5", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Intervals_Seconds_6() As String
        Get
            Return ResourceManager.GetString("Intervals_Seconds_6", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property LogCopiato() As String
        Get
            Return ResourceManager.GetString("LogCopiato", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property LogFileDeleted() As String
        Get
            Return ResourceManager.GetString("LogFileDeleted", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property ModPassivaNonSupportata() As String
        Get
            Return ResourceManager.GetString("ModPassivaNonSupportata", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Rs232UnableOpenCOM() As String
        Get
            Return ResourceManager.GetString("Rs232UnableOpenCOM", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property RS232UnableToSetComState() As String
        Get
            Return ResourceManager.GetString("RS232UnableToSetComState", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property SocketDisconnected() As String
        Get
            Return ResourceManager.GetString("SocketDisconnected", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property TaskPaneMiscAddNew() As String
        Get
            Return ResourceManager.GetString("TaskPaneMiscAddNew", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property TaskPaneMiscRemove() As String
        Get
            Return ResourceManager.GetString("TaskPaneMiscRemove", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property TaskPaneMiscTransA() As String
        Get
            Return ResourceManager.GetString("TaskPaneMiscTransA", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property TaskPaneMiscTransR() As String
        Get
            Return ResourceManager.GetString("TaskPaneMiscTransR", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Trace() As String
        Get
            Return ResourceManager.GetString("Trace", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UserSettingsFileNotFound() As String
        Get
            Return ResourceManager.GetString("UserSettingsFileNotFound", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UserSettingsReadError() As String
        Get
            Return ResourceManager.GetString("UserSettingsReadError", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UserSettingsReadStreamError() As String
        Get
            Return ResourceManager.GetString("UserSettingsReadStreamError", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UserSettingsReadStringError() As String
        Get
            Return ResourceManager.GetString("UserSettingsReadStringError", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UserSettingsWriteError() As String
        Get
            Return ResourceManager.GetString("UserSettingsWriteError", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_Back() As String
        Get
            Return ResourceManager.GetString("UTBButton_Back", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_Copy() As String
        Get
            Return ResourceManager.GetString("UTBButton_Copy", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_CopyTo() As String
        Get
            Return ResourceManager.GetString("UTBButton_CopyTo", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_Cut() As String
        Get
            Return ResourceManager.GetString("UTBButton_Cut", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_Delete() As String
        Get
            Return ResourceManager.GetString("UTBButton_Delete", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_Disconnect() As String
        Get
            Return ResourceManager.GetString("UTBButton_Disconnect", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_Favorites() As String
        Get
            Return ResourceManager.GetString("UTBButton_Favorites", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_FolderOptions() As String
        Get
            Return ResourceManager.GetString("UTBButton_FolderOptions", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_Folders() As String
        Get
            Return ResourceManager.GetString("UTBButton_Folders", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_Forward() As String
        Get
            Return ResourceManager.GetString("UTBButton_Forward", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_FullScreen() As String
        Get
            Return ResourceManager.GetString("UTBButton_FullScreen", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_History() As String
        Get
            Return ResourceManager.GetString("UTBButton_History", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_Home() As String
        Get
            Return ResourceManager.GetString("UTBButton_Home", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_Load() As String
        Get
            Return ResourceManager.GetString("UTBButton_Load", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_Mail() As String
        Get
            Return ResourceManager.GetString("UTBButton_Mail", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_MapDrive() As String
        Get
            Return ResourceManager.GetString("UTBButton_MapDrive", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_MoveTo() As String
        Get
            Return ResourceManager.GetString("UTBButton_MoveTo", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_Paste() As String
        Get
            Return ResourceManager.GetString("UTBButton_Paste", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_Print() As String
        Get
            Return ResourceManager.GetString("UTBButton_Print", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_PrintPreview() As String
        Get
            Return ResourceManager.GetString("UTBButton_PrintPreview", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_Properties() As String
        Get
            Return ResourceManager.GetString("UTBButton_Properties", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_Refresh() As String
        Get
            Return ResourceManager.GetString("UTBButton_Refresh", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_Save() As String
        Get
            Return ResourceManager.GetString("UTBButton_Save", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_SaveAll() As String
        Get
            Return ResourceManager.GetString("UTBButton_SaveAll", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_Search() As String
        Get
            Return ResourceManager.GetString("UTBButton_Search", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_Stop() As String
        Get
            Return ResourceManager.GetString("UTBButton_Stop", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_Undo() As String
        Get
            Return ResourceManager.GetString("UTBButton_Undo", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_Up() As String
        Get
            Return ResourceManager.GetString("UTBButton_Up", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UTBButton_Views() As String
        Get
            Return ResourceManager.GetString("UTBButton_Views", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UtilBytesErrorArray() As String
        Get
            Return ResourceManager.GetString("UtilBytesErrorArray", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property UtilBytesErrorBit() As String
        Get
            Return ResourceManager.GetString("UtilBytesErrorBit", resourceCulture)
        End Get
    End Property
End Class
End Namespace
