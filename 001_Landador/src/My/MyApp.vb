Namespace My
    ''' <summary>
    ''' Start of the program (modMain.Main): as a service it hands over to InitService, which runs
    ''' the service; otherwise it builds the main window with Init and runs it until it closes.
    ''' Both licence kinds (software and dongle) are allowed, so the licence checks stay on.
    ''' </summary>
    Friend Class MyApp
        ''' <summary>
        ''' True when a service manager starts the program. On Windows the process is then not
        ''' interactive. Mono reports every process as not interactive, and test runners too call
        ''' code from domains of their own; there the process is mono-service's.
        ''' </summary>
        Friend Shared ReadOnly Property IsService As Boolean
            Get
                If Type.GetType("Mono.Runtime") Is Nothing Then Return Not Environment.UserInteractive
                Return IO.Path.GetFileName(Environment.GetCommandLineArgs()(0)) = "mono-service.exe"
            End Get
        End Property

        Public Sub Run(args() As String)
            If IsService Then
                modMain.LandadorApplication.InitService(True, True)
            Else
                modMain.LandadorApplication.Init(True, True)
                modMain.LandadorApplication.Logger.WriteInfo(Risorse.TestiCommon.ApplicationStarted & " - " & App.Descrizione & " " & App.VersioneConRevisione)
                System.Windows.Forms.Application.Run(modMain.LandadorApplication.FormMain)
                ' Every exit of the window ends here. Mono leaves the tray icon to a finalizer,
                ' which fails once the window system is gone, so it is hidden now.
                modMain.LandadorApplication.FormMain.NI.Visible = False
            End If
        End Sub
    End Class
End Namespace
