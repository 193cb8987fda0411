Imports System

Namespace DriverIO
    Public Delegate Function CheckIncomingData(bytes As Byte()) As Integer
    ''' <summary>
    ''' Negative, so these codes never collide with zero or positive return values.
    ''' </summary>
    Public Enum CheckIncomingDataResult
        Wait = -1
        MessageComplete = -2
        ''' <summary>
        ''' 3 byte mancheranno ad essere letti!
        ''' </summary>
        FewBytes = -3
    End Enum
End Namespace
