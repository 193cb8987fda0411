Imports Landador.Utils

Public Class ConverterTests
    <Fact>
    Public Sub WordsJoinAndSplit()
        ' Shorts_To_Integer takes the low word first and the high word second, so &H5678 and
        ' &H1234 join into &H12345678.
        Dim i As Integer = Converter.Shorts_To_Integer(&H5678S, &H1234S)
        Assert.Equal(&H12345678, i)
        Assert.Equal(&H1234S, Converter.HiShort(i))
        Assert.Equal(&H5678S, Converter.LoShort(i))
        ' Splitting 1.5F into its two words and joining them back must rebuild the same bit
        ' pattern.
        Assert.Equal(1.5F, Converter.Shorts_To_Single(Converter.LoShort(1.5F), Converter.HiShort(1.5F)))
        ' &H10 has only bit 4 set, counting from bit 0, so bit 3 reads False.
        Assert.True(Converter.GetBit(&H10S, 4))
        Assert.False(Converter.GetBit(&H10S, 3))
    End Sub

    <Fact>
    Public Sub HexStringRoundTrip()
        Dim hex As String = Converter.BytesToHexString(New Byte() {1, &HAB, &HFF})
        Assert.Equal("01-AB-FF", hex)
        Assert.Equal(New Byte() {1, &HAB, &HFF}, Converter.HexStringToBytes(hex))
    End Sub
End Class
