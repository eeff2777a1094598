''' --- Development Statement ---
''' <summary>This is the MenuItem Class which will execute logic to create a CI.
''' </summary>
Public Class MenuItem_CreateCI
	Inherits CimeraMenuItem

	''' <summary>
	''' Bucket and CIType are set only by the constructors that take them; the other two leave
	''' both Nothing.
	''' </summary>
	Public Bucket As String
	Public CIType As String

#Region " Constructors "
	Public Sub New(ByVal rstrText As String)
		MyBase.New(rstrText)
	End Sub
	Public Sub New(ByVal rstrText As String, ByVal rzOnClick As EventHandler)
		MyBase.New(rstrText, rzOnClick)
	End Sub
	Public Sub New(ByVal rstrText As String, ByRef rstrBucket As String, ByRef rstrCIType As String)
		MyBase.New(rstrText)
		' Strings are immutable, so later changes to the caller's variables do not reach these
		' fields despite ByRef.
		Bucket = rstrBucket
		CIType = rstrCIType
	End Sub
	Public Sub New(ByVal rstrText As String, ByRef rstrBucket As String, ByRef rstrCIType As String, ByRef rzOnClick As EventHandler)
		MyBase.New(rstrText, rzOnClick)
		Bucket = rstrBucket
		CIType = rstrCIType
	End Sub
#End Region

	''' --- Development Statement ---
	''' <summary>Click_Handler() is an Overridable routine from the Base Class.
	''' Any routines required to be executed when the MenuItem is Clicked can 
	''' be executed by Overriding this method.
	''' </summary>  
	''' <param name="rzContextMenu">ContextMenu in which the Control is contained.</param>
	Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
		' In VB, Nothing equals "", so an unset CIType makes the click do nothing. Bucket is
		' not checked and the selection is ignored.
		If CIType <> "" Then CreateCI(Bucket, CIType, New ContextList(New Context(Me)))
	End Sub
End Class
