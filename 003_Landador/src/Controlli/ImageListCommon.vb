' Maps short text keys to icon resources so that controls can share one standard set of images.
' KeyIcon holds one key and one Icon, and the shared GetImageList builds a new list of these pairs
' in a fixed order on every call. The class keeps no state of its own and cannot be instantiated,
' so GetImageList is its only entry point.
Namespace Controlli
''' <summary>
''' Lista generale delle immagini standard collegate a un indice
''' </summary>
Friend NotInheritable Class ImageListCommon

    ''' <summary>
    ''' Pairs one lookup key with the Icon it stands for; both are public fields that any holder of
    ''' an instance can reassign after construction.
    ''' </summary>
    Public Class KeyIcon
        ''' <summary>
        ''' Every key written in GetImageList differs from the others, so a search by key finds at
        ''' most one entry; adding an entry with a key already in use would break that.
        ''' </summary>
        Public Key As String
        ''' <summary>
        ''' Several keys point at the same resource property, for example Find_01 and Find_02 both
        ''' at Search_01, so the Icon alone does not identify an entry.
        ''' </summary>
        Public Icon As Icon
        ''' <summary>
        ''' Stores the arguments as given, with no check for Nothing or an empty key.
        ''' </summary>
        Sub New(key As String, icon As Icon)
            ' Me is needed because the parameter names differ from the fields only in case, and
            ' Visual Basic names are not case-sensitive, so a bare Key would refer to the
            ' parameter.
            Me.Key = key
            Me.Icon = icon
        End Sub
    End Class

    ''' <summary>
    ''' A private parameterless constructor stops any code outside the class from creating an
    ''' instance or deriving from it, leaving only the shared members usable.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Builds a fresh list on every call, so a caller may add, remove or reorder entries without
    ''' affecting lists returned to other callers. The Icon objects come from the
    ''' Landador.Risorse.Icons properties, and this method does not copy them.
    ''' </summary>
    Public Shared Function GetImageList() As List(Of KeyIcon)

        ' The position of each entry in the returned list follows the order written here, so
        ' inserting a line in the middle moves every later entry to a new index, while appending
        ' at the end keeps existing positions. Pairs such as Connect and Connect2, Disconnect and
        ' Disconnect2, or Indefinito and LastKnownValue read the same resource property under two
        ' keys. The keys mix English and Italian words, and a lookup that compares strings exactly
        ' must use them as they appear here.
        Return New List(Of KeyIcon) From {
            New KeyIcon("New", Landador.Risorse.Icons.New_01),
            New KeyIcon("Open", Landador.Risorse.Icons.Open_04),
            New KeyIcon("Save", Landador.Risorse.Icons.Save_09),
            New KeyIcon("SaveAll", Landador.Risorse.Icons.Save_02),
            New KeyIcon("SaveAs", Landador.Risorse.Icons.Save_06),
            New KeyIcon("Close", Landador.Risorse.Icons.Close_01),
            New KeyIcon("Cut", Landador.Risorse.Icons.Cut_04),
            New KeyIcon("Copy", Landador.Risorse.Icons.Copy_05),
            New KeyIcon("Paste", Landador.Risorse.Icons.Paste_03),
            New KeyIcon("Clipboard", Landador.Risorse.Icons.Clipboard_01),
            New KeyIcon("Property", Landador.Risorse.Icons.Property_01),
            New KeyIcon("HelpYellow", Landador.Risorse.Icons.Help_06),
            New KeyIcon("HelpBlue", Landador.Risorse.Icons.Help_07),
            New KeyIcon("Exit", Landador.Risorse.Icons.Exit_01),
            New KeyIcon("DeleteBlack", Landador.Risorse.Icons.Delete_01),
            New KeyIcon("DeleteRed", Landador.Risorse.Icons.Delete_02),
            New KeyIcon("Info", Landador.Risorse.Icons.Info_01),
            New KeyIcon("Back", Landador.Risorse.Icons.Back_02),
            New KeyIcon("Forward", Landador.Risorse.Icons.Forward_02),
            New KeyIcon("BackRed", Landador.Risorse.Icons.Back_03),
            New KeyIcon("ForwardRed", Landador.Risorse.Icons.Forward_03),
            New KeyIcon("Connect", Landador.Risorse.Icons.Connect_01),
            New KeyIcon("Disconnect", Landador.Risorse.Icons.Connect_02),
            New KeyIcon("Find_01", Landador.Risorse.Icons.Search_01),
            New KeyIcon("Find_02", Landador.Risorse.Icons.Search_01),
            New KeyIcon("Find_03", Landador.Risorse.Icons.Binocolo_02),
            New KeyIcon("Refresh", Landador.Risorse.Icons.Refresh_01),
            New KeyIcon("Options_01", Landador.Risorse.Icons.Options_01),
            New KeyIcon("Options_02", Landador.Risorse.Icons.Options_02),
            New KeyIcon("Settings_01", Landador.Risorse.Icons.Settings_01),
            New KeyIcon("Settings_02", Landador.Risorse.Icons.Settings_02),
            New KeyIcon("Redo", Landador.Risorse.Icons.Redo_01),
            New KeyIcon("Undo", Landador.Risorse.Icons.Undo_01),
            New KeyIcon("Network", Landador.Risorse.Icons.Network_02),
            New KeyIcon("Device", Landador.Risorse.Icons.Device_09),
            New KeyIcon("Memory", Landador.Risorse.Icons.Memory_02),
            New KeyIcon("Connect2", Landador.Risorse.Icons.Connect_01),
            New KeyIcon("Disconnect2", Landador.Risorse.Icons.Connect_02),
            New KeyIcon("Info2", Landador.Risorse.Icons.Info_02),
            New KeyIcon("Disconnesso", Landador.Risorse.Icons.Quadrato_Blu),
            New KeyIcon("Connesso", Landador.Risorse.Icons.Quadrato_Verde),
            New KeyIcon("Errore", Landador.Risorse.Icons.Quadrato_Rosso),
            New KeyIcon("Indefinito", Landador.Risorse.Icons.Quadrato_Giallo),
            New KeyIcon("IconaModnet", Landador.Risorse.Icons.Landador_01),
            New KeyIcon("LastKnownValue", Landador.Risorse.Icons.Quadrato_Giallo),
            New KeyIcon("DB_First", Landador.Risorse.Icons.First_02),
            New KeyIcon("DB_Prev", Landador.Risorse.Icons.Prev_02),
            New KeyIcon("DB_Next", Landador.Risorse.Icons.Next_02),
            New KeyIcon("DB_Last", Landador.Risorse.Icons.Last_02),
            New KeyIcon("DB_New", Landador.Risorse.Icons.New_02),
            New KeyIcon("Scale", Landador.Risorse.Icons.Scale_01),
            New KeyIcon("Italiano", Landador.Risorse.Icons.Italiano),
            New KeyIcon("Inglese", Landador.Risorse.Icons.Inglese),
            New KeyIcon("Command", Landador.Risorse.Icons.Command_01),
            New KeyIcon("PLC", Landador.Risorse.Icons.PLC),
            New KeyIcon("Label", Landador.Risorse.Icons.Label_01),
            New KeyIcon("FolderOpen", Landador.Risorse.Icons.Open_01),
            New KeyIcon("FolderUp", Landador.Risorse.Icons.Up_02),
            New KeyIcon("FolderClosed", Landador.Risorse.Icons.Closed_01),
            New KeyIcon("Sort", Landador.Risorse.Icons.Sort),
            New KeyIcon("Picture", Landador.Risorse.Icons.Insert_Picture_04),
            New KeyIcon("Text", Landador.Risorse.Icons.Textbox_01),
            New KeyIcon("Database", Landador.Risorse.Icons.Database_01),
            New KeyIcon("Table", Landador.Risorse.Icons.Table_01),
            New KeyIcon("SychronizeList", Landador.Risorse.Icons.SychronizeList_01),
            New KeyIcon("Grid", Landador.Risorse.Icons.Grid_01),
            New KeyIcon("Merge_Cells", Landador.Risorse.Icons.Merge_Cells_01),
            New KeyIcon("OPC", Landador.Risorse.Icons.OPC),
            New KeyIcon("ModbusSlave", Landador.Risorse.Icons.ModbusSlave),
            New KeyIcon("OPCDA", Landador.Risorse.Icons.OPC_DA),
            New KeyIcon("OPCUA", Landador.Risorse.Icons.OPC_UA),
            New KeyIcon("Warning_01", Landador.Risorse.Icons.Warning_01),
            New KeyIcon("Warning_02", Landador.Risorse.Icons.Warning_02),
            New KeyIcon("Warning_03", Landador.Risorse.Icons.Warning_03),
            New KeyIcon("Download_01", Landador.Risorse.Icons.Download_01),
            New KeyIcon("Download_02", Landador.Risorse.Icons.Download_02),
            New KeyIcon("Download_03", Landador.Risorse.Icons.Download_03),
            New KeyIcon("Download_04", Landador.Risorse.Icons.Download_04),
            New KeyIcon("TopMost", Landador.Risorse.Icons.TopMost),
            New KeyIcon("Pin", Landador.Risorse.Icons.Pin),
            New KeyIcon("Minimize", Landador.Risorse.Icons.Minimize),
            New KeyIcon("ArrowDown", Landador.Risorse.Icons.ArrowDownShortBlue),
            New KeyIcon("ArrowLeft", Landador.Risorse.Icons.ArrowLeftShortBlue),
            New KeyIcon("ArrowRight", Landador.Risorse.Icons.ArrowRightShortBlue),
            New KeyIcon("ArrowUp", Landador.Risorse.Icons.ArrowUpShortBlue),
            New KeyIcon("ColumnInsert", Landador.Risorse.Icons.Column_Insert_02),
            New KeyIcon("Excel", Landador.Risorse.Icons.Excel_01),
            New KeyIcon("Key", Landador.Risorse.Icons.Key_13),
            New KeyIcon("PasswordHide", Landador.Risorse.Icons.PasswordHide),
            New KeyIcon("PasswordShow", Landador.Risorse.Icons.PasswordShow)
       }
    End Function



End Class
End Namespace
