Namespace OPC
    ''' <summary>
    ''' Hex literals above &amp;H7FFFFFFF become negative Integers, for example &amp;HC0040001 =
    ''' -1073479679, so these values match HRESULTs compared as signed 32-bit numbers.
    ''' </summary>
    Public Enum OPCError As Integer

        'Access path errors:
        '        const HRESULT OPC_E_INVALIDHANDLE =     (HRESULT)0xC0040001L
        OPC_E_INVALIDHANDLE = &HC0040001

        'Request Parameter Errors, E_INVALIDARG  0x80070057L
        '        const HRESULT OPC_E_BADTYPE =           (HRESULT)0xC0040004L
        OPC_E_BADTYPE = &HC0040004

        'const HRESULT OPC_E_PUBLIC = (HRESULT)0xC0040005L
        OPC_E_PUBLIC = &HC0040005

        'const HRESULT OPC_E_BADRIGHTS = (HRESULT)0xC0040006L
        OPC_E_BADRIGHTS = &HC0040006

        'const HRESULT OPC_E_UNKNOWNITEMID = (HRESULT)0xC0040007L
        OPC_E_UNKNOWNITEMID = &HC0040007

        'const HRESULT OPC_E_INVALIDITEMID = (HRESULT)0xC0040008L
        OPC_E_INVALIDITEMID = &HC0040008

        'const HRESULT OPC_E_INVALIDFILTER = (HRESULT)0xC0040009L
        OPC_E_INVALIDFILTER = &HC0040009

        'const HRESULT OPC_E_UNKNOWNPATH = (HRESULT)0xC004000AL
        OPC_E_UNKNOWNPATH = &HC004000A

        'const HRESULT OPC_E_RANGE = (HRESULT)0xC004000BL
        OPC_E_RANGE = &HC004000B

        'const HRESULT OPC_E_DUPLICATENAME = (HRESULT)0xC004000CL
        OPC_E_DUPLICATENAME = &HC004000C

        OPC_S_UNSUPPORTEDRATE = &HC004000D

        OPC_S_CLAMP = &HC004000E

        OPC_S_INUSE = &HC004000F

        'const HRESULT OPC_E_INVALIDCONFIGFILE = (HRESULT)0xC0040010L
        OPC_E_INVALIDCONFIGFILE = &HC0040010

        'const HRESULT OPC_E_NOTFOUND = (HRESULT)0xC0040011L
        OPC_E_NOTFOUND = &HC0040011

        'const HRESULT OPC_E_INVALID_PID =  (HRESULT)0xC0040203L
        OPC_E_INVALID_PID = &HC0040203

        'DEADBAND errors:

        'const HRESULT OPC_E_DEADBANDNOTSET = (HRESULT)0xC0040400L
        OPC_E_DEADBANDNOTSET = &HC0040400

        'const HRESULT OPC_E_DEADBANDNOTSUPPORTED = (HRESULT)0xC0040401L
        OPC_E_DEADBANDNOTSUPPORTED = &HC0040401

        'Buffering errors:

        'const HRESULT OPC_E_NOBUFFERING =	(HRESULT)0xC0040402L	
        OPC_E_NOBUFFERING = &HC0040402

        'const HRESULT OPC_E_INVALIDCONTINUATIONPOINT =	(HRESULT)0xC0040403L
        OPC_E_INVALIDCONTINUATIONPOINT = &HC0040403

        OPC_S_DATAQUEUEOVERFLOW = &HC0040404

        'Enumerator: const HRESULT OPC_E_RATENOTSET = (HRESULT)0xC0040405L
        OPC_E_RATENOTSET = &HC0040405

        OPC_E_NOTSUPPORTED = &HC0040406

        'OPC Complex Data Error Codes	

        OPCCPX_E_TYPE_CHANGED = &HC0040407


        'OPCFilter interface   
        OPCCPX_E_FILTER_DUPLICATE = &HC0040408

        OPCCPX_E_FILTER_INVALID = &HC0040409

        OPCCPX_E_FILTER_ERROR = &HC004040A

        OPCCPX_S_FILTER_NO_DATA = &HC004040B

        'OPCAlarm and Event specific errors.
        OPC_S_ALREADYACKED = &H40200

        ''' <summary>
        ''' This and the two codes next to it have the top bit clear, so they stay positive and pass
        ''' a success test of value &gt;= 0.
        ''' </summary>
        OPC_S_INVALIDBUFFERTIME = &H40201

        OPC_S_INVALIDMAXSIZE = &H40202

        OPC_E_INVALIDBRANCHNAME = &HC0040207

        'const HRESULT OPC_E_INVALIDTIME = (HRESULT)0xC0040204L
        OPC_E_INVALIDTIME = &HC0040204

        'const HRESULT OPC_E_BUSY = (HRESULT)0xC0040205L
        OPC_E_BUSY = &HC0040205

        'const HRESULT OPC_E_NOINFO = (HRESULT)0xC0040206L
        OPC_E_NOINFO = &HC0040206

        'For the Connection point interface:
        'const HRESULT CONNECT_E_NOCONNECTION =	(HRESULT)0x80040200L
        CONNECT_E_NOCONNECTION = &H80040200

        'const HRESULT CONNECT_E_ADVISELIMIT =	(HRESULT)0x80040201L
        CONNECT_E_ADVISELIMIT = &H80040201

        'const HRESULT CONNECT_E_CANNOTCONNECT =	(HRESULT)0x80040202L
        CONNECT_E_CANNOTCONNECT = &H80040202

        'const HRESULT CONNECT_E_OVERRIDDEN =		(HRESULT)0x80040203L
        CONNECT_E_OVERRIDDEN = &H80040203

    End Enum

    ''' <summary>
    ''' S_OK (0) and S_FALSE (1) both mean success. Every E_ value has the top bit set and is
    ''' negative, for example E_FAIL = &amp;H80004005 = -2147467259, so checking the sign separates
    ''' success from failure.
    ''' </summary>
    Public Enum WinError As Integer
        'const HRESULT S_OK =			       (HRESULT)    0x00000000L
        S_OK = &H0

        'const HRESULT S_FALSE = 	       (HRESULT)    0x00000001L
        S_FALSE = &H1

        'const HRESULT E_NOTIMPL = 	       (HRESULT)    0x80004001L
        E_NOTIMPL = &H80004001

        'const HRESULT E_NOINTERFACE = 	   (HRESULT)    0x80004002L
        E_NOINTERFACE = &H80004002

        'const HRESULT E_ABORT = 	       (HRESULT)    0x80004004L
        E_ABORT = &H80004004

        'const HRESULT E_FAIL = 	           (HRESULT)    0x80004005L
        E_FAIL = &H80004005

        'const HRESULT E_OUTOFMEMORY = 	   (HRESULT)    0x8007000EL
        E_OUTOFMEMORY = &H8007000E

        'const HRESULT E_INVALIDARG = 	   (HRESULT)    0x80070057L
        E_INVALIDARG = &H80070057
    End Enum
End Namespace
