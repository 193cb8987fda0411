Namespace Utils
    ''' <summary>Identifiers of the machine that the software licence binds to.</summary>
    Public NotInheritable Class HardwareInfo
        ''' <summary>Kinds of computer an installation code names (its high nibble).</summary>
        Public Enum Platforms
            PC
            Bpi_M3
        End Enum

        Private Sub New()
        End Sub

        Public Shared Function GetComputerType() As Platforms
            Return If(readFile("/proc/device-tree/model").Contains("BPI-M3"), Platforms.Bpi_M3, Platforms.PC)
        End Function

        ''' <summary>Serial number of the board's storage card (eMMC/SD); empty if there is none.</summary>
        Public Shared Function GetHDSerialNumber2() As String
            Return readFile("/sys/block/mmcblk0/device/serial")
        End Function

        ''' <summary>Processor ID from WMI; where WMI is missing, the machine ID of the system.</summary>
        Public Shared Function GetCpuID() As String
            Try
                Using s As New Management.ManagementObjectSearcher("SELECT ProcessorId FROM Win32_Processor")
                    For Each o In s.Get
                        Return CStr(o("ProcessorId"))
                    Next
                End Using
            Catch ex As Exception
            End Try
            Return readFile("/etc/machine-id")
        End Function

        Private Shared Function readFile(path As String) As String
            Try
                Return IO.File.ReadAllText(path).Trim(ChrW(0), " "c, ChrW(10))
            Catch ex As Exception
                Return String.Empty
            End Try
        End Function
    End Class

    ''' <summary>CRC-32 (IEEE 802.3, reflected polynomial &amp;HEDB88320) of the bytes given to ComputeHash.</summary>
    Public Class CRC32
        Public ReadOnly Property CRC32 As UInteger

        Public Sub ComputeHash(bytes() As Byte)
            Dim crc As UInteger = &HFFFFFFFFUI
            For Each b In bytes
                crc = crc Xor b
                For i = 1 To 8
                    crc = If((crc And 1UI) <> 0, (crc >> 1) Xor &HEDB88320UI, crc >> 1)
                Next
            Next
            _CRC32 = Not crc
        End Sub
    End Class

    Public NotInheritable Class ProcessUtils
        Private Sub New()
        End Sub

        ''' <summary>Collects the garbage of the process, finalizers included.</summary>
        Public Shared Sub CleanMemoryOfCurrentProcess()
            GC.Collect()
            GC.WaitForPendingFinalizers()
            GC.Collect()
        End Sub
    End Class
End Namespace
