Namespace Driver
    ''' <summary>Serial baud rates; the value is the rate.</summary>
    Public Enum BaudRateEnum
        B1200 = 1200
        B2400 = 2400
        B4800 = 4800
        B9600 = 9600
        B19200 = 19200
        B38400 = 38400
        B57600 = 57600
        B115200 = 115200
    End Enum
End Namespace
