' Copies every object selected in the context menu into a CimeraObjects collection and opens the
' data editor on that collection.
Imports ZalvaRen.Cimera.UI
Imports ZalvaRen.Cimera.Common

Public Class MenuItem_DataEditor
    Inherits CimeraMenuItem

    Public Sub New()
        MyBase.New("Data Editor")
    End Sub

    Public Sub New(ByVal rstrText As String)

        MyBase.New(rstrText)

    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)

		Dim lzObjects As New CimeraObjects
		For Each lzObject As CimeraObject In rzContextMenu.SelectedItems
			lzObjects.Add(lzObject)
		Next

		Form_DataEditor.Display(lzObjects)

	End Sub

End Class
