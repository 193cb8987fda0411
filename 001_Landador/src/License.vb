' Decides whether the application is licensed, using either a software license (LicenzaSW) or a
' hardware license (LicenzaMx), with LicenseSettings.SoftwareLicense choosing which is tried
' first. Init must run before any check, because it loads or creates the settings and registers
' the stored codes with the software license. Each check falls back to the other kind when the
' application allows it and, on success, flips SoftwareLicense so later calls start there. Once
' LicenseControl starts it, a one-minute timer repeats the check, logs the state and stops the
' application after too many failing ticks.
Imports Landador.Configurazione
Imports Landador.Risorse
Imports Landador.Utils
Imports System.IO
Imports System.ServiceProcess
Imports System.Threading
Imports System.Timers


Friend Class License
#Region "Private members"

    Dim mLicenseSetting As LicenseSettings
    Private mLicMx As LicenzaMx
    Private mLicSW As LicenzaSW
    Private mLandadorApplication As LandadorApplication
#End Region
#Region "Costruttore"
    Public Sub New(ma As LandadorApplication)
        mLandadorApplication = ma
        mLicMx = New LicenzaMx(12, mLandadorApplication.Logger)
        mLicSW = New LicenzaSW
    End Sub
#End Region

    Friend Overridable Sub Init()
        Try
            ' A missing or unreadable license file starts fresh settings carrying this computer's
            ' installation code taken from the software license.
            If File.Exists(App.FileLicenza) Then
                mLicenseSetting = LicenseSettings.Restore(App.FileLicenza)
            Else
                mLicenseSetting = New LicenseSettings
                mLicenseSetting.InstallationCode = mLicSW.InstallationCode
            End If
        Catch ex As Exception
            mLicenseSetting = New LicenseSettings
            mLicenseSetting.InstallationCode = mLicSW.InstallationCode
        End Try

        ' Kinds the application does not allow override the stored choice; if neither kind is
        ' allowed, the second assignment wins and SoftwareLicense ends True.
        If Not mLandadorApplication.IsSoftwareLicense Then
            mLicenseSetting.SoftwareLicense = False
        End If
        If Not mLandadorApplication.IsHardwareLicense Then
            mLicenseSetting.SoftwareLicense = True
        End If

        With mLicenseSetting
            ' The software license receives the stored codes here, before any check reads it.
            mLicSW.InstallationCode = .InstallationCode
            mLicSW.Register(.RegistrationCode)
        End With

    End Sub
#Region "Properties"
    Public Property LicenseSetting As LicenseSettings
        Get
            Return mLicenseSetting
        End Get
        Set(ByVal value As LicenseSettings)
            mLicenseSetting = value
        End Set
    End Property

    Public ReadOnly Property LicMx() As LicenzaMx
        Get
            Return mLicMx
        End Get
    End Property

    Public ReadOnly Property LSW() As LicenzaSW
        Get
            Return mLicSW
        End Get
    End Property

