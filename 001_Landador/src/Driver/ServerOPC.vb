' Hosts a native OPC server through the WtOPCSvr library and publishes the program's variables as
' its tags. Initialize configures and starts the native server, registers the callback delegates
' and creates the ClientConnected tag. AddTag and RemoveTag keep two dictionaries, one keyed by
' native handle and one by ItemID, in step with the native tag list. Client activity arrives
' through the callbacks: an item request resumes updates for a known or dynamically created
' variable, a removal suspends it again, and a write is routed to the variable's WriteValue. A
' one-second timer polls the client count, and Dispose stops the timer before shutting down the
' native server.
Option Strict On
Option Explicit On
Option Infer Off

Imports Landador.Utils
Imports Landador.Extensions
Imports Landador.Risorse

Namespace Driver

Public Class ServerOPC
    Implements IDisposable

#Region "Dichiarazioni API C++ WtOPCSvr.dll"

    ''' <summary>
    ''' Each Alias is the decorated stdcall export name, where the trailing number is the byte size
    ''' of the arguments. Declare marshals String parameters as ANSI by default.
    ''' </summary>
    Private Declare Function WTOPCsvrRevision Lib "WtOPCSvr" Alias "_WTOPCsvrRevision@0" () As Short

    Private Declare Function InitWTOPCsvr Lib "WtOPCSvr" Alias "_InitWTOPCsvr@8" (ByRef CLSID_Svr As Byte, ByVal ServerRate As Integer) As Integer

    Private Declare Function UninitWTOPCsvr Lib "WtOPCSvr" Alias "_UninitWTOPCsvr@0" () As Integer

    Private Declare Function ResetServerRate Lib "WtOPCSvr" Alias "_ResetServerRate@4" (ByVal serverRate As UInteger) As Integer

    Private Declare Function SetVendorInfo Lib "WtOPCSvr" Alias "_SetVendorInfo@4" (ByVal VendorInfo As String) As Integer

    Private Declare Function UpdateRegistry Lib "WtOPCSvr" Alias "_UpdateRegistry@16" (ByRef CLSID_Svr As Byte, ByVal Name As String, ByVal Descr As String, ByVal ExePath As String) As Integer

    Private Declare Function AddLocalServiceKeysToRegistry Lib "WtOPCSvr" Alias "_AddLocalServiceKeysToRegistry@4" (ByVal Name As String) As Integer

    Private Declare Function UnregisterServer Lib "WtOPCSvr" Alias "_UnregisterServer@8" (ByRef CLSID_Svr As Byte, ByVal Name As String) As Integer

    ''' <summary>
    ''' An Object marshaled as UnmanagedType.Struct travels as a 16-byte VARIANT, so the alias size
    ''' of 28 is 4 for the name pointer, 16 for the value and 4 each for the Short and the Integer.
    ''' The result is the new tag handle, and AddTag treats -1 as a failure.
    ''' </summary>
    Private Declare Function CreateTag Lib "WtOPCSvr" Alias "_CreateTag@28" (ByVal name As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal value As Object, ByVal initialQuality As Short, ByVal isWritable As Integer) As Integer

    Private Declare Function UpdateTag Lib "WtOPCSvr" Alias "_UpdateTag@24" (ByVal tagHandle As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal value As Object, ByVal quality As Short) As Integer

    ''' <summary>
    ''' The 64-bit Timestamp brings the argument size to 4 + 16 + 4 + 8 = 32;
    ''' UpdateTagWithTimeStamp(item, ...) fills it with Date.ToFileTime.
    ''' </summary>
    Private Declare Function UpdateTagWithTimeStamp Lib "WtOPCSvr" Alias "_UpdateTagWithTimeStamp@32" (ByVal TagHandle As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal Value As Object, ByVal Quality As Short, ByVal Timestamp As Long) As Integer

    Private Declare Function UpdateTagByName Lib "WtOPCSvr" Alias "_UpdateTagByName@24" (ByVal Name As String, ByVal Value As Object, ByVal Quality As Short) As Integer

    Private Declare Function StartUpdateTags Lib "WtOPCSvr" Alias "_StartUpdateTags@0" () As Integer

    Private Declare Function UpdateTagToList Lib "WtOPCSvr" Alias "_UpdateTagToList@24" (ByVal TagHandle As Integer, ByVal Value As Object, ByVal Quality As Short) As Integer

    Private Declare Function EndUpdateTags Lib "WtOPCSvr" Alias "_EndUpdateTags@0" () As Integer

    Private Declare Function SetTagProperties Lib "WtOPCSvr" Alias "_SetTagProperties@28" (ByVal tagHandle As Integer, ByVal propertyID As Integer, ByVal description As String, ByVal value As Object) As Integer

    Private Declare Function ReadTag Lib "WtOPCSvr" Alias "_ReadTag@8" (ByVal TagHandle As Integer, ByRef Value As Object) As Integer

    Private Declare Function ReadTagWithTimeStamp Lib "WtOPCSvr" Alias "_ReadTagWithTimeStamp&16" (ByVal TagHandle As Integer, ByRef Value As Object, ByRef Quality As Short, ByRef Timestamp As FileTime) As Integer

    ''' <summary>
    ''' onOff is passed as -1 when a tag is created or released by a client, and as 0 when a client
    ''' requests the tag.
    ''' </summary>
    Private Declare Function SuspendTagUpdates Lib "WtOPCSvr" Alias "_SuspendTagUpdates@8" (ByVal tagHandle As Integer, ByVal onOff As Integer) As Integer

    Private Declare Function RemoveTag Lib "WtOPCSvr" Alias "_RemoveTag@4" (ByVal tagHandle As Integer) As Integer

    Private Declare Function NumbrClientConnections Lib "WtOPCSvr" Alias "_NumbrClientConnections@0" () As Integer

    Private Declare Sub SetServerState Lib "WtOPCSvr" Alias "_SetServerState@4" (ByVal svrState As OPCSERVERSTATE)

    Private Declare Function RefreshAllClients Lib "WtOPCSvr" Alias "_RefreshAllClients@0" () As Integer

    Private Declare Function ConvertVBDateToFileTime1 Lib "WtOPCSvr" Alias "_ConvertVBDateToFileTime1@8" (ByRef VBDate As Date, ByRef Timestamp As Double) As Integer

    Private Declare Function ConvertFileTimeToVBDate1 Lib "WtOPCSvr" Alias "_ConvertFileTimeToVBDate1@8" (ByRef Timestamp As Double, ByRef VBDate As Date) As Integer

    Private Declare Function Deactivate30MinTimer Lib "WtOPCSvr" Alias "_Deactivate30MinTimer@4" (ByVal authorization As String) As Integer

    Private Declare Sub _RequestDisconnect Lib "WtOPCSvr" Alias "_RequestDisconnect@0" ()

    Private Declare Function UserAEMessage Lib "WtOPCSvr" Alias "_UserAEMessage@8" (ByRef Msg As Byte, ByVal Severity As Integer) As Integer

    Private Declare Function SetItemLevelAlarm Lib "WtOPCSvr" Alias "_SetItemLevelAlarm@20" (ByVal TagHandle As Integer, ByVal LevelID As Integer, ByVal Limit As Single, ByVal Severity As Integer, ByVal Enabled As Integer) As Integer

    Private Declare Function GetItemLevelAlarm Lib "WtOPCSvr" Alias "_GetItemLevelAlarm@20" (ByVal TagHandle As Integer, ByVal LevelID As Integer, ByRef Limit As Single, ByRef Severity As Integer, ByRef Enabled As Integer) As Integer

    Private Declare Function EnableWriteNotification Lib "WtOPCSvr" Alias "_EnableWriteNotification@8" (ByVal callback As WriteDelegate, ByVal convertToNative As Integer) As Integer

    Private Declare Function EnableUnknownItemNotification Lib "WtOPCSvr" Alias "_EnableUnknownItemNotification@4" (ByVal callback As UnknownItemDelegate) As Integer

    Private Declare Function EnableItemRemovalNotification Lib "WtOPCSvr" Alias "_EnableItemRemovalNotification@4" (ByVal callback As ItemRemovedDelegate) As Integer

    Private Declare Function EnableDisconnectNotification Lib "WtOPCSvr" Alias "_EnableDisconnectNotification@4" (ByVal callback As DisconnectDelegate) As Integer

    Private Declare Function EnableEventMsgs Lib "WtOPCSvr" Alias "_EnableEventMsgs@4" (ByVal callback As EventMsgDelegate) As Integer

    Private Declare Function EnableDeviceRead Lib "WtOPCSvr" Alias "_EnableDeviceRead@4" (ByVal callback As DeviceReadDelegate) As Integer

#End Region

#Region "Dichiarazioni costanti per tipizzare la chiamata API OPC"
    ''' <summary>
    ''' These bounds clamp the rate both in Initialize and in the ServerRate setter; for example, 5
    ''' becomes 10 and 20000 becomes 10000.
    ''' </summary>
    Public Const ServerRateMin As Integer = 10
    Public Const ServerRateMax As Integer = 10000

#End Region

#Region "Dichiarazioni Delegate of Callback API OPC"

    ''' <summary>
    ''' These are the managed signatures the native library calls back into, and each is bound to
    ''' one private method below.
    ''' </summary>
    Private Delegate Sub WriteDelegate(ByVal itemHandle As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> ByRef newValue As Object, ByRef deviceError As Integer)

    Private Delegate Sub UnknownItemDelegate(ByVal path As String, ByVal item As String)

    Private Delegate Sub ItemRemovedDelegate(ByVal itemhandle As Integer, ByVal pathName As String, ByVal itemName As String)

    Private Delegate Sub DisconnectDelegate(ByVal nConnects As Integer)

    Private Delegate Sub EventMsgDelegate(ByVal msg As String)

    Private Delegate Sub DeviceReadDelegate(ByVal tagHandle As Integer, ByRef newValue As Object, ByRef quality As Short, ByRef timestamp As Date)

    ''' <summary>
    ''' Holds the two 32-bit halves of a 64-bit file time; only the ReadTagWithTimeStamp declaration
    ''' uses it.
    ''' </summary>
    Private Structure FileTime
        Public dwLowDateTime As Integer
        Public dwHighDateTime As Integer
    End Structure

    ''' <summary>
    ''' These state values are handed to SetServerState, and Initialize sets OPC_STATUS_RUNNING as
    ''' its last step.
    ''' </summary>
    Private Enum OPCSERVERSTATE
        OPC_STATUS_RUNNING = 1
        OPC_STATUS_FAILED = 2
        OPC_STATUS_NOCONFIG = 3
        OPC_STATUS_SUSPENDED = 4
        OPC_STATUS_TEST = 5
    End Enum

#End Region

    ''' <summary>
    ''' The default of 500 applies only until Initialize overwrites it with its clamped argument.
    ''' </summary>
    Private mServerRate As Integer = 500
    ''' <summary>
    ''' Root tag that publishes the native client count; initTags creates it and the timer refreshes
    ''' it.
    ''' </summary>
    Private mVariableClientConnected As VarInternal

    'Dictionary delle Variabili per ottimizzare la ricerca dell'OpcItem (tramite Handle)
    Private mOPCItemsHandle As New Dictionary(Of Integer, IVariable)
    ''' <summary>
    ''' Second index over the same variables, keyed by ItemID, which UnknownItemCallback uses
    ''' because clients request items by name. AddTag and RemoveTag always change both indexes
    ''' together.
    ''' </summary>
    Private mOPCItemsID As New Dictionary(Of String, IVariable)
    ''' <summary>
    ''' Declared WithEvents so that mTimer_Elapsed is wired to whichever instance initTags assigns.
    ''' </summary>
    Private WithEvents mTimer As Timers.Timer

    Private mLogger As Landador.WelroFen.Log
    ''' <summary>
    ''' Optional factories taken from the five-argument Initialize; they are Nothing when the
    ''' three-argument overload is used.
    ''' </summary>
    Private mOnAddDynamicItem As AddDynamicItemDelegate
    Private mOnRemoveDynamicItem As RemoveDynamicItemDelegate

    Public Event Disconnect(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' The event is raised with Nothing as sender, not with this server.
    ''' </summary>
    Private Sub OnDisconnect()
        Dim ev As New System.EventArgs
        RaiseEvent Disconnect(Nothing, ev)
    End Sub

    Public ReadOnly Property VariableClientConnected() As VarInternal
        Get
            Return mVariableClientConnected
        End Get
    End Property

    'Variabile nel quale viene memorizzato il Delegate dell'istanza Callback esposta alla DLL nativa.
    'Serve per evitare che il Delegate venga raccolto dal Garbage Collector
    Private mWriteCallbackPtr As New WriteDelegate(AddressOf WriteCallback)
    Private mUnknownItemCallbackPtr As New UnknownItemDelegate(AddressOf UnknownItemCallback)
    Private mItemRemovedCallbackPtr As New ItemRemovedDelegate(AddressOf ItemRemovedCallback)
    Private mDisconnectCallbackPtr As New DisconnectDelegate(AddressOf DisconnectCallback)
    Private mEventMsgCallbackPtr As New EventMsgDelegate(AddressOf EventMsgCallback)
    Private mDeviceReadCallbackPtr As New DeviceReadDelegate(AddressOf DeviceReadCallback)

    ''' <summary>
    ''' Queries the native library on every read; the count is not cached.
    ''' </summary>
    Public ReadOnly Property ClientConnections() As Integer
        Get
            Return NumbrClientConnections()
        End Get
    End Property

    Public Property ServerRate() As Integer
        Get
            Return mServerRate
        End Get
        Set(ByVal Value As Integer)
            If Value < ServerRateMin Then Value = ServerRateMin
            If Value > ServerRateMax Then Value = ServerRateMax
            ' The native rate is reset only when the clamped value differs; with the rate at 10,
            ' assigning 5 clamps to 10 and makes no native call.
            If mServerRate <> Value Then
                mServerRate = Value
                ' Changing the rate is passed to the running native server, keeping its tags.
                ResetServerRate(CUInt(mServerRate))
            End If
        End Set
    End Property

    Public ReadOnly Property Logger() As Landador.WelroFen.Log
        Get
            Return mLogger
        End Get
    End Property

    ''' <summary>
    ''' Initialize runs this after InitWTOPCsvr, so the tag is created on the started server. The
    ''' root flag makes the ItemID just "ClientConnected", so AddTag accepts the tag without a
    ''' parent.
    ''' </summary>
    Private Sub initTags()
        ' CLIENT CONNESSI
        mVariableClientConnected = New VarInternal("ClientConnected", String.Empty, False, 0, Nothing, True)
        AddTag(mVariableClientConnected, Quality.Good)

        ' INIZIALIZZAZIONE TIMER
        mTimer = New Timers.Timer(1000)
        mTimer.Start()
    End Sub

    Private Sub mTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles mTimer.Elapsed
        Dim iClientConnected As Integer = NumbrClientConnections()
        ' Value is written only when the count changes, so a steady count makes no native update.
        ' Each change is pushed to OPC by the VarInternal setter whenever the tag's Handle is
        ' positive.
        If iClientConnected <> CInt(mVariableClientConnected.Value) Then
            mVariableClientConnected.Value = iClientConnected
        End If
    End Sub

    ''' <summary>
    ''' With no dynamic-item factories, a requested item that is not already registered is only
    ''' logged.
    ''' </summary>
    Public Sub Initialize(ByVal serverRate As Integer, ByVal logger As Landador.WelroFen.Log, ByVal demo As Boolean)
        Initialize(serverRate, logger, demo, Nothing, Nothing)
    End Sub

    Public Sub Initialize(ByVal serverRate As Integer, ByVal logger As Landador.WelroFen.Log, ByVal demo As Boolean, ByVal onAddDynamicItem As AddDynamicItemDelegate, ByVal onRemoveDynamicItem As RemoveDynamicItemDelegate)
        mOnAddDynamicItem = onAddDynamicItem
        mOnRemoveDynamicItem = onRemoveDynamicItem
        mLogger = logger
        Call Deactivate30MinTimer("YOUR-WTOPCSVR-AUTHORIZATION-CODE")

        ' This is the same clamp as the ServerRate setter, but it writes the field directly, so
        ' ResetServerRate is not called before the server exists.
        If serverRate < ServerRateMin Then serverRate = ServerRateMin
        If serverRate > ServerRateMax Then serverRate = ServerRateMax
        mServerRate = serverRate
        Call SetVendorInfo(Configurazione.App.Azienda)
        ' The first byte of the application GUID's 16-byte array is passed by reference as the
        ' CLSID argument.
        Call InitWTOPCsvr(Configurazione.App.GUID.ToByteArray()(0), mServerRate)
        ' The notification hooks are registered before initTags creates the first tag and before
        ' the state is set to running.
        Call EnableWriteNotification(mWriteCallbackPtr, 0)
        Call EnableDisconnectNotification(mDisconnectCallbackPtr)
        Call EnableUnknownItemNotification(mUnknownItemCallbackPtr)
        Call EnableItemRemovalNotification(mItemRemovedCallbackPtr)
        Call EnableEventMsgs(mEventMsgCallbackPtr)
        initTags()
        SetServerState(OPCSERVERSTATE.OPC_STATUS_RUNNING)
    End Sub

    ''' <summary>
    ''' Registers a variable only once, and only if its ItemID is non-empty and its Handle is 0 or
    ''' less. The native result is written into Handle before it is checked, so a failed CreateTag
    ''' leaves -1 and a later AddTag retries. New tags start with updates suspended until a client
    ''' requests them. Because Dictionary.Add throws on a duplicate key, a second variable with an
    ''' ItemID already present raises ArgumentException.
    ''' </summary>
    Public Sub AddTag(ByVal item As IVariable, ByVal quality As Quality)
        With item
            If Not String.IsNullOrEmpty(.ItemID) AndAlso .Handle <= 0 Then
                ' Se l'Handle è già maggiore di zero non lo ricreo:
                ' una Variabile può essere aggiunta una volta sola
                .Handle = CreateTag(.ItemID, .Value, CType(quality, System.Int16), CType(.IsWritable, System.Int32))
                If .Handle <> -1 Then
                    ' Variabile (Tag) creato correttamente.
                    ' Aggiungo la Variabile al Dictionary
                    ' N.B. .Handle è la Chiave
                    SuspendTagUpdates(.Handle, CType(-1, System.Int32))
                    mOPCItemsHandle.Add(.Handle, item)
                    mOPCItemsID.Add(.ItemID, item)
                Else
                    ' Variabile (Tag) NON creato
                    mLogger.WriteError("Add Var NOT OK: " & item.ItemID, True)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Acts only on a positive Handle. It clears both indexes first (Dictionary.Remove ignores
    ''' missing keys), then deletes the native tag, then resets Handle to 0 so that AddTag can
    ''' register the variable again.
    ''' </summary>
    Public Sub RemoveTag(ByVal item As IVariable, ByVal quality As Quality)
        With item
            If .Handle > 0 Then
                ' Variabile (Tag) da eliminare:
                '  - la rimuovo dal Dictionary
                mOPCItemsHandle.Remove(.Handle)
                mOPCItemsID.Remove(.ItemID)
                ' This call resolves to the native RemoveTag declaration through its Integer
                ' argument, not to this method.
                RemoveTag(.Handle)
                ' Se elimino la Variabile (Tag) resetto l'Handle
                .Handle = 0
            End If
        End With
    End Sub

    ''' <summary>
    ''' Forwards without checking Handle, because VarInternal.Value calls it only when Handle is
    ''' positive. The inner call resolves to the native declaration through its Integer handle.
    ''' </summary>
    Public Sub UpdateTag(ByVal item As IVariable, ByVal quality As Quality)
        With item
            UpdateTag(.Handle, .Value, CType(quality, System.Int16))
        End With
    End Sub

    Public Sub UpdateTagWithTimeStamp(ByVal item As IVariable, ByVal quality As Quality, ByVal timestamp As Date)
        With item
            ' Date.ToFileTime treats a Local or Unspecified date as local time and converts it to
            ' UTC 100-nanosecond intervals since 1601, the 64-bit form declared for Timestamp.
            UpdateTagWithTimeStamp(.Handle, .Value, CType(quality, System.Int16), timestamp.ToFileTime())
        End With
    End Sub

    Public Sub RequestDisconnect()
        _RequestDisconnect()
    End Sub

    'Callback:
    ' Callback che cattura il cambio Valore della Variabile da Client OPC.
    Private Sub WriteCallback(ByVal itemHandle As Integer, ByRef newValue As Object, ByRef deviceError As Integer)
        ' deviceError starts at 0 and is set to a nonzero code only when the write is refused.
        deviceError = 0
        ' The lookup uses the handle the native library reports, which AddTag stored as the key.
        Dim item As IVariable = mOPCItemsHandle(itemHandle)
        If Not item Is Nothing Then
            ' Client OPC ha REQUEST di setting:
            ' dinamicamente si invoca la Function WriteVarInternal()
            ' del Driver Padre (Dispositivo).

            If Not Landador.modMain.LandadorApplication.DriverAvviato Then

                ' While the driver is not started, the write is refused before the value reaches
                ' the variable.
                deviceError = -2147467260
                Return
            End If


            ' WriteValue hands the value to the variable's parent. A False result sets the second
            ' error code, and nothing is logged.
            If Not item.WriteValue(newValue) Then
                deviceError = -1073479669
                Return
            End If

            ' Logged only after a successful write; it shows item.Value as read at this point next
            ' to the value the client sent.
            Me.mLogger.WriteTrace(TestiCommon.ScritturaOpcItem.FormatWith(item.ItemID, item.Name, item.TipoDatiToString, Converter.AllToString(item.Value), Converter.AllToString(newValue)), True)
        End If
    End Sub

    'Callback che cattura la richiesta di un Item non ancora attivo da Client OPC
    Private Sub UnknownItemCallback(ByVal path As String, ByVal item As String)
        ' A client has asked for an item. A registered ItemID gets its updates resumed (onOff 0)
        ' and is marked subscribed. Otherwise the dynamic factory, if one is set, is asked to
        ' create it; a name with neither is logged as an error.
        mLogger.WriteTrace(TestiCommon.OPC_Requested_Item.FormatWith(item), True)
        Dim var As IVariable
        If mOPCItemsID.ContainsKey(item) Then
            var = mOPCItemsID(item)
            SuspendTagUpdates(var.Handle, CType(0, System.Int32))
            var.Subscribed = True
            Return
        End If

        If mOnAddDynamicItem Is Nothing Then
            mLogger.WriteError(TestiCommon.StrOPCitem.FormatWith(item), True)
            Return
        End If

        ' The returned variable is resumed through its Handle, which is a native handle only once
        ' the variable has been added with AddTag. A Nothing result is ignored.
        var = mOnAddDynamicItem.Invoke(item)
        If Not var Is Nothing Then
            SuspendTagUpdates(var.Handle, CType(0, System.Int32))
            var.Subscribed = True
        End If
    End Sub

    'Callback che cattura la rimozione Variabile da Client OPC.
    Private Sub ItemRemovedCallback(ByVal itemHandle As Integer, ByVal pathName As String, ByVal itemName As String)
        ' The key check means removals of tags absent from the index do nothing. Updates are
        ' suspended again and the variable is unsubscribed. Only variables whose Dynamic is True
        ' reach the remove delegate, and VarInternal.Dynamic always returns False.
        If mOPCItemsHandle.ContainsKey(itemHandle) Then
            Dim item As IVariable = mOPCItemsHandle.Item(itemHandle)
            SuspendTagUpdates(item.Handle, CType(-1, System.Int32))
            item.Subscribed = False
            mLogger.WriteTrace(TestiCommon.OPC_Removed_Item.FormatWith(item.ItemID), True)

            If item.Dynamic Then
                Call mOnRemoveDynamicItem.Invoke(item)
            End If
        End If
    End Sub

    'Callback che cattura la Disconnessione del Client OPC.
    Private Sub DisconnectCallback(ByVal nConnects As Integer)
        ' Every native disconnect notification is logged and raises the Disconnect event.
        mLogger.WriteTrace(TestiCommon.OPC_disconnect, True)
        OnDisconnect()
    End Sub

    'Callback che cattura gli Eventi inerenti al Server OPC.
    Private Sub EventMsgCallback(ByVal msg As String)
    End Sub

    'Callback che cattura la Lettura dal Server OPC
    Private Sub DeviceReadCallback(ByVal tagHandle As Integer, ByRef newValue As Object, ByRef quality As Short, ByRef timestamp As Date)
        Call mLogger.WriteTrace("OPC Device Read", True)
    End Sub

#Region "IDisposable Support"
    ''' <summary>
    ''' Guards Dispose so that repeated calls stop the timer and uninitialise the native server only
    ''' once.
    ''' </summary>
    Private disposedValue As Boolean ' Per rilevare chiamate ridondanti

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' The timer is stopped and released, then the native server is shut down.
                If mTimer IsNot Nothing Then
                    mTimer.Stop()
                    mTimer.Dispose()
                End If
                ' The timer is stopped first so that no new client-count poll starts after the
                ' native library is shut down.
                UninitWTOPCsvr()
            End If
            Me.disposedValue = True
        End If
    End Sub

    ' Questo codice è aggiunto da Visual Basic per implementare in modo corretto il modello Disposable.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Non modificare questo codice. Inserire il codice di pulitura in Dispose(ByVal disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class

End Namespace
