' Converts one valid link to the Owner type, but only after an integrity check of its links
' passes. The check's errors are shown, and any child min/max violations are listed. In either
' case the conversion stops, and otherwise the type is changed and saved to the cache.
Imports ZalvaRen.Cimera.UI
Imports ZalvaRen.Cimera.Common

Public Class MenuItem_UpgradeValidLinkToParentOwner
    Inherits CimeraMenuItem

	Public Sub New()
		MyBase.New("Convert Valid Link to Owner type")
	End Sub

	Public Sub New(ByVal rstrText As String)

			MyBase.New(rstrText)

	End Sub

	Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)

		Try

			' Only the first selected item is converted.
			Dim lzVL As ValidLink = CType(rzContextMenu.SelectedItems(0), ValidLink)

			Dim lzErrorInfo As New ErrorInfo
			Dim lzItemIntegrityErrors As ItemIntegrityErrorsCollection = Nothing
			Dim liMaxSeverity As Integer
			liMaxSeverity = gzSession.CheckItemIntegrity(ItemIntegrityCheckFlags.Links, New KeyList(lzVL.ObjectID & ":R"), New KeyList, Nothing, lzItemIntegrityErrors, lzErrorInfo)

			' Any result above RC_OK shows the collected errors, which includes warnings.
			If liMaxSeverity > RC_OK Then
				Form_ErrorDisplay.Display(lzErrorInfo)
			End If

			' Warnings are shown but allowed, while anything more severe stops here.
			If liMaxSeverity > RC_WARNING Then
				Exit Sub
			End If

			' Any reported violation blocks the conversion and opens the list of violations so the
			' user can resolve them.
			If lzItemIntegrityErrors.Count > 0 Then
				MsgBox("Child min/max violations found - you must resolve these before converting the Valid Link", vbOKOnly + vbInformation, "Item Integrity Checking")
				form_admin_ItemIntegrityErrors.Display(lzItemIntegrityErrors)
				Exit Sub
			End If

			' The type is changed on the cached object first and then persisted by
			' UpdateCacheObject.
			lzVL.Type = ValidLink.LinkType.Owner

			' A fresh ErrorInfo keeps the integrity warnings from being shown again if the update
			' fails.
			lzErrorInfo = New ErrorInfo
			If gzSession.UpdateCacheObject(lzVL, Nothing, lzErrorInfo) > RC_OK Then
				Form_ErrorDisplay.Display(lzErrorInfo)
			End If

		Catch ex As Exception
			Form_ErrorDisplay.Display(CimeraGUIError.CIG038(ex))
		End Try

	End Sub

End Class
