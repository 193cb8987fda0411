Imports System.IO
Imports System.Text

Namespace WelroFen
    ''' <summary>
    ''' Logger of the programs: each entry goes to the log file (one line: time, type, text) and to
    ''' the log control, each as its own options (OpzioniLogFile, OpzioniLogLV) let that type
    ''' through, and to SendLogDelegate when one is set.
    ''' </summary>
    Public Class Log
        Implements IDisposable

        Private ReadOnly mNome As String
        Private ReadOnly mFileName As String
        Private mLogControl As ILogControl
        Private WithEvents mFinestra As frmFinestraLog
        Private mImpostazioni As New ImpostazioniLog
        Private mImageList As ImageList
        Private ReadOnly mLock As New Object

        Public Property DateTimeFormat As String = "dd/MM/yyyy HH:mm:ss.fff"
        ''' <summary>Rows the log control keeps. Mono's ListView lays out every row at each new entry, so a running driver that logs each frame needs a short list.</summary>
        Public Property MaxControlItem As Integer = 100
        Public Property SendLogDelegate As SendLogDelegate

        ''' <summary>Logger that writes only its file.</summary>
        Public Sub New(ByVal nome As String, ByVal fileName As String)
            mNome = nome
            mFileName = fileName
        End Sub

        ''' <summary>With visualizzaFinestra, the entries are also shown in a log window of their own.</summary>
        Public Sub New(ByVal nome As String, ByVal fileName As String, ByVal visualizzaFinestra As Boolean)
            Me.New(nome, fileName)
            If visualizzaFinestra Then
                mFinestra = New frmFinestraLog
                mFinestra.Text = nome
                mLogControl = mFinestra.lc
                mLogControl.Log = Me
            End If
        End Sub

        ''' <summary>Logger that shows its entries in logControl.</summary>
        Public Sub New(ByVal nome As String, ByVal fileName As String, ByVal logControl As ILogControl)
            Me.New(nome, fileName)
            mLogControl = logControl
        End Sub

        Public ReadOnly Property Nome As String
            Get
                Return mNome
            End Get
        End Property

        Public ReadOnly Property FileName As String
            Get
                Return mFileName
            End Get
        End Property

        Public ReadOnly Property LogControl As ILogControl
            Get
                Return mLogControl
            End Get
        End Property

        ''' <summary>One image per TipoLog, at the index of its value.</summary>
        Public ReadOnly Property ImageList As ImageList
            Get
                If mImageList Is Nothing Then
                    mImageList = New ImageList With {.ColorDepth = ColorDepth.Depth32Bit, .ImageSize = New Size(16, 16)}
                    For Each ico As Icon In {Risorse.Icons.Quadrato_Rosso, Risorse.Icons.Warning_01, Risorse.Icons.Quadrato_Blu,
                                             Risorse.Icons.Quadrato_Verde, Risorse.Icons.Cechio_Rosso, Risorse.Icons.Info_01}
                        mImageList.Images.Add(ico)
                    Next
                End If
                Return mImageList
            End Get
        End Property

        ''' <summary>
        ''' The options of the logger. Setting options with DeleteLogFileOnLoad deletes the log
        ''' file, as at a program's load.
        ''' </summary>
        Public Property Impostazioni As ImpostazioniLog
            Get
                Return mImpostazioni
            End Get
            Set(ByVal value As ImpostazioniLog)
                mImpostazioni = value
                If value.DeleteLogFileOnLoad AndAlso File.Exists(mFileName) Then
                    File.Delete(mFileName)
                    WriteTrace(Testi.TestiDLL.LogFileDeleted, True)
                End If
            End Set
        End Property

        Public Property Autoscroll As Boolean
            Get
                Return mImpostazioni.Autoscroll
            End Get
            Set(ByVal value As Boolean)
                mImpostazioni.Autoscroll = value
            End Set
        End Property

        Public Property OrderInverted As Boolean
            Get
                Return mImpostazioni.OrdineLVInvertito
            End Get
            Set(ByVal value As Boolean)
                mImpostazioni.OrdineLVInvertito = value
            End Set
        End Property

        Public Property DeleteLogFileOnLoad As Boolean
            Get
                Return mImpostazioni.DeleteLogFileOnLoad
            End Get
            Set(ByVal value As Boolean)
                mImpostazioni.DeleteLogFileOnLoad = value
            End Set
        End Property

        Public Property OpzioniLogFile As OpzioniLog
            Get
                Return mImpostazioni.OpzioniLogFile
            End Get
            Set(ByVal value As OpzioniLog)
                mImpostazioni.OpzioniLogFile = value
            End Set
        End Property

        Public Property OpzioniLogLV As OpzioniLog
            Get
                Return mImpostazioni.OpzioniLogLV
            End Get
            Set(ByVal value As OpzioniLog)
                mImpostazioni.OpzioniLogLV = value
            End Set
        End Property

        ''' <summary>The rows of the log control, one line each, columns separated by tabs.</summary>
        Public ReadOnly Property LogControlText As String
            Get
                Dim sb As New StringBuilder
                Dim lv = TryCast(mLogControl?.Control, ListView)
                If lv IsNot Nothing Then
                    For Each lvi As ListViewItem In lv.Items
                        sb.AppendLine(String.Join(vbTab, lvi.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text)))
                    Next
                End If
                Return sb.ToString
            End Get
        End Property

        Public Shared Function TipoLogToString(ByVal tipo As TipoLog) As String
            Select Case tipo
                Case TipoLog.Errore : Return Testi.TestiDLL.Errore
                Case TipoLog.Avviso : Return Testi.TestiDLL.Avviso
                Case TipoLog.Dati : Return Testi.TestiDLL.Dati
                Case TipoLog.Trace : Return Testi.TestiDLL.Trace
                Case TipoLog.Exception : Return Testi.TestiDLL.Exception
                Case Else : Return Testi.TestiDLL.Info
            End Select
        End Function

        Public Sub WriteError(ByVal str As String, Optional ByVal visualizza As Boolean = True)
            Write(str, TipoLog.Errore, visualizza)
        End Sub

        Public Sub WriteDati(ByVal str As String, Optional ByVal visualizza As Boolean = True)
            Write(str, TipoLog.Dati, visualizza)
        End Sub

        Public Sub WriteTrace(ByVal str As String, Optional ByVal visualizza As Boolean = True)
            Write(str, TipoLog.Trace, visualizza)
        End Sub

        Public Sub WriteException(ByVal str As String, Optional ByVal visualizza As Boolean = True)
            Write(str, TipoLog.Exception, visualizza)
        End Sub

        Public Sub WriteInfo(ByVal str As String, Optional ByVal visualizza As Boolean = True)
            Write(str, TipoLog.Info, visualizza)
        End Sub

        ''' <summary>
        ''' Writes one entry. visualizza False keeps it out of the log control (file and
        ''' SendLogDelegate only).
        ''' </summary>
        Public Sub Write(ByVal str As String, ByVal tipo As TipoLog, Optional ByVal visualizza As Boolean = True)
            Dim time As DateTime = Now
            Dim lines As String() = If(str, String.Empty).Replace(vbCrLf, vbLf).Split(CChar(vbLf))
            If isEnabled(mImpostazioni.OpzioniLogFile, tipo) AndAlso Not String.IsNullOrEmpty(mFileName) Then
                Dim head As String = time.ToString(DateTimeFormat) & vbTab & TipoLogToString(tipo) & vbTab
                SyncLock mLock
                    Dim dir As String = Path.GetDirectoryName(Path.GetFullPath(mFileName))
                    If Not Directory.Exists(dir) Then Directory.CreateDirectory(dir)
                    File.AppendAllText(mFileName, head & String.Join(Environment.NewLine & vbTab & vbTab, lines) & Environment.NewLine)
                End SyncLock
            End If
            If visualizza AndAlso mLogControl IsNot Nothing AndAlso isEnabled(mImpostazioni.OpzioniLogLV, tipo) Then
                mLogControl.AddLog(lines, tipo, time)
            End If
            SendLogDelegate?.Invoke(str, tipo)
        End Sub

        ''' <summary>Entries are written as they come; Flush only waits for a write in progress.</summary>
        Public Sub Flush()
            SyncLock mLock
            End SyncLock
        End Sub

        ''' <summary>Closes the log window of its own, if there is one.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            mFinestra?.Dispose()
        End Sub

        ''' <summary>Clears the log control.</summary>
        Public Sub Cancella()
            mLogControl?.Clear()
        End Sub

        ''' <summary>Opens the options dialog with the kinds of entry that the program offers.</summary>
        Public Function ShowSettingForm(ByVal parentForm As Form, ByVal hh As Configurazione.HTMLHelp, ByVal trace As Boolean, ByVal debug As Boolean, ByVal info As Boolean, ByVal warn As Boolean, ByVal [error] As Boolean, ByVal fatal As Boolean) As DialogResult
            Return frmOpzioniLog.ShowForm(Me, parentForm, hh, [error], warn, debug, trace, fatal, info, String.Empty)
        End Function

        Private Sub mFinestra_SetScroll(ByVal valore As Boolean) Handles mFinestra.SetScroll
            Autoscroll = valore
        End Sub

        Private Shared Function isEnabled(ByVal opz As OpzioniLog, ByVal tipo As TipoLog) As Boolean
            Select Case tipo
                Case TipoLog.Errore : Return opz.Errore
                Case TipoLog.Avviso : Return opz.Avviso
                Case TipoLog.Dati : Return opz.Dati
                Case TipoLog.Trace : Return opz.Trace
                Case TipoLog.Exception : Return opz.Exception
                Case Else : Return opz.Info
            End Select
        End Function
    End Class
End Namespace
