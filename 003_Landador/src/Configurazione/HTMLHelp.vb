Option Explicit On
Option Strict On

Imports System.IO
Imports System.Windows.Forms

Namespace Configurazione

    ''' <summary>
    ''' Gestisce l'help in Html
    ''' </summary>
    Public Class HTMLHelp

        ''' <summary>
        ''' Command codes passed as uCommand; Ansi marshalling matches the HtmlHelpA entry point.
        ''' </summary>
        Private Const HH_DISPLAY_TOPIC As Integer = &H0
        Private Const HH_DISPLAY_TOC As Integer = &H1
        Private Const HH_DISPLAY_INDEX As Integer = &H2
        Private Const HH_CLOSE_ALL As Long = &H12

        ' API function to launch HTML Help
        Private Declare Ansi Function HtmlHelpAPI Lib "Hhctrl.ocx" _
        Alias "HtmlHelpA" (ByVal hWndCaller As Integer, _
        ByVal pszFile As String, ByVal uCommand As Integer, _
        ByVal dwData As String) As Integer

        Private mHelpFile As String

        ''' <summary>
        ''' Result of the last display call. Nonzero means a help window was opened, and only then
        ''' does Chiudi call the API.
        ''' </summary>
        Private mHwnd As Integer

        Sub New(ByVal helpFile As String)
            mHelpFile = helpFile
        End Sub

        ''' <summary>
        ''' Chiude una finestra di help se aperta
        ''' </summary>
        Public Sub Chiudi()
            ' Chiude
            Dim hWndCaller As Integer = 0

            ' HH_CLOSE_ALL closes every help window of the process, not only the one opened
            ' through this instance.
            If mHwnd > 0 Then
                Try
                    HtmlHelpAPI(hWndCaller, mHelpFile, HH_CLOSE_ALL, String.Empty)
                Finally
                    ' Reset in Finally so a failing close does not make every later Chiudi call
                    ' the API again.
                    mHwnd = 0
                End Try
            End If

        End Sub

        ''' <summary>
        ''' Visualizza un topic di help sotto l'ctl specificato
        ''' </summary>
        ''' <param name="topicName">Nome del topic (se assente la pagina principale)</param>
        ''' <param name="ctl">Controllo padre</param>
        ''' <returns>
        ''' True se OK
        ''' </returns>
        Public Function VisualizzaTopic( _
        Optional ByVal topicName As String = "", _
        Optional ByVal ctl As Control = Nothing) As Boolean

            ' Zero means no owner window, so the help window is not tied to any form.
            Dim hWndCaller As Integer = 0

            If ctl IsNot Nothing Then
                ' Reading Handle creates the control's window handle if it does not exist yet.
                hWndCaller = ctl.Handle.ToInt32
            End If

            ' Check to ensure that our help file exists.
            If File.Exists(mHelpFile) Then
                ' When the file is missing the API is never called and mHwnd keeps its previous
                ' value.
                mHwnd = HtmlHelpAPI(hWndCaller, mHelpFile, _
                HH_DISPLAY_TOPIC, topicName)
                Return (mHwnd <> 0)
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Apre il topic che più si avvicina alla stringa passata
        ''' </summary>
        ''' <param name="keyword">stringa da ricercare</param>
        Public Function VisulizzaIndex( _
        Optional ByVal keyword As String = "", _
        Optional ByVal ctl As Control = Nothing) As Boolean

            Dim hWndCaller As Integer = 0

            If ctl IsNot Nothing Then
                hWndCaller = ctl.Handle.ToInt32
            End If

            ' Check to ensure that our help file exists.
            If File.Exists(mHelpFile) Then
                ' The keyword preselects the nearest entry in the index tab.
                mHwnd = HtmlHelpAPI(hWndCaller, mHelpFile, _
                HH_DISPLAY_INDEX, keyword)
                Return (mHwnd <> 0)
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Visualizza il topic sotto l'ctl specificato
        ''' </summary>
        ''' <param name="ctl">ctl padre</param>
        Public Function VisualizzaTOC( _
        Optional ByVal ctl As Control = Nothing) As Boolean

            Dim hWndCaller As Integer = 0

            If ctl IsNot Nothing Then
                hWndCaller = ctl.Handle.ToInt32
            End If

            ' Check to ensure that our help file exists.
            If File.Exists(mHelpFile) Then
                mHwnd = HtmlHelpAPI(hWndCaller, mHelpFile, _
                HH_DISPLAY_TOC, String.Empty)
                Return (mHwnd <> 0)
            Else
                Return False
            End If

        End Function

    End Class

End Namespace
