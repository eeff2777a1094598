Imports ZalvaRen.Cimera.Common

''' --- Development Statement ---
''' <summary>This is the MenuItem Class which contains logic to Display the 
''' selected CI.
''' </summary>
Public Class MenuItem_DisplayItem
	Inherits CimeraMenuItem

#Region " Constructors "
	''' --- Development Statement ---
	''' <summary>Standard constructor for the Class.
	''' </summary>
	Public Sub New()
		MyBase.New("Display")
	End Sub
	Public Sub New(ByVal rstrText As String)
		MyBase.New(rstrText)
	End Sub
#End Region

	''' --- Development Statement ---
	''' <summary>Click_Handler() is an Overridable routine from the Base Class.
	''' Any routines required to be executed when the MenuItem is Clicked can 
	''' be executed by Overriding this method.
	''' </summary>  
	''' <param name="rzContextMenu">ContextMenu in which the Control is contained.</param>
	Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
		' The prompt appears only for eleven or more items; exactly ten opens without asking.
		' Cancel aborts before any window opens.
		If rzContextMenu.SelectedItems.Count > 10 Then
			If MsgBox("Opening lots of windows may take some time or cause your computer to run low on resources. Are you sure?", MsgBoxStyle.OkCancel, "Confirm Action") = MsgBoxResult.Cancel Then
				Exit Sub
			End If
		End If

		For Each lzItem As CimeraObject In rzContextMenu.SelectedItems
			Dim lstrItemID As String = lzItem.ObjectID
			' Dispatch is by CimeraObjectType, unlike the XML commands, which test the ID
			' prefix. Each selected item opens its own window.
			Select Case lzItem.CimeraObjectType
				' BO, CI and CIV items all open through DisplayCI.
				Case CimeraObjectType.CIStem, CimeraObjectType.CI, CimeraObjectType.CIVersion
					DisplayCI(lstrItemID, New ContextList(New Context(Me)))
				Case CimeraObjectType.User
					Form_Admin_User.Display(lstrItemID, Form_Admin_User.Mode.Display)
				Case CimeraObjectType.Group
					Form_Admin_Group.Display(lstrItemID, Form_Admin_Group.Mode.eDisplay)
				Case CimeraObjectType.Role
					Form_Admin_Role.Display(lstrItemID, Form_Admin_Role.Mode.eDisplay)
				Case CimeraObjectType.Bucket
					Form_Admin_Bucket.Display(lstrItemID, Form_Admin_Bucket.Mode.eDisplay)
				Case CimeraObjectType.Status
					Form_StatusEditor.Display(lstrItemID, DisplayMode.Display)
				Case CimeraObjectType.LifeCycle
					Form_LifecycleEditor.Display(lstrItemID, DisplayMode.Display)
				Case CimeraObjectType.ValidLink
					Form_ValidLinkEditor.Display(lstrItemID, DisplayMode.Display)
				Case CimeraObjectType.ItemType
					Form_ItemTypeEditor.Display(lstrItemID, DisplayMode.Display)
				Case CimeraObjectType.Link
					Form_LinkEditor.Display(lstrItemID, DisplayMode.Display)
				Case CimeraObjectType.ExternalDataSource
					Form_ExternalDataSource.Display(lstrItemID, Form_ExternalDataSource.Mode.eDisplay)
				Case CimeraObjectType.ScheduledJob
					Form_ScheduledJob.Display(lstrItemID, Form_ScheduledJob.Mode.eDisplay)
				Case CimeraObjectType.SecurityProfile
					Form_SecurityProfile.Display(lstrItemID, Form_SecurityProfile.Mode.eDisplay)
				Case CimeraObjectType.Query
					' Queries pass the object itself, cast to UserQuery, rather than its ID.
					' They open in Edit mode instead of Display mode.
					Form_Query.Display(CType(lzItem, UserQuery), PublishableItemDisplayMode.Edit)
				Case Else
					' Types without a dedicated form fall back to the read-only XML view, so
					' new types still display.
					Form_UpdateXML.Display(lzItem.ObjectID, DisplayMode.Display)
			End Select
		Next
	End Sub
End Class
