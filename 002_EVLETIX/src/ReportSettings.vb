Imports System.Drawing.Printing
Imports System.Xml.Serialization
Imports Landador.Configurazione

''' <summary>
''' What a report prints: company, pens, dates, chart kind, elements and printer. Logo, pen
''' colours and printer settings are not kept in the file.
''' </summary>
Public Class ReportSettings
    Inherits UserSettingsBase

    ''' <summary>
    ''' Flags values are powers of two, so LineaContinua Or Istogramma is 3; test a kind with And
    ''' rather than equality.
    ''' </summary>
    <Flags>
    Public Enum TipoGrafico
        Nessuno = 0
        LineaContinua = 1
        Istogramma = 2
    End Enum

    ''' <summary>
    ''' All three elements together give 7; e.g. (StampaElementi And Elementi.Allarmi) &lt;&gt; 0
    ''' means the alarms page is wanted.
    ''' </summary>
    <Flags>
    Public Enum Elementi
        Niente = 0
        Grafico = 1
        Tabella = 2
        Allarmi = 4
    End Enum

    ''' <summary>
    ''' An object from the parameterless constructor starts with LogoAzienda Nothing, an empty
    ''' colour list and a new PrinterSettings.
    ''' </summary>
    <XmlIgnore> Public Property LogoAzienda As Image
    Public Property NomeAzienda As String = String.Empty
    Public Property ListaPenne As New List(Of String)
    <XmlIgnore> Public Property ListaColorePenne As New List(Of Color)
    Public Property DataIniziale As DateTime
    Public Property DataFinale As DateTime
    Public Property Grafico As TipoGrafico
    Public Property StampaElementi As Elementi
    <XmlIgnore> Public Property SettingsStampante As New PrinterSettings

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Lists and printer settings are stored by reference, so later changes to the caller's penne
    ''' list show here; ListaColorePenne is not set and stays empty.
    ''' </summary>
    Public Sub New(ByVal logo As Image, ByVal nomeAzienda As String, ByVal penne As List(Of String), ByVal dataIniziale As DateTime, ByVal dataFinale As DateTime,
                   ByVal grafico As TipoGrafico, ByVal elementi As Elementi, ByVal stampante As PrinterSettings)
        LogoAzienda = logo
        Me.NomeAzienda = nomeAzienda
        ListaPenne = penne
        Me.DataIniziale = dataIniziale
        Me.DataFinale = dataFinale
        Me.Grafico = grafico
        StampaElementi = elementi
        SettingsStampante = stampante
    End Sub

    ''' <summary>
    ''' Unlike LayoutSettings.RestoreOrEmpty, nothing is caught here, so a file that cannot be read
    ''' raises to the caller.
    ''' </summary>
    Public Overloads Shared Function Restore(ByVal file As String) As ReportSettings
        Return Restore(Of ReportSettings)(file)
    End Function
End Class
