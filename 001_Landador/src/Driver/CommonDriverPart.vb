' Holds shared driver enumerations for connection state, numeric command codes, symbolic variable
' identifiers and the transport kind (serial COM, TCP or UDP).
Namespace Driver
    
    ''' <summary>
    ''' Stored as UShort; members take the implicit values 0 to 4 in declaration order.
    ''' </summary>
    Public Enum StatoEnum As UShort
        Disconnesso
        Connesso
        Errore
        Indefinito
        LastKnowValue
    End Enum

    ''' <summary>
    ''' The values are explicit and have gaps (8, 10, 12 and others are missing), so they are fixed
    ''' codes; renumbering them would change what is sent.
    ''' </summary>
    Public Enum ComandiEnum
        MotorStatusLowByte = 0
        MotorStatusHighByte = 1
        Warning = 2
        DC_linkVoltage = 3
        DC_linkCurrent = 4
        TemperaturePowerModule = 5
        TargetValue = 6
        ActualValue = 7
        SenseOfDirection = 9
        TemperatureMotor = 11
        TemperatureElectronicBox = 14
        SetTargetValue = 16
        nMaxMSB = 20
        nMax = 21
        nMaxLSB = 22
        RatingFactor = 29
        HoursOperatedMSB = 36
        HoursOperatedLSB = 37
        Day = 38
        Month = 39
        Year = 40
        SN_Byte2 = 41
        SN_Byte1 = 42
        SN_Byte0 = 43
        ActualSpeed = 55
    End Enum

    ''' <summary>
    ''' The values are implicit and count from 0, so inserting a member shifts every member after
    ''' it.
    ''' </summary>
    Public Enum VariabiliEnum
        MotorStatus
        Warning
        LockedMotor
        nMax
        RatingFactorIsOn
        ActualSpeed
        TargetValue
        SetTargetValue
        SerialNumber
        ManufacturingDate
        TemperaturePowerModule
        TemperatureMotor
        TemperatureElectronicBox
        HoursOperated
        IsClockwise
        RatingFactor
    End Enum


    Public Enum TipiConnessione
        ConnCOM
        ConnTCP
        ConnUDP
    End Enum


End Namespace
