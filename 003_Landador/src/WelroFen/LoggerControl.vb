' Displays log entries from an attached Log in the LogOutput list view behind ILogControl. AddLog
' goes through logVisualizzazione, which moves the call onto the UI thread, writes one row per
' line of the entry, trims to the Log's MaxControlItem and scrolls according to its Autoscroll and
' OrderInverted settings. The context-menu actions all work through the same Log, which must be
' assigned before entries arrive or the menu opens.
Imports System.ComponentModel
Imports System.Windows.Forms.Design

Namespace WelroFen
<Global.System.Reflection.Obfuscation(Exclude:=True)>
Public Class LoggerControl
    Implements ILogControl

    Private mLog As Log = Nothing
    Private mShowAutoscroll As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

#Region " Properties "
    <Browsable(False),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Log As Log Implements ILogControl.Log
        Get
            Return mLog
        End Get
        Set(ByVal value As Log)
            mLog = value
            ' Sharing the Log's image list lets each row's image index, taken from its TipoLog
            ' value, pick the matching icon.
            LogOutput.SmallImageList = mLog.ImageList
        End Set
    End Property

    <Description("Visualizza la voce Autoscroll nel menu a discesa."),
     DefaultValue(False)>
    Public Property ShowAutoscroll As Boolean
        Get
            Return mShowAutoscroll
        End Get
        Set(ByVal value As Boolean)
            mShowAutoscroll = value
        End Set
    End Property

    <Browsable(False),
     EditorBrowsable(EditorBrowsableState.Never),
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Control As Windows.Forms.Control Implements ILogControl.Control
        Get
            Return LogOutput
        End Get
    End Property

    <Description("Colore di sfondo dell'intestazione."),
     DefaultValue(GetType(Color), "255, 211, 89")>
    Public Property HeaderBackColor As Color Implements ILogControl.HeaderBackColor
        Get
            Return LogOutput.HeaderBackColor
        End Get
        Set(ByVal value As Color)
            LogOutput.HeaderBackColor = value
        End Set
    End Property

    <Description("Colore di sfondo dell'intestazione."),
     DefaultValue(GetType(Color), "255, 239, 114")>
    Public Property HeaderBackColor2 As Color Implements ILogControl.HeaderBackColor2
        Get
            Return LogOutput.HeaderBackColor2
        End Get
        Set(ByVal value As Color)
            LogOutput.HeaderBackColor2 = value
        End Set
    End Property


#End Region

#Region " Menu Gestione Log "
    Private Sub msAutoscroll_Click(sender As System.Object, e As System.EventArgs) Handles msAutoscroll.Click
        ' Only the Log's flag changes; cmLog_Opening reads it back to set the check mark the next
        ' time the menu opens.
        mLog.Autoscroll = Not mLog.Autoscroll
    End Sub

    Private Sub msCancellaLog_Click(sender As System.Object, e As System.EventArgs) Handles msCancellaLog.Click
        Try
            mLog.Cancella()
        Catch ex As Exception
            If Not mLog Is Nothing Then mLog.WriteException(ex.ToString, True)
        End Try
    End Sub

    Private Sub msCopiaLog_Click(sender As System.Object, e As System.EventArgs) Handles msCopiaLog.Click
        If Not mLog Is Nothing Then
            Try
                ' False drops the clipboard data when the application exits; 10 and 100 retry the
                ' copy up to ten times, 100 ms apart, while the clipboard is busy.
                Clipboard.SetDataObject(mLog.LogControlText, False, 10, 100)
            Catch ex As Exception
                mLog.WriteException(ex.ToString, True)
                ' Leaving here skips the success trace below, so a failed copy logs only the
                ' exception.
                Exit Sub
            End Try
            mLog.WriteTrace(Landador.Testi.TestiDLL.LogCopiato, True)
        End If
    End Sub

    Private Sub cmLog_Opening(sender As Object, e As CancelEventArgs) Handles cmLog.Opening
        ' Menu state is recomputed on every opening; copy and clear are enabled only while the
        ' list has at least one row.
        msAutoscroll.Visible = mShowAutoscroll
        msAutoscroll.Checked = mLog.Autoscroll
        msCancellaLog.Enabled = LogOutput.Items.Count > 0
        msCopiaLog.Enabled = msCancellaLog.Enabled
    End Sub
