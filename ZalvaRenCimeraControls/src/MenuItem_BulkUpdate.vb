' Three menu items that start a bulk update of the selected CI objects, each tied to one field:
' owner, bucket or assignee. Each click copies the context menu's SelectedItems into a LiveObjects
' collection and passes it, with its Form_BulkUpdater mode, to
' CimeraCommonFunctions.BulkUpdateCIs. The classes differ only in that mode and in their default
' caption.
Imports ZalvaRen.Cimera.Common

Public Class MenuItem_BulkUpdate_Owner
	Inherits CimeraMenuItem

#Region " Constructors "
	''' <summary>
	''' The parameterless constructor supplies the default caption, and the other lets a caller
	''' choose its own.
	''' </summary>
	Public Sub New()
		MyBase.New("Update Owner")
	End Sub
	Public Sub New(ByVal rstrText As String)
		MyBase.New(rstrText)
	End Sub
#End Region

#Region " Click Handler "
	Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
		Dim lzCIs As New LiveObjects
		Dim lzText As New Strings

		' Every selected entry is converted to CIObject; any other object raises an exception,
		' which this handler does not catch.
		For Each lzCI As CIObject In rzContextMenu.SelectedItems
			lzCIs.Add(lzCI)
		Next
		CimeraCommonFunctions.BulkUpdateCIs(Form_BulkUpdater.Mode.Owner, lzCIs)
	End Sub
#End Region
End Class

Public Class MenuItem_BulkUpdate_Bucket
	Inherits CimeraMenuItem

#Region " Constructors "
	Public Sub New()
		MyBase.New("Update Bucket")
	End Sub
	Public Sub New(ByVal rstrText As String)
		MyBase.New(rstrText)
	End Sub
#End Region

#Region " Click Handler "
	Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
		Dim lzCIs As New LiveObjects
		Dim lzText As New Strings

		For Each lzCI As CIObject In rzContextMenu.SelectedItems
			lzCIs.Add(lzCI)
		Next
		CimeraCommonFunctions.BulkUpdateCIs(Form_BulkUpdater.Mode.Bucket, lzCIs)
	End Sub
#End Region
End Class

Public Class MenuItem_BulkUpdate_Assignee
	Inherits CimeraMenuItem

#Region " Constructors "
	Public Sub New()
		MyBase.New("Update Assignee")
	End Sub
	Public Sub New(ByVal rstrText As String)
		MyBase.New(rstrText)
	End Sub
#End Region

#Region " Click Handler "
	Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
		Dim lzCIs As New LiveObjects
		Dim lzText As New Strings

		For Each lzCI As CIObject In rzContextMenu.SelectedItems
			lzCIs.Add(lzCI)
		Next
		CimeraCommonFunctions.BulkUpdateCIs(Form_BulkUpdater.Mode.Assignee, lzCIs)
	End Sub
#End Region
End Class
