Imports System.Runtime.CompilerServices

Namespace Extensions
    ''' <summary>
    ''' String helpers of the suite.
    ''' </summary>
    Public Module StringExtensions

        ''' <summary>String.Format with the string as format: "{0} of {1}".FormatWith(1, 2).</summary>
        <Extension()>
        Public Function FormatWith(ByVal format As String, ByVal ParamArray args() As Object) As String
            Return String.Format(format, args)
        End Function

        <Extension()>
        Public Function IsEmptyOrWhiteSpace(ByVal s As String) As Boolean
            Return String.IsNullOrWhiteSpace(s)
        End Function

        <Extension()>
        Public Function IsNotEmptyOrWhiteSpace(ByVal s As String) As Boolean
            Return Not String.IsNullOrWhiteSpace(s)
        End Function

        ''' <summary>Split on a string separator, leaving out empty parts when removeEmpty.</summary>
        <Extension()>
        Public Function SplitEx(ByVal s As String, ByVal separator As String, ByVal removeEmpty As Boolean) As String()
            Return s.Split(New String() {separator}, If(removeEmpty, StringSplitOptions.RemoveEmptyEntries, StringSplitOptions.None))
        End Function

        ''' <summary>Bytes of a hex string; characters that are not hex digits (separators) are skipped.</summary>
        <Extension()>
        Public Function HexStringToBytes(ByVal s As String) As Byte()
            Dim hex As String = New String(s.Where(AddressOf Uri.IsHexDigit).ToArray)
            Dim bytes(hex.Length \ 2 - 1) As Byte
            For i As Integer = 0 To bytes.Length - 1
                bytes(i) = Convert.ToByte(hex.Substring(i * 2, 2), 16)
            Next
            Return bytes
        End Function

        ''' <summary>Two hex digits a byte, joined by separator: {1, 171} gives "01-AB".</summary>
        <Extension()>
        Public Function BytesToHexString(ByVal bytes As Byte(), ByVal separator As String) As String
            Return String.Join(separator, bytes.Select(Function(b) b.ToString("X2")))
        End Function
    End Module
End Namespace
