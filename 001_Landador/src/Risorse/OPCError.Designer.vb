Namespace Risorse
    ''' <summary>
    '''  Classe di risorse fortemente tipizzata per la ricerca di stringhe localizzate e così via.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0")> _
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class OPCError
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '<summary>
        ' Restituisce l'istanza di ResourceManager nella cache utilizzata da questa classe.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Landador.OPCError", GetType(OPCError).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '<summary>
        ' Esegue l'override della proprietà CurrentUICulture del thread corrente per tutte le
        ' ricerche di risorse eseguite utilizzando questa classe di risorse fortemente tipizzata.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a The connection cannot be made because the maximum number of advises has been reached..
        '</summary>
        Friend Shared ReadOnly Property CONNECT_E_ADVISELIMIT() As String
            Get
                Return ResourceManager.GetString("CONNECT_E_ADVISELIMIT", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a The requested connection cannot be established..
        '</summary>
        Friend Shared ReadOnly Property CONNECT_E_CANNOTCONNECT() As String
            Get
                Return ResourceManager.GetString("CONNECT_E_CANNOTCONNECT", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a The connection has been terminated..
        '</summary>
        Friend Shared ReadOnly Property CONNECT_E_NOCONNECTION() As String
            Get
                Return ResourceManager.GetString("CONNECT_E_NOCONNECTION", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a The connection has been replaced by a new connection..
        '</summary>
        Friend Shared ReadOnly Property CONNECT_E_OVERRIDDEN() As String
            Get
                Return ResourceManager.GetString("CONNECT_E_OVERRIDDEN", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a Insufficient rights to perform call..
        '</summary>
        Friend Shared ReadOnly Property OPC_E_BADRIGHTS() As String
            Get
                Return ResourceManager.GetString("OPC_E_BADRIGHTS", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a Server canonical data type cannot be coerced as requested..
        '</summary>
        Friend Shared ReadOnly Property OPC_E_BADTYPE() As String
            Get
                Return ResourceManager.GetString("OPC_E_BADTYPE", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a Server is busy with internal processing..
        '</summary>
        Friend Shared ReadOnly Property OPC_E_BUSY() As String
            Get
                Return ResourceManager.GetString("OPC_E_BUSY", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a A deadband has not been specified for this item..
        '</summary>
        Friend Shared ReadOnly Property OPC_E_DEADBANDNOTSET() As String
            Get
                Return ResourceManager.GetString("OPC_E_DEADBANDNOTSET", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a The specified item does not have a deadband specified. Therefore the item does not support opc 3.0 deadband or analog..
        '</summary>
        Friend Shared ReadOnly Property OPC_E_DEADBANDNOTSUPPORTED() As String
            Get
                Return ResourceManager.GetString("OPC_E_DEADBANDNOTSUPPORTED", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a The attempted duplication failed. Either the name was invalid for the branch... .
        '</summary>
        Friend Shared ReadOnly Property OPC_E_DUPLICATENAME() As String
            Get
                Return ResourceManager.GetString("OPC_E_DUPLICATENAME", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a OPC server PIDs not valid.
        '</summary>
        Friend Shared ReadOnly Property OPC_E_INVALID_PID() As String
            Get
                Return ResourceManager.GetString("OPC_E_INVALID_PID", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a The name of a branch is not valid..
        '</summary>
        Friend Shared ReadOnly Property OPC_E_INVALIDBRANCHNAME() As String
            Get
                Return ResourceManager.GetString("OPC_E_INVALIDBRANCHNAME", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a The format of the contents of the configuration file is not valid..
        '</summary>
        Friend Shared ReadOnly Property OPC_E_INVALIDCONFIGFILE() As String
            Get
                Return ResourceManager.GetString("OPC_E_INVALIDCONFIGFILE", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a The continuation point is not valid..
        '</summary>
        Friend Shared ReadOnly Property OPC_E_INVALIDCONTINUATIONPOINT() As String
            Get
                Return ResourceManager.GetString("OPC_E_INVALIDCONTINUATIONPOINT", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a The filter string is not valid..
        '</summary>
        Friend Shared ReadOnly Property OPC_E_INVALIDFILTER() As String
            Get
                Return ResourceManager.GetString("OPC_E_INVALIDFILTER", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a The passed handle is not valid..
        '</summary>
        Friend Shared ReadOnly Property OPC_E_INVALIDHANDLE() As String
            Get
                Return ResourceManager.GetString("OPC_E_INVALIDHANDLE", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a The item is no longer available in the server address space..
        '</summary>
        Friend Shared ReadOnly Property OPC_E_INVALIDITEMID() As String
            Get
                Return ResourceManager.GetString("OPC_E_INVALIDITEMID", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a The time specified is not valid..
        '</summary>
        Friend Shared ReadOnly Property OPC_E_INVALIDTIME() As String
            Get
                Return ResourceManager.GetString("OPC_E_INVALIDTIME", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a The server does not support the requested buffer time..
        '</summary>
        Friend Shared ReadOnly Property OPC_E_NOBUFFERING() As String
            Get
                Return ResourceManager.GetString("OPC_E_NOBUFFERING", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a Querying not supported by current configuration..
        '</summary>
        Friend Shared ReadOnly Property OPC_E_NOINFO() As String
            Get
                Return ResourceManager.GetString("OPC_E_NOINFO", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a The passed handle is not valid, as no item has been added for it..
        '</summary>
        Friend Shared ReadOnly Property OPC_E_NOTFOUND() As String
            Get
                Return ResourceManager.GetString("OPC_E_NOTFOUND", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a The server has already finished reading the data for this request..
        '</summary>
        Friend Shared ReadOnly Property OPC_E_NOTSUPPORTED() As String
            Get
                Return ResourceManager.GetString("OPC_E_NOTSUPPORTED", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a public not yet implemented. Contact company for details..
        '</summary>
        Friend Shared ReadOnly Property OPC_E_PUBLIC() As String
            Get
                Return ResourceManager.GetString("OPC_E_PUBLIC", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a The requested time is not within the time range of the server&apos;s current process... .
        '</summary>
        Friend Shared ReadOnly Property OPC_E_RANGE() As String
            Get
                Return ResourceManager.GetString("OPC_E_RANGE", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a This item does not have a sample rate specified. Therefore the item does not support opc 3.0 sampling or rate is invalid..
        '</summary>
        Friend Shared ReadOnly Property OPC_E_RATENOTSET() As String
            Get
                Return ResourceManager.GetString("OPC_E_RATENOTSET", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a The Item ID is not valid for adding to the group..
        '</summary>
        Friend Shared ReadOnly Property OPC_E_UNKNOWNITEMID() As String
            Get
                Return ResourceManager.GetString("OPC_E_UNKNOWNITEMID", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a One of the items has a path which is not valid within the address space..
        '</summary>
        Friend Shared ReadOnly Property OPC_E_UNKNOWNPATH() As String
            Get
                Return ResourceManager.GetString("OPC_E_UNKNOWNPATH", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a The Condition has already been acknowledged..
        '</summary>
        Friend Shared ReadOnly Property OPC_S_ALREADYACKED() As String
            Get
                Return ResourceManager.GetString("OPC_S_ALREADYACKED", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a The value has been changed to meet the server&apos;s representation capabilities..
        '</summary>
        Friend Shared ReadOnly Property OPC_S_CLAMP() As String
            Get
                Return ResourceManager.GetString("OPC_S_CLAMP", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a A data value was purged from an underlying data queue..
        '</summary>
        Friend Shared ReadOnly Property OPC_S_DATAQUEUEOVERFLOW() As String
            Get
                Return ResourceManager.GetString("OPC_S_DATAQUEUEOVERFLOW", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a The Browse is already active. The requested operation was not started..
        '</summary>
        Friend Shared ReadOnly Property OPC_S_INUSE() As String
            Get
                Return ResourceManager.GetString("OPC_S_INUSE", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a The requested buffer time has been set to the server&apos;s nearest support time..
        '</summary>
        Friend Shared ReadOnly Property OPC_S_INVALIDBUFFERTIME() As String
            Get
                Return ResourceManager.GetString("OPC_S_INVALIDBUFFERTIME", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a The requested buffer size has been set to the servers nearest support size..
        '</summary>
        Friend Shared ReadOnly Property OPC_S_INVALIDMAXSIZE() As String
            Get
                Return ResourceManager.GetString("OPC_S_INVALIDMAXSIZE", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a The value has been set to the nearest value the server supports..
        '</summary>
        Friend Shared ReadOnly Property OPC_S_UNSUPPORTEDRATE() As String
            Get
                Return ResourceManager.GetString("OPC_S_UNSUPPORTEDRATE", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a Filter is the same as the previous filter for that ID..
        '</summary>
        Friend Shared ReadOnly Property OPCCPX_E_FILTER_DUPLICATE() As String
            Get
                Return ResourceManager.GetString("OPCCPX_E_FILTER_DUPLICATE", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a Name of error to add to the Error Return. The error message returned is &quot;Error encountered, Call OPCCPX_GetErrorString and use JavaScript Parsing.&quot;.
        '</summary>
        Friend Shared ReadOnly Property OPCCPX_E_FILTER_ERROR() As String
            Get
                Return ResourceManager.GetString("OPCCPX_E_FILTER_ERROR", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a Filter contains invalid information..
        '</summary>
        Friend Shared ReadOnly Property OPCCPX_E_FILTER_INVALID() As String
            Get
                Return ResourceManager.GetString("OPCCPX_E_FILTER_INVALID", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a Type requested for the item has changed. (i.e the requester converts the value from a vector of ULONG on a normal ULONG).
        '</summary>
        Friend Shared ReadOnly Property OPCCPX_E_TYPE_CHANGED() As String
            Get
                Return ResourceManager.GetString("OPCCPX_E_TYPE_CHANGED", resourceCulture)
            End Get
        End Property
        
        '<summary>
        ' Ricerca una stringa localizzata simile a The filter is a success, but no data is being stored or cached..
        '</summary>
        Friend Shared ReadOnly Property OPCCPX_S_FILTER_NO_DATA() As String
            Get
                Return ResourceManager.GetString("OPCCPX_S_FILTER_NO_DATA", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
