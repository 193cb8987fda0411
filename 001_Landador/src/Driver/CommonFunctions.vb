' Computes a one-byte message checksum by XOR-ing the first numByte bytes together and then
' inverting every bit; numByte above the array length throws, and zero or a negative count yields
' 255.
Imports System.IO
Imports System.Reflection
Imports Landador.Configurazione
Imports Landador.Risorse
Imports System.Drawing
Imports Microsoft.VisualBasic.FileIO

Namespace Driver
    Public Module CommonFunctions
#Region " File & Directory "

#Region "Calcolo CheckSum"
        'Calcolo il cehksum di un messaggio lungo NumByte contenuto nel vettore Msg
        Public Function CheckSumXor(ByVal msg() As Byte, ByVal numByte As Integer) As Byte
            Dim ii As Integer
            Dim CheckSumByte As Byte = 0
            If numByte > msg.Length Then Throw New Exception("CheckSumXor: numByte > msg.Length!")
            For ii = 0 To numByte - 1
                CheckSumByte = CheckSumByte Xor msg(ii)
            Next ii
            'complemento a 1
            CheckSumByte = CheckSumByte Xor 255
            Return CheckSumByte
        End Function

#End Region

#End Region

    End Module
End Namespace