#End Region
#Region "Metodi"


    Public Overridable Function LicenzaOK() As Boolean

        ' Returns whether the active kind of license covers the application's points, trying the
        ' other kind only when the first fails and the application permits it.
        Dim ris As Boolean
        Dim punti As Integer

        punti = mLandadorApplication.PuntiApp

        If mLicenseSetting.SoftwareLicense Then
            'licenza moderna
            ris = mLicSW.CheckLicense(punti)
            If Not ris Then
                If mLandadorApplication.IsHardwareLicense Then
                    ris = mLicMx.CheckLicense(punti)
                    If ris Then
                        ' Switching to the hardware license makes it the first one tried by later
                        ' checks and by the option queries.
                        SyncLock mLicenseSetting
                            mLicenseSetting.SoftwareLicense = False
                        End SyncLock
                    End If
                End If
            End If
        Else
            'licenza dongle
            ris = mLicMx.CheckLicense(punti)
            If Not ris Then
                If mLandadorApplication.IsSoftwareLicense Then
                    ' Registration is repeated with the code the software license already holds
                    ' before it is checked.
                    mLicSW.Register(mLicSW.RegistrationCode)
                    ris = mLicSW.CheckLicense(punti)
                    If ris Then
                        SyncLock mLicenseSetting
                            mLicenseSetting.SoftwareLicense = True
                        End SyncLock
                    End If
                End If
            End If
        End If

        Return ris

    End Function

    ''' <summary>
    ''' Test licenza piena
    ''' </summary>
    Public Overridable Function IsLicenzaFull() As Boolean
        ' A full license is licensed with Punti equal to 0; IsLicenced and Punti are read only
        ' after CheckLicense(0) or Register has run on the same object.
        Dim ris As Boolean
        If mLicenseSetting.SoftwareLicense Then
            mLicSW.Register(mLicSW.RegistrationCode)
            ris = mLicSW.IsLicenced AndAlso mLicSW.Punti = 0
            If Not ris Then
                If mLandadorApplication.IsHardwareLicense Then
                    mLicMx.CheckLicense(0)
                    ris = mLicMx.IsLicenced AndAlso mLicMx.Punti = 0
                    If ris Then
                        SyncLock mLicenseSetting
                            mLicenseSetting.SoftwareLicense = False
                        End SyncLock
                    End If
                End If
            End If
        Else
            mLicMx.CheckLicense(0)
            ris = mLicMx.IsLicenced AndAlso mLicMx.Punti = 0
            If Not ris Then
                If mLandadorApplication.IsSoftwareLicense Then
                    mLicSW.Register(mLicSW.RegistrationCode)
                    ris = mLicSW.IsLicenced AndAlso mLicSW.Punti = 0
                    If ris Then
                        SyncLock mLicenseSetting
                            mLicenseSetting.SoftwareLicense = True
                        End SyncLock
                    End If
                End If
            End If
        End If
        Return ris
    End Function

    Public Function LicenzaOpzione0OK() As Boolean
        ' LicenzaOK may switch the active kind, so the option is read from whichever kind it left
        ' selected; the same holds for the other two option queries.
        If Me.LicenzaOK Then
            If mLicenseSetting.SoftwareLicense Then
                Return mLicSW.Options(0)
            Else
                Return mLicMx.Options(0)
            End If
        Else
            Return False
        End If
    End Function

    Public Function LicenzaOpzione1OK() As Boolean
        If Me.LicenzaOK Then
            If mLicenseSetting.SoftwareLicense Then
                Return mLicSW.Options(1)
            Else
                Return mLicMx.Options(1)
            End If
        Else
            Return False
        End If
    End Function

    Public Function LicenzaOpzione2OK() As Boolean
        If Me.LicenzaOK Then
            If mLicenseSetting.SoftwareLicense Then
                Return mLicSW.Options(2)
            Else
                Return mLicMx.Options(2)
            End If
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Restituisce lo stato della licenza relativa al servizio
    ''' </summary>
    Public Function LicenzaWindowsServiceOK() As Boolean
        ' The service counts as licensed when option 1 is granted.
        Return Me.LicenzaOpzione1OK
    End Function

    ''' <summary>
    ''' Ticks every 60000 ms, and runs only between LicenseControl(True) and LicenseControl(False).
    ''' </summary>
    Protected WithEvents mTimerLicenza As New System.Timers.Timer(60000)
    ''' <summary>
    ''' Ticks counted toward stopping the application; an OK tick on a non-temporary license resets
    ''' it.
    ''' </summary>
    Private mNoLicenseCount As Integer = 0
    ''' <summary>
    ''' Cycles 0 to 9, so an unchanged OK message is logged again every tenth tick.
    ''' </summary>
    Private mCounter As Integer

    Private Sub mTimerLicenza_Elapsed(sender As Object, e As EventArgs) Handles mTimerLicenza.Elapsed
        Static cont As Integer = 0
        cont += 1
        ' Memory is cleaned once every 61 ticks, about hourly.
        If cont > 60 Then
            cont = 0
            ProcessUtils.CleanMemoryOfCurrentProcess()
        End If
        mLandadorApplication.UpdateVariableTags()


        Static lastState As String = String.Empty
        Dim stato As Boolean
        Dim msg As String
        ' Default limit: the application stops on the 31st consecutive failing tick, roughly half
        ' an hour.
        Dim interval = 30
        If mLandadorApplication.IsService Then
            stato = LicenzaWindowsServiceOK()
            msg = TestiCommon.LicenzaService
        Else
            stato = LicenzaOK()
            msg = TestiCommon.Licenza & ": "
        End If

        If stato Then
            ' A temporary software license with OreFunzionamento hours counts each OK tick toward
            ' its own limit of hours times 60; with 2 hours the limit is 120 and the application
            ' stops on the 121st tick.
            If mLicenseSetting.SoftwareLicense AndAlso mLicSW.LicenceType = LicenzaSW.LicenceTypeEnum.Temporary AndAlso
                mLicSW.OreFunzionamento > 0 Then
                mNoLicenseCount += 1 'equivale a dire che non è valida la licenza "futura"
                interval = mLicSW.OreFunzionamento * 60
            Else
                mNoLicenseCount = 0
            End If
            msg = msg & "OK"
            ' The OK message is logged when it differs from the last one logged, or when mCounter
            ' has wrapped to 0.
            If msg <> lastState OrElse mCounter = 0 Then
                mLandadorApplication.Logger.WriteInfo(msg, True)
                lastState = msg
            End If
        Else
            mNoLicenseCount += 1
            msg = msg & "NOT OK"
            ' Clearing lastState makes sure the first OK after a failure is logged.
            lastState = String.Empty
            mLandadorApplication.Logger.WriteInfo(msg, True)
        End If
        If mNoLicenseCount > interval Then
            mLandadorApplication.StopRunning()
        End If

        mLandadorApplication.Logger.Flush()

        If mCounter >= 9 Then
            mCounter = 0
        Else
            mCounter += 1
        End If

    End Sub

    Friend Sub LicenseControl(val As Boolean)
        If val Then
            If Not mLandadorApplication.IsService Then
                ' Outside a service the timer raises Elapsed on the main form's thread, so the
                ' checks and the calls into the application run there.
                mTimerLicenza.SynchronizingObject = mLandadorApplication.FormMain
            End If
            ' Each start begins with a fresh failure count.
            mNoLicenseCount = 0
            mTimerLicenza.Start()
        Else
            mTimerLicenza.Stop()
        End If
    End Sub

#End Region
#Region "Set della Licenza"

    Public Sub ShowLicenceForm(parent As Form)
        ' Checks the license first so the form for the kind that is active after the check is
        ' shown.
        interalLicenceForm(parent, True)
    End Sub
    Private Sub interalLicenceForm(parent As Form, checkLicense As Boolean)
        If checkLicense Then
            LicenzaOK()
        End If
        If mLicenseSetting.SoftwareLicense Then
            Dim fReg As New Finestre.frmRegistrazione(mLandadorApplication, False)
            Dim dr As DialogResult = fReg.ShowDialog(parent)
            ' Cancel reopens a registration form without a new check, chosen again from
            ' SoftwareLicense as it stands then; only another dialog result ends the loop.
            If dr = DialogResult.Cancel Then
                interalLicenceForm(parent, False)
            End If
        Else
            Dim fReg As New Finestre.frmRegMx(mLandadorApplication, False)
            Dim dr As DialogResult = fReg.ShowDialog(parent)
            If dr = DialogResult.Cancel Then
                interalLicenceForm(parent, False)
            End If
        End If
    End Sub
#End Region

End Class
