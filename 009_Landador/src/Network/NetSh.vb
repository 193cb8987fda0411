' Reads the IPv4 settings of active network adapters through System.Net.NetworkInformation and
' changes them by running netsh.exe. Adapters are named by their interface Name, and
' getNetworkInterface finds only those that GetIPv4NetworkInterfaces keeps: up, IPv4-capable and
' not loopback. Address changes build a netsh command line and run it through netshCmd. Any output
' other than empty or starting with OK. is treated as an error. SaveInterface returns a netsh
' interface dump, and RestoreInterface feeds such a script back to an interactive netsh.
Imports System.Net.NetworkInformation


Namespace Network
Public Class NetSh
    ''' <summary>
    ''' The private constructor prevents instances; every member is Shared.
    ''' </summary>
    Private Sub New()
    End Sub
    Public Shared Function SaveInterface() As String
        Return netshCmd("netsh interface dump")
    End Function

    Public Shared Sub RestoreInterface(Script As String)
        netshCmd1(Script)
    End Sub

    ''' <summary>
    ''' An empty adapter list gives Res(-1), which is a zero-length array.
    ''' </summary>
    Public Shared Function GetInterface() As String()
        Dim iface = GetIPv4NetworkInterfaces()
        Dim Res(iface.Count - 1) As String

        For i = 0 To iface.Count - 1
            Res(i) = iface(i).Name
        Next
        Return Res

    End Function

    ''' <summary>
    ''' Returns False both when no kept adapter has that name and when the adapter has no IPv4
    ''' properties.
    ''' </summary>
    Public Shared Function IsDHCP(scheda As String) As Boolean
        Dim Iface = getNetworkInterface(scheda)
        If Iface Is Nothing Then Return False

        Dim Properties = Iface.GetIPProperties().GetIPv4Properties()
        If Properties Is Nothing Then Return False

        Return Properties.IsDhcpEnabled

    End Function

    ''' <summary>
    ''' Keeps only IPv4 unicast addresses, each paired with its IPv4Mask in dotted form; an unknown
    ''' adapter gives an empty list.
    ''' </summary>
    Public Shared Function IPAdresses(scheda As String) As System.Collections.Generic.List(Of AddressSubnet)
        Dim Res = New List(Of AddressSubnet)
        Dim iface = getNetworkInterface(scheda)
        If iface Is Nothing Then Return Res
        Dim Properties = iface.GetIPProperties()

        For Each ip In Properties.UnicastAddresses
            If ip.Address.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then
                Dim ipAddr = New AddressSubnet
                ipAddr.Address = ip.Address.ToString
                ipAddr.SubnetMask = ip.IPv4Mask.ToString

                Res.Add(ipAddr)

            End If
        Next

        Return Res

    End Function

    Public Shared Function GetIPv4NetworkInterfaces() As Generic.List(Of Net.NetworkInformation.NetworkInterface)
        Dim res = New Generic.List(Of Net.NetworkInformation.NetworkInterface)
        res.AddRange(NetworkInterface.GetAllNetworkInterfaces())
        ' Walks backwards so that removing an item does not shift the items still to be visited.
        For i = res.Count - 1 To 0 Step -1
            Dim t = res(i)

            If t.OperationalStatus = OperationalStatus.Up AndAlso
            t.Supports(NetworkInterfaceComponent.IPv4) Then
            Else
                res.Remove(t)
                Continue For
            End If

            ' no loopback
            If t.NetworkInterfaceType = NetworkInterfaceType.Loopback Then
                res.Remove(t)
                Continue For
            End If
        Next
        Return res

    End Function

    Private Shared Function getNetworkInterface(scheda As String) As Net.NetworkInformation.NetworkInterface
        For Each NetInterface In GetIPv4NetworkInterfaces()
            If NetInterface.Name = scheda Then Return NetInterface
        Next
        Return Nothing

    End Function


    Public Shared Sub SetAddressStatic(Scheda As String, Indirizzo As AddressSubnet)
        setAddress(Scheda, False, Indirizzo, False)
    End Sub

    ''' <summary>
    ''' Skips the command when DHCP is already on; an unknown adapter name reads as not DHCP, so the
    ''' command still runs.
    ''' </summary>
    Public Shared Sub SetAddressDHCP(scheda As String)
        If IsDHCP(scheda) Then Exit Sub
        setAddress(scheda, True, Nothing, False)
    End Sub

    Public Shared Sub AddAddressStatic(Scheda As String, Indirizzo As AddressSubnet)
        setAddress(Scheda, False, Indirizzo, True)
    End Sub

    Public Shared Sub DeleteAddress(Scheda As String, Indirizzo As AddressSubnet)
        ' Any trimmed output that is non-empty and does not begin with OK. becomes the exception
        ' message.
        Dim ris = netshCmd("netsh interface ip delete address name=""" & Scheda & """ addr=" & Indirizzo.Address).Trim
        If Not ris.StartsWith("OK.") AndAlso Not String.IsNullOrEmpty(ris) Then
            Throw New Exception(ris)
        End If
    End Sub

    ''' <summary>
    ''' dhcp takes precedence over addAddress, and indirizzo is read only in the two static
    ''' branches, so it may be Nothing when dhcp is True.
    ''' </summary>
    Private Shared Sub setAddress(scheda As String, dhcp As Boolean, indirizzo As AddressSubnet, addAddress As Boolean)
        Dim strCmdText As String
        If dhcp Then
            strCmdText = "netsh interface ip set address name=""" & scheda & """ source=dhcp"
        ElseIf addAddress Then
            strCmdText = "netsh interface ip add address name=""" & scheda & """ addr=" & indirizzo.Address & " mask=" & indirizzo.SubnetMask
        Else
            strCmdText = "netsh interface ip set address name=""" & scheda & """ source=static addr=" & indirizzo.Address & " mask=" & indirizzo.SubnetMask

        End If
        Dim ris = netshCmd(strCmdText).Trim

        If Not ris.StartsWith("OK.") AndAlso Not String.IsNullOrEmpty(ris) Then
            Throw New Exception(ris)
        End If

    End Sub

    ''' <summary>
    ''' Expects str to begin with netsh and a space, and cuts that prefix off: netsh interface dump
    ''' runs netsh.exe with the arguments interface dump. Output is read to the end before
    ''' WaitForExit so that a full pipe cannot stall the child process.
    ''' </summary>
    Private Shared Function netshCmd(str As String) As String
        ' run netsh directly, without a shell that would interpret the arguments
        Dim cmdStartInfo As New ProcessStartInfo("netsh.exe", str.Substring("netsh ".Length))
        cmdStartInfo.CreateNoWindow = True
        cmdStartInfo.UseShellExecute = False
        cmdStartInfo.RedirectStandardOutput = True
        Using process As Process = Process.Start(cmdStartInfo)

            Dim output As String = process.StandardOutput.ReadToEnd()
            process.WaitForExit()
            Return DOS_ASCII_To_UNICODE(output)
        End Using
    End Function

    Private Shared Function DOS_ASCII_To_UNICODE(input As String) As String

        ' Turns the text back into bytes using the default code page it was decoded with, then
        ' decodes those bytes again as IBM code page 850.
        Return System.Text.Encoding.GetEncoding("ibm850").GetString(Text.Encoding.Default.GetBytes(input))
    End Function


    ''' <summary>
    ''' Starts netsh interactively under cmd /C, writes the script to its standard input and adds
    ''' quit so the session ends. Returns the exit code as text, which RestoreInterface discards.
    ''' </summary>
    Private Shared Function netshCmd1(str As String) As String
        Dim cmdStartInfo As New ProcessStartInfo("cmd.exe", "/C netsh ")
        cmdStartInfo.CreateNoWindow = True
        cmdStartInfo.UseShellExecute = False
        cmdStartInfo.RedirectStandardInput = True
        Using process As Process = Process.Start(cmdStartInfo)

            process.StandardInput.Write(str)
            process.StandardInput.WriteLine("quit")
            process.WaitForExit()
            Return process.ExitCode.ToString()
        End Using
    End Function


End Class

End Namespace
