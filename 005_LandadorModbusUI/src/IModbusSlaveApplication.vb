Imports Landador.Modbus

''' <summary>
''' What the host program hands to the dialogs: its project, whether its driver runs (then only
''' descriptions can change), the modified flag it saves by, its logger, help, icon and main form.
''' </summary>
Public Interface IModbusSlaveApplication
    Property MainForm As IModbusSlaveForm
    ReadOnly Property Project As ModbusSlaveProject
    ReadOnly Property DriverAvviato As Boolean
    Property Modificato As Boolean
    ReadOnly Property Logger As WelroFen.Log
    ReadOnly Property HTMLHelp As Configurazione.HTMLHelp
    ReadOnly Property Icon As Icon
End Interface

''' <summary>
''' The host's slaves with the mapping of each variable (Map1 is the host side, whose parameters
''' the grids show).
''' </summary>
Public Class ModbusSlaveProject
    Public ReadOnly Property Slaves As New ModbusSlaves
    Public ReadOnly Property DictionaryVars As New Dictionary(Of Variable, Mapping.Mapping)
    Public ReadOnly Property Mappings As New List(Of Mapping.Mapping)
End Class
