' Clone menu entry that opens a clone or create editor for every selected Cimera object, choosing
' the form by the object's type. Users, groups, roles, buckets and security profiles go to their
' admin forms by ID, with a clone mode. Statuses, lifecycles, links, valid links and item types
' are looked up in the session cache, cloned with CreateClone and opened in DisplayMode.Create.
' Any other type opens Form_UpdateXML by ID in create mode.
Imports ZalvaRen.Cimera.Common

Public Class MenuItem_Clone
	Inherits CimeraMenuItem

#Region " Constructors "
	Public Sub New()
		MyBase.New("Clone")
	End Sub
	Public Sub New(ByVal rstrText As String)
		MyBase.New(rstrText)
	End Sub
#End Region

#Region " Click Handler "
	Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
		' Each selected entry is converted to CimeraObject, so a selected object of any other type
		' raises an exception.
		For Each lzCimObj As CimeraObject In rzContextMenu.SelectedItems
			Dim lstrObjectID As String = lzCimObj.ObjectID
			Select Case lzCimObj.CimeraObjectType
				Case CimeraObjectType.User
					' Forms that take an ID get no cache check here, unlike the cases from Status
					' onward.
					Form_Admin_User.Display(lstrObjectID, Form_Admin_User.Mode.Clone)
				Case CimeraObjectType.Group
					Form_Admin_Group.Display(lstrObjectID, Form_Admin_Group.Mode.eClone)
                Case CimeraObjectType.Role
                    Form_Admin_Role.Display(lstrObjectID, Form_Admin_Role.Mode.eClone)
                Case CimeraObjectType.Bucket
                    Form_Admin_Bucket.Display(lstrObjectID, Form_Admin_Bucket.Mode.eClone)
                Case CimeraObjectType.Status
                    ' Continue For skips only this object, so selected objects after a missing cache
                    ' entry are still opened.
                    If Not CimeraGlobal.gzSession.Cache.Statuses.Exists(lstrObjectID) Then Continue For
                    Form_StatusEditor.Display(CimeraGlobal.gzSession.Cache.Statuses(lstrObjectID).CreateClone, DisplayMode.Create)
                Case CimeraObjectType.LifeCycle
                    If Not CimeraGlobal.gzSession.Cache.LifeCycles.Exists(lstrObjectID) Then Continue For
                    Form_LifecycleEditor.Display(CimeraGlobal.gzSession.Cache.LifeCycles(lstrObjectID).CreateClone, DisplayMode.Create)
                Case CimeraObjectType.Link
                    If Not CimeraGlobal.gzSession.Cache.Links.Exists(lstrObjectID) Then Continue For
                    Form_LinkEditor.Display(CimeraGlobal.gzSession.Cache.Links(lstrObjectID).CreateClone, DisplayMode.Create)
                Case CimeraObjectType.ValidLink
                    If Not CimeraGlobal.gzSession.Cache.ValidLinks.Exists(lstrObjectID) Then Continue For
                    Form_ValidLinkEditor.Display(CimeraGlobal.gzSession.Cache.ValidLinks(lstrObjectID).CreateClone, DisplayMode.Create)
                Case CimeraObjectType.ItemType
                    If Not CimeraGlobal.gzSession.Cache.CITypes.RawItemTypes.Exists(lstrObjectID) Then Continue For
                    Form_ItemTypeEditor.Display(CimeraGlobal.gzSession.Cache.CITypes.RawItemTypes(lstrObjectID).CreateClone, DisplayMode.Create)
                Case CimeraObjectType.SecurityProfile
                    Form_SecurityProfile.Display(lstrObjectID, Form_SecurityProfile.Mode.eClone)
                Case Else
                    ' This is the fallback for every type not listed above; it receives the ID,
                    ' not a cached clone.
                    Form_UpdateXML.Display(lzCimObj.ObjectID, DisplayMode.Create)
            End Select
        Next
    End Sub
#End Region
End Class
