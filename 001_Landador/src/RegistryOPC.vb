''' <summary>
''' Writes and removes the HKEY_CLASSES_ROOT entries that register a COM server under the GUID, name
''' and ProgID given to the constructor. AggiungiRegistrazioni creates four trees: CLSID\{GUID} with
''' its category, ProgID and optional LocalServer32 subkeys; a root key named by the ProgID that
''' points back to the GUID; and AppID keys under both the name and the GUID. EliminaRegistrazioni
''' deletes those same four trees, each only when containsSubKey finds it. The isService flag
''' chooses between launching the executable at the stored path as the interactive user and naming a
''' Windows service to run.
''' </summary>
Friend Class RegistryOPC

#Region "Costanti"
    Private Const IMPLEMENTED_CATEGORIES As String = "Implemented Categories"
    Private Const LOCAL_SERVER_32 As String = "LocalServer32"
    Private Const PROG_ID As String = "ProgID"
    Private Const APP_ID As String = "AppID"
    Private Const CLSID As String = "CLSID"
    Private Const OPC As String = "OPC"
    Private Const AUTHENTICATION_LEVEL As String = "AuthenticationLevel"
    Private Const RUN_AS As String = "RunAs"
    Private Const INTERACTIVE_USER As String = "Interactive User"
    Private Const LOCAL_SERVICE As String = "LocalService"
    Private Const OPC_10 As String = "{63D5F430-CFE4-11D1-B2C8-0060083BA1FB}"
    Private Const OPC_20 As String = "{63D5F432-CFE4-11D1-B2C8-0060083BA1FB}"
#End Region

#Region "Membri privati"
    ''' <summary>
    ''' Set only by the constructor; mGUID serves both as the CLSID key name and as the AppID, so
    ''' the class and its AppID share one identifier.
    ''' </summary>
    Private mGUID As String
    Private mOPCName As String
    Private mName As String
    Private mPath As String
    Private mServiceName As String
#End Region

    Public Sub New(name As String, GUID As String, OPCName As String, path As String, serviceName As String)
        mName = name
        mGUID = GUID
        mOPCName = OPCName
        mPath = path
        mServiceName = serviceName
    End Sub

    ''' <summary>
    ''' Aggiunge le varie registrazioni al registro di windows relative al componente OPC, perchè possa essere
    ''' utilizzabile da client opc come LabView
    ''' </summary>
    ''' <remarks>Dovrebbe essere Friend, ma non posso accedere dal progetto setup</remarks>
    Public Sub AggiungiRegistrazioni(isService As Boolean)

        'Creo i riferimenti agli hive di windows
        Dim hiveCLSID As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(CLSID)
        ' CreateSubKey opens the key when it already exists, so running this again overwrites the
        ' values instead of failing; closing the hive leaves the subkey obtained from it open.
        Dim keyCLSID As Microsoft.Win32.RegistryKey = hiveCLSID.CreateSubKey(mGUID)
        hiveCLSID.Close()

        'Definizione key CLSID
        keyCLSID.SetValue(String.Empty, mName, Microsoft.Win32.RegistryValueKind.String)
        keyCLSID.SetValue(APP_ID, mGUID, Microsoft.Win32.RegistryValueKind.String)

        'Definizione Implemented Categories
        Dim keyImpClass As Microsoft.Win32.RegistryKey = keyCLSID.CreateSubKey(IMPLEMENTED_CATEGORIES)

        'Definizione OPC 1.0
        Dim keyOpc10 As Microsoft.Win32.RegistryKey
        ' Both category keys are created empty, with an empty default value.
        keyOpc10 = keyImpClass.CreateSubKey(OPC_10)
        keyOpc10.SetValue(String.Empty, String.Empty, Microsoft.Win32.RegistryValueKind.String)
        keyOpc10.Close()

        'Definizione OPC 2.0
        Dim keyOpc20 As Microsoft.Win32.RegistryKey
        keyOpc20 = keyImpClass.CreateSubKey(OPC_20)
        keyOpc20.SetValue(String.Empty, String.Empty, Microsoft.Win32.RegistryValueKind.String)
        keyOpc20.Close()

        keyImpClass.Close()

        ' Only for a non-service install does COM get the executable path; a service is found
        ' through the LocalService value written at the end.
        If Not isService Then
            'Definizione LocalServer32
            Dim keyLocal As Microsoft.Win32.RegistryKey = keyCLSID.CreateSubKey(LOCAL_SERVER_32)
            keyLocal.SetValue(String.Empty, mPath, Microsoft.Win32.RegistryValueKind.String)
            keyLocal.Close()
        End If

        'Definizione ProgID
        Dim keyProgID As Microsoft.Win32.RegistryKey
        keyProgID = keyCLSID.CreateSubKey(PROG_ID)
        keyProgID.SetValue(String.Empty, mOPCName, Microsoft.Win32.RegistryValueKind.String)
        keyProgID.Close()

        'Chiudo tutte le chiavi aperte nelle definizioni precedenti
        keyCLSID.Close()

        ' Root key named by the ProgID; its CLSID subkey maps the ProgID back to the GUID.
        Dim keyversionIndependentProgID As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(mOPCName)
        keyversionIndependentProgID.SetValue(String.Empty, mName, Microsoft.Win32.RegistryValueKind.String)

        'Inserimento CLSID versionIndependentProgID
        keyCLSID = keyversionIndependentProgID.CreateSubKey(CLSID)
        keyCLSID.SetValue(String.Empty, mGUID, Microsoft.Win32.RegistryValueKind.String)
        keyCLSID.Close()

        'Inserimento OPC versionIndependentProgID
        keyCLSID = keyversionIndependentProgID.CreateSubKey(OPC)
        keyCLSID.SetValue(String.Empty, String.Empty, Microsoft.Win32.RegistryValueKind.String)
        keyCLSID.Close()

        keyversionIndependentProgID.Close()

        Dim hiveAppID As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(APP_ID)
        ' AppID key named by mName, whose AppID value points to the GUID key written next.
        keyCLSID = hiveAppID.CreateSubKey(mName)
        hiveAppID.Close()

        keyCLSID.SetValue(String.Empty, mName, Microsoft.Win32.RegistryValueKind.String)
        keyCLSID.SetValue(APP_ID, mGUID, Microsoft.Win32.RegistryValueKind.String)
        keyCLSID.Close()

        ' Reopened because the hive was closed just above.
        hiveAppID = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(APP_ID)
        keyCLSID = hiveAppID.CreateSubKey(mGUID)
        hiveAppID.Close()

        keyCLSID.SetValue(String.Empty, mName, Microsoft.Win32.RegistryValueKind.String)
        keyCLSID.SetValue(AUTHENTICATION_LEVEL, 1, Microsoft.Win32.RegistryValueKind.DWord)

        ' A service install names the service to start; otherwise the server runs as the
        ' interactive user.
        If (isService) Then
            'Inserimento Local Service
            keyCLSID.SetValue(LOCAL_SERVICE, mServiceName, Microsoft.Win32.RegistryValueKind.String)
        Else
            'Impedisco il remote connection
            keyCLSID.SetValue(RUN_AS, INTERACTIVE_USER, Microsoft.Win32.RegistryValueKind.String)
        End If
        keyCLSID.Close()

    End Sub

    ''' <summary>
    ''' Elimina le registrazioni precedenetmente inserite al registro di windows.
    ''' </summary>
    ''' <remarks>Dovrebbe essere Friend, ma non posso accedere dal progetto setup</remarks>
    Public Sub EliminaRegistrazioni()

        ' CreateSubKey rather than OpenSubKey, so the hive is created if absent and there is a key
        ' to check below.
        Dim hiveCLSID As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(CLSID)
        ' Each delete is guarded because DeleteSubKeyTree throws when the subkey does not exist,
        ' so removing registrations that were never written, or removing twice, does not fail.
        If containsSubKey(hiveCLSID, mGUID) Then
            hiveCLSID.DeleteSubKeyTree(mGUID)
        End If
        hiveCLSID.Close()

        If containsSubKey(Microsoft.Win32.Registry.ClassesRoot, mOPCName) Then
            Microsoft.Win32.Registry.ClassesRoot.DeleteSubKeyTree(mOPCName)
        End If

        Dim hiveAppID As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(APP_ID)
        If containsSubKey(hiveAppID, mName) Then
            hiveAppID.DeleteSubKeyTree(mName)
        End If
        hiveAppID.Close()

        ' Reopened for the GUID entry, as the hive was closed above.
        hiveAppID = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(APP_ID)
        If containsSubKey(hiveAppID, mGUID) Then
            hiveAppID.DeleteSubKeyTree(mGUID)
        End If
        hiveAppID.Close()

    End Sub

    ''' <summary>
    ''' Loads every subkey name of reg on each call and compares case-insensitively; a key with no
    ''' subkeys gives False.
    ''' </summary>
    Private Function containsSubKey(reg As Microsoft.Win32.RegistryKey, subKeyName As String) As Boolean
        Dim list As New List(Of String)
        list.AddRange(reg.GetSubKeyNames)
        ' Key names ignore case (Mono keeps them in lower case).
        Return list.Contains(subKeyName, StringComparer.OrdinalIgnoreCase)
    End Function

End Class
