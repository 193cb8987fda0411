' Builds a fixed table that pairs string keys with icons from the Icons resources, for code that
' loads icons by name. GetImageList creates a new list on every call, so callers can change what
' they receive without affecting other callers. Each entry is a KeyIcon holding one key and one
' icon, kept in the order written. Several keys share the same icon (Find_01 and Find_02, Connect
' and Connect2, Indefinito and LastKnownValue). The keys themselves are all distinct.
Imports System.Collections.Generic

Namespace Controlli
''' <summary>
''' Holds only shared members and cannot be instantiated or inherited.
''' </summary>
Friend NotInheritable Class ImageListCommon

	''' <summary>
	''' A private constructor keeps callers on the shared GetImageList function.
	''' </summary>
	Private Sub New()
	End Sub

	''' <summary>
	''' Returns the key/icon pairs in declaration order, so any entry's position in the list comes
	''' from where it appears below. Inserting or reordering entries shifts the index of every later
	''' key. Keys should stay distinct if they are used to look up icons.
	''' </summary>
	Public Shared Function GetImageList() As List(Of KeyIcon)

		Return New List(Of KeyIcon) From {
			New KeyIcon("New", Icons.New_01),
			New KeyIcon("Open", Icons.Open_04),
			New KeyIcon("Save", Icons.Save_09),
			New KeyIcon("SaveAll", Icons.Save_02),
			New KeyIcon("SaveAs", Icons.Save_06),
			New KeyIcon("Close", Icons.Close_01),
			New KeyIcon("Cut", Icons.Cut_04),
			New KeyIcon("Copy", Icons.Copy_05),
			New KeyIcon("Paste", Icons.Paste_03),
			New KeyIcon("Clipboard", Icons.Clipboard_01),
			New KeyIcon("Property", Icons.Property_01),
			New KeyIcon("HelpYellow", Icons.Help_06),
			New KeyIcon("HelpBlue", Icons.Help_07),
			New KeyIcon("Exit", Icons.Exit_01),
			New KeyIcon("DeleteBlack", Icons.Delete_01),
			New KeyIcon("DeleteRed", Icons.Delete_02),
			New KeyIcon("Info", Icons.Info_01),
			New KeyIcon("Back", Icons.Back_02),
			New KeyIcon("Forward", Icons.Forward_02),
			New KeyIcon("BackRed", Icons.Back_03),
			New KeyIcon("ForwardRed", Icons.Forward_03),
			New KeyIcon("Connect", Icons.Connect_01),
			New KeyIcon("Disconnect", Icons.Connect_02),
			New KeyIcon("Find_01", Icons.Search_01),
			New KeyIcon("Find_02", Icons.Search_01),
			New KeyIcon("Find_03", Icons.Binocolo_02),
			New KeyIcon("Refresh", Icons.Refresh_01),
			New KeyIcon("Options_01", Icons.Options_01),
			New KeyIcon("Options_02", Icons.Options_02),
			New KeyIcon("Settings_01", Icons.Settings_01),
			New KeyIcon("Settings_02", Icons.Settings_02),
			New KeyIcon("Redo", Icons.Redo_01),
			New KeyIcon("Undo", Icons.Undo_01),
			New KeyIcon("Network", Icons.Network_02),
			New KeyIcon("Device", Icons.Device_09),
			New KeyIcon("Memory", Icons.Memory_02),
			New KeyIcon("Connect2", Icons.Connect_01),
			New KeyIcon("Disconnect2", Icons.Connect_02),
			New KeyIcon("Info2", Icons.Info_02),
			New KeyIcon("Disconnesso", Icons.Quadrato_Blu),
			New KeyIcon("Connesso", Icons.Quadrato_Verde),
			New KeyIcon("Errore", Icons.Quadrato_Rosso),
			New KeyIcon("Indefinito", Icons.Quadrato_Giallo),
			New KeyIcon("IconaModnet", Icons.Landador_01),
			New KeyIcon("LastKnownValue", Icons.Quadrato_Giallo),
			New KeyIcon("DB_First", Icons.First_02),
			New KeyIcon("DB_Prev", Icons.Prev_02),
			New KeyIcon("DB_Next", Icons.Next_02),
			New KeyIcon("DB_Last", Icons.Last_02),
			New KeyIcon("DB_New", Icons.New_02),
			New KeyIcon("Scale", Icons.Scale_01),
			New KeyIcon("Italiano", Icons.Italiano),
			New KeyIcon("Inglese", Icons.Inglese),
			New KeyIcon("Command", Icons.Command_01),
			New KeyIcon("PLC", Icons.PLC),
			New KeyIcon("Label", Icons.Label_01),
			New KeyIcon("FolderOpen", Icons.Open_01),
			New KeyIcon("FolderUp", Icons.Up_02),
			New KeyIcon("FolderClosed", Icons.Closed_01),
			New KeyIcon("Sort", Icons.Sort),
			New KeyIcon("Picture", Icons.Insert_Picture_04),
			New KeyIcon("Text", Icons.Textbox_01),
			New KeyIcon("Database", Icons.Database_01),
			New KeyIcon("Table", Icons.Table_01),
			New KeyIcon("SychronizeList", Icons.SychronizeList_01),
			New KeyIcon("Grid", Icons.Grid_01),
			New KeyIcon("Merge_Cells", Icons.Merge_Cells_01),
			New KeyIcon("OPC", Icons.OPC),
			New KeyIcon("ModbusSlave", Icons.ModbusSlave),
			New KeyIcon("OPCDA", Icons.OPC_DA),
			New KeyIcon("OPCUA", Icons.OPC_UA),
			New KeyIcon("Warning_01", Icons.Warning_01),
			New KeyIcon("Warning_02", Icons.Warning_02),
			New KeyIcon("Warning_03", Icons.Warning_03),
			New KeyIcon("Download_01", Icons.Download_01),
			New KeyIcon("Download_02", Icons.Download_02),
			New KeyIcon("Download_03", Icons.Download_03),
			New KeyIcon("Download_04", Icons.Download_04),
			New KeyIcon("TopMost", Icons.TopMost),
			New KeyIcon("Pin", Icons.Pin),
			New KeyIcon("Minimize", Icons.Minimize),
			New KeyIcon("ArrowDown", Icons.ArrowDownShortBlue),
			New KeyIcon("ArrowLeft", Icons.ArrowLeftShortBlue),
			New KeyIcon("ArrowRight", Icons.ArrowRightShortBlue),
			New KeyIcon("ArrowUp", Icons.ArrowUpShortBlue),
			New KeyIcon("ColumnInsert", Icons.Column_Insert_02),
			New KeyIcon("Excel", Icons.Excel_01),
			New KeyIcon("Key", Icons.Key_13)
			}

	End Function

	''' <summary>
	''' A simple pair of a key and an icon, with public fields and no validation, so a null icon or
	''' an empty key is stored as given.
	''' </summary>
	Public Class KeyIcon
		Public Key As String
		Public Icon As System.Drawing.Icon
		Public Sub New(key As String, icon As System.Drawing.Icon)
			Me.Key = key
			Me.Icon = icon
		End Sub
	End Class

End Class
End Namespace