#End Region

    Public Sub Clear() Implements ILogControl.Clear
        LogOutput.Items.Clear()
    End Sub

    Public Sub AddLog(ByVal str As String(), ByVal type As TipoLog, ByVal time As Date) Implements ILogControl.AddLog
        logVisualizzazione(str, type, time)
    End Sub

    <Browsable(False),
      EditorBrowsable(EditorBrowsableState.Never),
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ColumnsWidth As List(Of Integer) Implements ILogControl.ColumnsWidth
        Get
            Dim ret As New List(Of Integer)
            For i As Integer = 0 To LogOutput.Columns.Count - 1
                ret.Add(LogOutput.Columns(i).Width)
            Next
            Return ret
        End Get
        Set(ByVal value As List(Of Integer))
            For i As Integer = 0 To Math.Min(LogOutput.Columns.Count, value.Count) - 1
                ' Only positions present in both the columns and the value are applied, and widths
                ' of 50 or less are skipped: {120, 40, 300} on three columns sets columns 0 and 2
                ' and leaves column 1 unchanged.
                If value(i) > 50 Then
                    LogOutput.Columns(i).Width = value(i)
                End If
            Next
        End Set
    End Property

    Private Delegate Sub logVisualizzazioneDel(ByVal str As String(), ByVal tipo As TipoLog, ByVal time As Date)
    Private Sub logVisualizzazione(ByVal str As String(), ByVal tipo As TipoLog, ByVal time As Date)
        ' From another thread, the call is queued on the UI thread with BeginInvoke and this call
        ' returns without waiting.
        If LogOutput.InvokeRequired Then
            Dim d As New logVisualizzazioneDel(AddressOf logVisualizzazione)
            LogOutput.BeginInvoke(d, New Object() {str, tipo, time})
        Else
            Dim testTipo As String = Log.TipoLogToString(tipo)
            Try
                ' The first line gets the type text, the type's icon index and the formatted time;
                ' later lines become rows with empty type and time cells, so str needs at least
                ' one element.
                Dim lvi As New ListViewItem(testTipo, tipo)
                lvi.SubItems.Add(time.ToString(mLog.DateTimeFormat))
                lvi.SubItems.Add(str(0))
                SyncLock LogOutput
                    With LogOutput
                        .BeginUpdate()

                        If mLog.OrderInverted Then
                            'Crea i nuovi item inserendoli in testa in ordine inverso
                            .Items.Insert(0, lvi)
                            ' Continuation rows go at indexes 1 onward, so the entry still reads
                            ' top to bottom at the head of the list.
                            For i As Integer = 1 To str.Length - 1
                                lvi = New ListViewItem(String.Empty)
                                lvi.SubItems.Add(String.Empty)
                                lvi.SubItems.Add(str(i))
                                .Items.Insert(i, lvi)
                            Next

                            'cancella le eccedenze
                            For i As Integer = 0 To .Items.Count - mLog.MaxControlItem - 1
                                ' The bound is fixed when the loop starts: with 105 rows and a
                                ' limit of 100 it runs five times, removing the five oldest rows
                                ' from the end; at or under the limit it does not run.
                                .Items.RemoveAt(.Items.Count - 1)
                            Next
                        Else

                            'Inserisce gli item in coda
                            .Items.Add(lvi)
                            For i As Integer = 1 To str.Length - 1
                                lvi = New ListViewItem(String.Empty)
                                lvi.SubItems.Add(String.Empty)
                                lvi.SubItems.Add(str(i))
                                .Items.Add(lvi)
                            Next

                            'cancella le eccedenze
                            For i As Integer = 0 To .Items.Count - mLog.MaxControlItem - 1
                                ' In normal order the oldest rows are at the top, so the excess is
                                ' removed from index 0.
                                .Items.RemoveAt(0)
                            Next
                        End If

                        .EndUpdate()

                        'autoscroll automatico
                        If mLog.Autoscroll Then
                            If mLog.OrderInverted Then
                                .EnsureVisible(0)
                            Else
                                .EnsureVisible(.Items.Count - 1)
                            End If
                        Else
                            ' Without autoscroll in inverted order, new rows push the selection
                            ' down, so the first selected row is brought back into view.
                            If mLog.OrderInverted And .SelectedItems.Count > 0 Then
                                .EnsureVisible(.SelectedIndices(0))
                            End If
                        End If
                    End With
                End SyncLock
            Catch ex As Exception
            End Try

        End If
    End Sub
End Class
End Namespace
