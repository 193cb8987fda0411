Imports Landador.Configurazione

Public Class SampleSettings
    Inherits UserSettingsBase
    Public Property Name As String
    Public Property Count As Integer
End Class

Public Class ConfigTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test writes into its own uniquely named
    ''' folder under the temp path.
    ''' </summary>
    Private ReadOnly mDir As String = Path.Combine(Path.GetTempPath(), "utiltest-" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(mDir)
    End Sub

    <Fact>
    Public Sub IniKeysSurviveSaveAndLoad()
        Dim file As String = Path.Combine(mDir, "a.ini")
        Dim ini As New INI
        ini.Sezione = "Porta"
        ini.ScriviChiave("Nome", "COM1")
        ini.ScriviChiave("Baud", "9600")
        ini.ScriviChiave("Attiva", "1")
        ini.SaveFile(file)

        Dim read As New INI
        read.LoadFile(file)
        read.Sezione = "Porta"
        Assert.Contains("Porta", read.NomiSezioni)
        Assert.Equal("COM1", read.LeggiChiave("Nome", ""))
        ' The type of the default picks the type of the result: 0 reads Baud as the Integer 9600,
        ' False reads Attiva as a Boolean, and the absent key Manca yields its default of 7.
        Assert.Equal(9600, read.LeggiChiave("Baud", 0))
        Assert.True(read.LeggiChiave("Attiva", False))
        Assert.Equal(7, read.LeggiChiave("Manca", 7))
    End Sub

    <Fact>
    Public Sub IniKeysOutsideAnySectionSurviveSaveAndLoad()
        Dim file As String = Path.Combine(mDir, "b.ini")
        Dim ini As New INI
        ini.Sezione = "General"
        ini.ScriviChiave("Versione", "2")
        ' Keys written after clearing Sezione sit outside any section. The test expects Nome to be
        ' read back with no section chosen, and General to keep only Versione even though General
        ' was written first.
        ini.Sezione = String.Empty
        ini.ScriviChiave("Nome", "Impianto")
        ini.SaveFile(file)

        Dim read As New INI
        read.LoadFile(file)
        Assert.Equal("Impianto", read.LeggiChiave("Nome", ""))
        Assert.Equal({"Versione"}, read.NomiChiavi("General"))
    End Sub

    <Fact>
    Public Sub UserSettingsRoundTrip()
        Dim file As String = Path.Combine(mDir, "s.xml")
        Dim s As New SampleSettings With {.Name = "fan", .Count = 3}
        s.Save(file)
        Dim r = UserSettingsBase.Restore(Of SampleSettings)(file)
        Assert.Equal("fan", r.Name)
        Assert.Equal(3, r.Count)
    End Sub

    <Fact>
    Public Sub RestoreOfMissingFileThrowsSettingsError()
        ' Restoring a file that does not exist is expected to raise UserSettingsException.
        Assert.Throws(Of UserSettingsException)(Sub() UserSettingsBase.Restore(Of SampleSettings)(Path.Combine(mDir, "none.xml")))
    End Sub
End Class
