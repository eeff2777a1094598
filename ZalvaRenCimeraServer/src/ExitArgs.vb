Imports ZalvaRen.Cimera.Common

''' <summary>
''' The Args that will be passed to all of the Exit Routine calls.
''' </summary>
''' <remarks>
''' This is a Base Class from which other specific classes will be derived.
''' These derived classes will contain the information that the specific Exit will need to do it's work.
''' </remarks>
Public Class ExitArgs
	''' <summary>
	''' This is the base for all exit args. ExitData is shared by reference with the caller,
	''' while each instance gets its own ExitMessage.
	''' </summary>
	Private mzExitData As ExitData
	Private mzExitMsg As ExitMessage

	Public Sub New(ByVal rzExitData As ExitData)
		mzExitData = rzExitData
		' A fresh ExitMessage per args object keeps messages from one exit call out of
		' another. ExitClasses helpers set Text and add to Diagnostics on it.
		mzExitMsg = New ExitMessage
	End Sub

	''' <summary>
	''' A ExitMessage reference that be used to pass text message and an error level indicator 
	''' back to the calling routine.
	''' </summary>
	''' <value></value>
	''' <returns>Returns a ExitMessgae object.</returns>
	''' <remarks>
	''' </remarks>
	Public ReadOnly Property ExitMessage() As ExitMessage
		Get
			' The property is read-only, so exits change the message's contents, never the
			' message object itself.
			Return mzExitMsg
		End Get
	End Property
	''' <summary>        
	''' A Dimension used by the application to pass information between exit.        
	''' </summary>        
	''' <value></value>        
	''' <returns>A ExitData Object</returns>        
	''' <remarks> 
	''' ExitData is application specific. The Cimera System provides the Dimension to
	''' the application to store and access values.
	''' </remarks>
	Public ReadOnly Property ExitData() As ExitData
		Get
			Return mzExitData
		End Get
	End Property
End Class
