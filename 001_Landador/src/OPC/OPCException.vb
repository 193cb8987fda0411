' Carries a numeric OPC error code whose message is resolved once, in the constructor: codes
' defined in OPCError use a resource looked up by enum name, and other codes use the message of
' the exception Marshal.ThrowExceptionForHR builds for that HRESULT.
Imports System.Runtime.InteropServices
Namespace OPC
Public Class OPCException : Inherits Exception
    'Indica l'errore
    Private mErrorCode As Integer

    ReadOnly Property ErrorCode() As Integer
        Get
            Return mErrorCode
        End Get
    End Property

    ReadOnly Property ErrorCodeAndMessage() As String
        Get
            If [Enum].IsDefined(GetType(OPCError), mErrorCode) Then
                Return CType(ErrorCode, OPCError).ToString & " (" & IntegerToHex(mErrorCode) & "): " & Me.Message
            Else
                Return "(" & IntegerToHex(mErrorCode) & "): " & Me.Message
            End If
        End Get
    End Property

    Sub New(ByVal errorCode As Integer)
        MyBase.New(code2OPCErrorMessage(errorCode))
        mErrorCode = errorCode
    End Sub

    Private Shared Function IntegerToHex(ByVal i As Integer) As String
        ' Hex drops leading zeros, so 255 becomes "0x000000FF"; negative HRESULTs already give
        ' eight digits.
        Return "0x" & Hex(i).PadLeft(8, "0"c)
    End Function

    Private Shared Function code2OPCErrorMessage(ByVal errorCode As Integer) As String
        If [Enum].IsDefined(GetType(OPCError), errorCode) Then
            Return Risorse.OPCError.ResourceManager.GetString(CType(errorCode, OPCError).ToString)
        Else
            Try 'FOR .net
                Marshal.ThrowExceptionForHR(errorCode)
                ' Reached when the code is not a failure HRESULT, since nothing is thrown then,
                ' leaving an empty message.
                Return String.Empty
            Catch ex As System.Exception
                Return ex.Message
            End Try
        End If
    End Function
End Class
End Namespace
