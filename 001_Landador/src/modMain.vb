''' <summary>
''' Keeps a single LandadorApplication, created when the module loads and exposed read-only. Main
''' runs on an STA thread, as WinForms requires. isProcessCommandLine always returns False, so the
''' GUI path always runs: it sets the text-rendering default and then runs My.MyApp with the
''' command-line arguments. An exception is logged if a logger exists, then shown.
''' </summary>
Module modMain
    Friend Test As Boolean
    Private mLandadorApplication As New LandadorApplication
    Public ReadOnly Property LandadorApplication As LandadorApplication
        Get
            Return mLandadorApplication
        End Get
    End Property
    Private Function isProcessCommandLine() As Boolean
        Return False
    End Function
    <STAThread>
    Public Sub Main()
        If Not isProcessCommandLine() Then
            Try
                Application.SetCompatibleTextRenderingDefault(False)
                Dim app As New My.MyApp
                app.Run(System.Environment.GetCommandLineArgs)

            Catch ex As Exception
                If LandadorApplication.Logger IsNot Nothing Then LandadorApplication.Logger.WriteException(ex.ToString, True)
                MsgBox(ex.ToString)
            End Try
        End If
    End Sub

End Module
