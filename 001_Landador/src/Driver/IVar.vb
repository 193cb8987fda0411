Namespace Driver
#Region "Lettura asincrona da eventi"
    ''' <summary>
    ''' The quality travels with the item, so a handler can reject a Bad value without another read.
    ''' </summary>
    Public Delegate Sub TagDelegate(ByVal item As IVariable, ByVal quality As Quality)
    Public Delegate Sub TagWithTimestampDelegate(ByVal item As IVariable, ByVal quality As Quality, ByVal timestamp As DateTime)
#End Region

#Region "Gestione variabili dinamiche"
    ''' <summary>
    ''' The delegate gets an item name and returns the IVariable it built for it.
    ''' </summary>
    Public Delegate Function AddDynamicItemDelegate(ByVal item As String) As IVariable
    Public Delegate Sub RemoveDynamicItemDelegate(ByVal item As IVariable)

#End Region


    ''' <summary>
    ''' These are single codes, not flags. The Bad codes step by 4 from 0 to &amp;H1C and all sit
    ''' below Uncertain (&amp;H40), so any value under &amp;H40 is Bad.
    ''' </summary>
    Public Enum Quality As Short
        'DEFINITE 0x40 - 0xff 
        'NOT DEFINITE 0x40 (rilevato un errore della logica di questo dispositivo) bit che se settato indica che il dispositivo deve rivelare un problema di service 
        'BIT   0-1 Errore generico -0x00-         
        'BIT   2-3 Configuration Error -0x04-         
        'BIT   4-5 Not Connected -0x08-         
        'BIT   6-7 Device Failure -0x0C-         
        'BIT   8-9 Sensor Failure -0x10-         
        'BIT 10-11 Last Known Value -0x14-         
        'BIT 12-13 Error Comunicazione -0x18-         
        'BIT 14-15 Out Of Service -0x1C-         
        Bad = 0
        ConfigurationError = &H4
        NotConnected = &H8
        DeviceFailure = &HC
        SensorFailure = &H10
        LastKnownValue = &H14
        CommFailure = &H18
        OutOfService = &H1C

        'BIT   0-2: QUALITY BITS CONDITION = &HC0         
        Uncertain = &H40

        Good = &HC0
    End Enum

    Public Interface IVariable
        ReadOnly Property IsWritable As Boolean
        Event Updated(ByVal sender As Object, ByVal e As EventArgs)
        ReadOnly Property TipoDatiToString As String
        ''' <summary>
        ''' newValue is ByRef, so the implementation can change the caller's variable. The Boolean
        ''' is the result of the write.
        ''' </summary>
        Function WriteValue(ByRef newValue As Object) As Boolean
        Property Subscribed As Boolean
        Property Dynamic As Boolean
        Property Description As String
        Property Name As String
        ReadOnly Property ItemID As String
        ''' <summary>OPC tag handle: 0 no tag, -1 creation failed.</summary>
        Property Handle As Integer
        Property Value As Object
        Property Datatype As DriverProtocollo.ProtocolDataType
        Property Parent As Object
    End Interface
End Namespace
