' Adds a context-menu entry that writes the session cache's entry for the first selected item type
' to a temporary text file as formatted XML.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Utilities


Public Class MenuItem_DisplayBuilt_ItemType
	Inherits CimeraMenuItem

	''' <summary>Standard constructor for the Class.</summary>
	Public Sub New()
		MyBase.New("Display Built Item Type")
	End Sub
	Public Sub New(ByVal rstrText As String)
		MyBase.New(rstrText)
	End Sub

	Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
		If rzContextMenu.SelectedItems.Count = 0 Then Exit Sub

		' Only the first selection is used, and any others are ignored.
		Dim lzITY As Common.ItemType = CType(rzContextMenu.SelectedItems(0), Common.ItemType)
		Dim lstrObjects As String = gzSession.Cache.CITypes(lzITY.ObjectID).GetXMLFormattedString()

		' The temp file name is built from the item type's Name.
		Dim lstrCITypeFile As String = GetCimeraTempFileName("BuiltTypes", lzITY.Name, "txt")
		FileOperations.String_To_File(lstrObjects, lstrCITypeFile)
	End Sub

End Class
