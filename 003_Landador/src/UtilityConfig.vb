''' <summary>
''' Creates one Utility.Risorse.Configuration on the first read of Config, calls Load on it once,
''' and returns that same instance on every later read.
''' </summary>
Public Module UtilityConfig

    Private mConfig As Utility.Risorse.Configuration = Nothing

    Public ReadOnly Property Config() As Utility.Risorse.Configuration
        Get
            If mConfig Is Nothing Then
                mConfig = New Utility.Risorse.Configuration
                mConfig.Load()
            End If
            Return mConfig
        End Get
    End Property


End Module
