Imports System.Drawing
Imports System.Windows.Forms

Namespace WelroFen
    Public Interface ILogControl
        Sub Clear()
        Property Log As Log
        ReadOnly Property Control As Control
        ''' <summary>
        ''' Takes the WelroFen TipoLog, not LogType from the Log namespace.
        ''' </summary>
        Sub AddLog(str As String(), type As TipoLog, time As DateTime)
        Property ColumnsWidth As List(Of Integer)
        Property HeaderBackColor As Color
        Property HeaderBackColor2 As Color
    End Interface
End Namespace
