''' --- Development Statement ---
''' <summary>This is the MenuItem Class which will execute logic to create a Scheduled Job.
''' </summary>
Public Class MenuItem_CreateJob
	Inherits CimeraMenuItem

#Region " Constructors "
	''' --- Development Statement ---
	''' <summary>Standard constructor for the Class.
	''' </summary>
	Public Sub New()
		MyBase.New("Create Scheduled Job")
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
		' An empty ID with eAdd opens the job form for a new job; the selection is ignored.
		Form_ScheduledJob.Display("", Form_ScheduledJob.Mode.eAdd)
	End Sub
End Class
