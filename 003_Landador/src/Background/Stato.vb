' Wraps a status dialog that a caller opens modally with a message and one kind of bar, then
' updates and closes from elsewhere. Show applies the bar option and message, then blocks in
' ShowDialog until Close hides the form. The Text and Percent setters marshal themselves onto the
' form's thread when called from another thread. The form's cancel button surfaces as the Cancel
' event.
Imports System.ComponentModel
Imports Landador.Controlli

Namespace Background
Public Class Stato

#Region "Variabili Locali"
    Private WithEvents mFrmStatus As frmStatus
    Private mOptions As WindowOptions = WindowOptions.None
    Private mOwner As System.Windows.Forms.IWin32Window
#End Region

#Region "Costruttori"
    Public Sub New()
        Me.New(Nothing)
    End Sub

    Public Sub New(ByVal owner As System.Windows.Forms.IWin32Window)
        mOwner = owner
        mFrmStatus = New frmStatus
    End Sub
#End Region

#Region "Proprieta' Pubbliche"

#Region "Proprieta' Condivise"

    'Specifica il testo del mFrmStatus
    Public Property Text() As String
        Get
            Return mFrmStatus.lblStatus.Text
        End Get
        Set(ByVal Value As String)
            If mFrmStatus.InvokeRequired Then
                ' Invoke reruns this setter on the form's thread, where InvokeRequired is False,
                ' so the second pass reaches the assignment below; the calling thread waits until
                ' it finishes.
                mFrmStatus.Invoke(New Action(Of String)(Sub(v As String) Me.Text = v), Value)
                Return
            End If
            If mFrmStatus.lblStatus.Text <> Value Then mFrmStatus.lblStatus.Text = Value
        End Set
    End Property

    'Specifica quale barra mostrare.
    Public Property Options() As WindowOptions
        Get
            Return mOptions
        End Get
        Set(ByVal Value As WindowOptions)
            ' An unchanged value skips the whole reset, so a running activity bar is not restarted
            ' here; Show restarts it itself for that case.
            If mOptions <> Value Then
                mOptions = Value
                'Metto tutti invisibili
                mFrmStatus.ActBar.Visible = False
                mFrmStatus.lblActBar.Visible = False
                mFrmStatus.ProgressBar.Visible = False
                mFrmStatus.InfinityBar.Visible = False

                'Metto in stop la ActBar
                mFrmStatus.ActBar.Stop()

                ' For None every bar stays hidden, leaving only the message visible.
                Select Case Value
                    Case WindowOptions.None
                        'Faccio solo vedere il form
                    Case WindowOptions.ProgressBar
                        'Mostro sola la progress bar
                        mFrmStatus.ProgressBar.Visible = True
                    Case WindowOptions.ActivityBar
                        'Mostro la Activity bar
                        mFrmStatus.ActBar.Visible = True
                        mFrmStatus.lblActBar.Visible = True
                        mFrmStatus.ActBar.Start()
                    Case WindowOptions.InfinityBar
                        mFrmStatus.InfinityBar.Visible = True
                End Select
            End If
        End Set
    End Property

    'Specifica la percentuale della progress bar
    Public Property [Percent]() As Single

        Get
            ' The getter converts the progress bar's current value to Single.
            [Percent] = mFrmStatus.ProgressBar.Value
        End Get
        Set(ByVal Value As Single)
            If mFrmStatus.InvokeRequired Then
                mFrmStatus.Invoke(New Action(Of Single)(Sub(v As Single) Me.Percent = v), Value)
                Return
            End If
            If Value <> mFrmStatus.ProgressBar.Value Then
                ' Clamps into the bar's range; for example, if Min were 0 and Max 100, 150 becomes
                ' 100 and -5 becomes 0.
                If Value < mFrmStatus.ProgressBar.Min Then Value = mFrmStatus.ProgressBar.Min
                If Value > mFrmStatus.ProgressBar.Max Then Value = mFrmStatus.ProgressBar.Max

                mFrmStatus.ProgressBar.Value = Value
            End If
        End Set
    End Property
#End Region

#Region "Proprieta' Readonly"
#End Region

#End Region

#Region "Metodi Pubblici"
    Public Sub Show(ByVal strMsg As String)
        Me.Show(strMsg, WindowOptions.None)
    End Sub

    Public Sub Show(ByVal strMsg As String, ByVal options As WindowOptions)
        Try
            ' The Options setter ignores a repeated value, so the activity bar is restarted here
            ' when ActivityBar is shown again.
            If mOptions = options AndAlso options = WindowOptions.ActivityBar Then
                mFrmStatus.ActBar.Stop()
                mFrmStatus.ActBar.Start()
            End If
            Me.Options = options
            mFrmStatus.lblStatus.Text = strMsg

            ' ShowDialog blocks until HideForm sets DialogResult, so Close, Text and Percent are
            ' reached from other threads or from handlers on the form's thread.
            mFrmStatus.ShowDialog(mOwner)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Public Sub Close()
        ' HideForm defers the hide until the form is shown if its window does not exist yet, so
        ' Close before the dialog opens still takes effect.
        mFrmStatus.HideForm()
    End Sub
#End Region

#Region "Metodi Privati"
#End Region

#Region "Gestione Form"
    Private Sub f_Cancella() Handles mFrmStatus.Cancella
        ' Only forwards the request; the dialog stays open until Close is called.
        RaiseEvent Cancel(Me, EventArgs.Empty)
    End Sub
#End Region

#Region "Eventi & Delegate"
    Public Event Cancel As EventHandler
#End Region


End Class
End Namespace
