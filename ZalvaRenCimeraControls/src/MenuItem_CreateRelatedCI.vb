Imports ZalvaRen.Cimera.Common

''' --- Development Statement ---
''' <summary>This is the MenuItem Class which will execute logic to create a 
''' related CI.
''' </summary>
Public Class MenuItem_CreateRelatedCI
	Inherits CimeraMenuItem

#Region " Variables/Constants "
	''' --- Development Statement ---
	''' <summary>ValidLink is a Variable representing the ValidLink to check.</summary>
	Public ValidLink As String
	''' --- Development Statement ---
	''' <summary>ParentCI is a Variable representing the Parent CI used to 
	''' determine the Child Type for the new CI.
	''' </summary>
	Public ParentCI As String
	''' --- Development Statement ---
	''' <summary>ChildType is a Variable representing the Child Item Type the new 
	''' CI should be created under.
	''' </summary>
	Public ChildType As String
	''' --- Development Statement ---
	''' <summary>ChildBucket is a Variable representing the Bucket the new CI 
	''' should be assigned to.
	''' </summary>
	Public ChildBucket As String
#End Region

#Region " Constructors "
	''' --- Development Statement ---
	''' <summary>Standard constructor for the Class.
	''' </summary>
	''' <param name="rstrText">Variable the Menu Item text.</param>
	Public Sub New(ByVal rstrText As String, ByVal rstrValidLinkObjID As String, ByVal rstrParentCIObjID As String, ByVal rstrChildTypeObjID As String, ByVal rstrChildBucketObjID As String)
		' The IDs are stored as given, without any check; the click reads ValidLink, ChildType
		' and ChildBucket.
		MyBase.New(rstrText)
		ValidLink = rstrValidLinkObjID
		ParentCI = rstrParentCIObjID
		ChildType = rstrChildTypeObjID
		ChildBucket = rstrChildBucketObjID
	End Sub
#End Region

	''' --- Development Statement ---
	''' <summary>Click_Handler() is an Overridable routine from the Base Class.
	''' Any routines required to be executed when the MenuItem is Clicked can 
	''' be executed by Overriding this method.
	''' </summary>  
	''' <param name="rzContextMenu">ContextMenu in which the Control is contained.</param>
	Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
		' One related CI is created per selected item, and each must be a CIObject or the cast
		' throws. The selected item's ObjectID is passed as the parent.
		For Each lzCI As CIObject In rzContextMenu.SelectedItems
			' A new ValidLinkKey and ContextList are built on every pass, so no two calls
			' share them. The key always uses the eParent direction.
			CreateRelatedCI(ChildBucket, ChildType, New ValidLinkKey(ValidLink, Common.ValidLink.Direction.eParent), lzCI.ObjectID, New ContextList(New Context(Me)))
		Next
	End Sub
End Class
