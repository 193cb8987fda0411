' Configuration file extension kinds, and a contract for holding configuration information.
Namespace Configurazione
    Public Enum Estensioni
        INI
        CNF
        CHM
        LOG
    End Enum

    ''' <summary>
    ''' Implementers expose the information read-only and take replacements through
    ''' SetConfigurationInfo.
    ''' </summary>
    Public Interface IConfigurationFile

        ReadOnly Property ConfigurationInfo As ConfigurationInfo

        Sub SetConfigurationInfo(ci As ConfigurationInfo)

    End Interface
End Namespace
