Imports Landador.Configurazione
Imports Landador.WelroFen

''' <summary>
''' Start of the trend viewer: the settings from FileImpostazioni, the logger on frmMain's log
''' list, then frmMain. frm_Closing saves the settings back to FileImpostazioni.
''' </summary>
Public Module modMain
    Public Logger As Landador.WelroFen.Log
    Public Setting As Settings
    ''' <summary>
    ''' Evaluated when the module is first used; Main reads the settings from this path.
    ''' </summary>
    Public ReadOnly FileImpostazioni As String = App.GetFileApp("xml")

    Public Sub Main()
        Application.EnableVisualStyles()
        ' Only a UserSettingsException falls back to default Settings; any other exception leaves
        ' Main.
        Try
            Setting = UserSettingsBase.Restore(Of Settings)(FileImpostazioni)
        Catch ex As UserSettingsException
            Setting = New Settings
        End Try
        ' The form is built before the logger so that its lvErrori list exists for LogList. Logger
        ' is set before Run so the form can log from its start.
        Dim frm As New Finestre.frmMain
        Logger = New Landador.WelroFen.Log(Res.CommonRes.TrendViewerName, App.GetFileApp(Estensioni.LOG), New LogList(frm.lvErrori))
        Application.Run(frm)
    End Sub

    ''' <summary>The log list of frmMain: type, time and text, one row for each line of an entry.</summary>
    Private Class LogList
        Implements ILogControl
        Private ReadOnly mLv As ListView

        Public Sub New(ByVal lv As ListView)
            mLv = lv
        End Sub

        Public Property Log As Landador.WelroFen.Log Implements ILogControl.Log
        Public Property HeaderBackColor As Color Implements ILogControl.HeaderBackColor
        Public Property HeaderBackColor2 As Color Implements ILogControl.HeaderBackColor2

        Public ReadOnly Property Control As Control Implements ILogControl.Control
            Get
                Return mLv
            End Get
        End Property

        Public Property ColumnsWidth As List(Of Integer) Implements ILogControl.ColumnsWidth
            Get
                Return mLv.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Width).ToList
            End Get
            Set(ByVal value As List(Of Integer))
                ' Only as many widths as both lists have: with 3 columns and 5 saved widths, only
                ' the first 3 are applied.
                For i As Integer = 0 To Math.Min(mLv.Columns.Count, value.Count) - 1
                    mLv.Columns(i).Width = value(i)
                Next
            End Set
        End Property

        Public Sub Clear() Implements ILogControl.Clear
            mLv.Items.Clear()
        End Sub

        Public Sub AddLog(ByVal str() As String, ByVal type As TipoLog, ByVal time As Date) Implements ILogControl.AddLog
            ' Entries can come from other threads. BeginInvoke posts the same call to the list's
            ' thread and returns without waiting.
            If mLv.InvokeRequired Then
                mLv.BeginInvoke(New Action(Of String(), TipoLog, Date)(AddressOf AddLog), str, type, time)
                Exit Sub
            End If
            For i As Integer = 0 To str.Length - 1
                ' A 3-line entry gives 3 rows; only the first shows the type and the time, so the
                ' entry reads as one block.
                Dim lvi As New ListViewItem(If(i = 0, Landador.WelroFen.Log.TipoLogToString(type), String.Empty))
                ' Uses the format of modMain.Logger, which Main assigns before any form runs.
                lvi.SubItems.Add(If(i = 0, time.ToString(modMain.Logger.DateTimeFormat), String.Empty))
                lvi.SubItems.Add(str(i))
                ' Scrolls so the newest row stays in view.
                mLv.Items.Add(lvi).EnsureVisible()
            Next
        End Sub
    End Class
End Module
