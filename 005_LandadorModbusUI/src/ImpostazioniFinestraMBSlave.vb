''' <summary>Saved layout of frmMBSlave (see frmMBSlave.Impostazioni).</summary>
Public Class ImpostazioniFinestraMBSlave
    Public Property WindowState As FormWindowState
    Public Property Left As Integer
    Public Property Top As Integer
    Public Property Width As Integer
    Public Property Height As Integer
    Public Property PosSplitter As Integer
    ''' <summary>
    ''' Starts as an empty list rather than Nothing, so a new instance holds no column widths.
    ''' </summary>
    Public Property VarColumnsWidths As New List(Of Integer)
End Class
