' Stato wraps a frmStatus window that shows a message with an optional progress, activity or
' endless bar, and passes the window's cancel request on as the Cancel event. Show sets the
' options and text, then opens the window modally over the owner, which blocks the calling thread
' while the window is up. Text and Percent switch to the window's thread when set from another
' thread, so worker code can update the window during that wait.
#Region "STATO"
Public Class Stato
  Private WithEvents mFrmStatus As frmStatus
  Private mOptions As WindowOptions = WindowOptions.None
  Private mOwner As IWin32Window

  Public Sub New()
    Me.New(Nothing)
  End Sub

  Public Sub New(ByVal owner As IWin32Window)
    mOwner = owner
    mFrmStatus = New frmStatus
  End Sub

  Public Property Text() As String
    Get
      Return mFrmStatus.lblStatus.Text
    End Get
    Set(ByVal Value As String)
      If mFrmStatus.InvokeRequired Then
        ' Runs the setter again on the window's thread, where InvokeRequired is false; Invoke
        ' waits until it is done.
        mFrmStatus.Invoke(New Action(Of String)(Sub(v As String) Me.Text = v), Value)
        Return
      End If
      If mFrmStatus.lblStatus.Text <> Value Then
        mFrmStatus.lblStatus.Text = Value
      End If
    End Set
  End Property

  Public Property Options() As WindowOptions
    Get
      Return mOptions
    End Get
    Set(ByVal Value As WindowOptions)
      If mOptions <> Value Then
        mOptions = Value
        mFrmStatus.ActBar.Visible = False
        mFrmStatus.lblActBar.Visible = False
        mFrmStatus.ProgressBar.Visible = False
        mFrmStatus.InfinityBar.Visible = False

        mFrmStatus.ActBar.Stop()
        ' Every bar was hidden above, so None leaves them all hidden.
        Select Case value
          Case WindowOptions.ProgressBar
            mFrmStatus.ProgressBar.Visible = True
          Case WindowOptions.ActivityBar
            mFrmStatus.ActBar.Visible = True
            mFrmStatus.lblActBar.Visible = True
            mFrmStatus.ActBar.Start()
          Case WindowOptions.InfinityBar
            mFrmStatus.InfinityBar.Visible = True 'Non ci sono da implementare delle stop
        End Select
      End If
    End Set
  End Property

  Public Property Percent() As Single
    Get
      Return mFrmStatus.ProgressBar.Value
    End Get
    Set(ByVal Value As Single)
      If mFrmStatus.InvokeRequired Then
        mFrmStatus.Invoke(New Action(Of Single)(Sub(v As Single) Me.Percent = v), Value)
        Return
      End If
      ' The value is clamped to the bar's range; for example, with Max 100, a value of 120 is
      ' written as 100.
      If value <> mFrmStatus.ProgressBar.Value Then
        If value < mFrmStatus.ProgressBar.Min Then
          value = mFrmStatus.ProgressBar.Min
        End If
        If value > mFrmStatus.ProgressBar.Max Then
          value = mFrmStatus.ProgressBar.Max
        End If
        mFrmStatus.ProgressBar.Value = value
      End If
    End Set
  End Property

  Public Sub Show(ByVal strMsg As String)
    Me.Show(strMsg, WindowOptions.None)
  End Sub

  Public Sub Show(ByVal strMsg As String, ByVal options As WindowOptions)
    Try
      ' The same options would skip the Options setter, so the activity bar is restarted here.
      If mOptions = options AndAlso options = WindowOptions.ActivityBar Then
        mFrmStatus.ActBar.Stop()
        mFrmStatus.ActBar.Start()
      End If
      Me.Options = options
      mFrmStatus.lblStatus.Text = strMsg
      mFrmStatus.ShowDialog(mOwner)
    Catch ex As Exception
      MsgBox(ex.ToString)
    End Try
  End Sub

  Public Sub Close()
    mFrmStatus.HideForm()
  End Sub

#Region "LISTENER DEL FRMSTATUS"
  Private Sub f_Cancella() Handles mFrmStatus.Cancella
    RaiseEvent Cancel(Me, EventArgs.Empty)
  End Sub
#End Region

  Public Event Cancel As EventHandler

End Class
#End Region
