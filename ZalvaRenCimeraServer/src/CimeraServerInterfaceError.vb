'*
'* Defines Error messages specific to the Server Interface Layer of the Cimera System.
'*
Public Class CimeraServerInterfaceError
	Inherits ZalvaRen.Cimera.Common.CimeraError
	
	''' <summary>
	''' Connection to the Update Server failed
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function CII010(rzEx As Exception) As Common.CimeraError
		' Every connection failure here uses level 12. That is the same level ExitClasses returns
		' for a caught exception. The full exception text, including the stack trace, goes into
		' the detail field.
		Return New ZalvaRen.Cimera.Common.CimeraError(
		  "CII010S",
		  "Connection to the Update Server failed",
		  "Exception: " + rzEx.ToString(),
		  12, 0)
	End Function
	''' <summary>
	''' Reports a failure while setting defaults on a new Link. It uses level 8 to match its E
	''' suffix, while the S-suffixed connection errors all use 12. A Nothing rzLink or rzValidLink
	''' throws while the message is being built.
	''' </summary>
	Public Shared Function CII178(rzEx As Exception, rzLink As Common.Link, rzValidLink As Common.ValidLink) As Common.CimeraError
		Return New ZalvaRen.Cimera.Common.CimeraError(
		  "CII178E",
		  "Error setting default values for a new Link",
		  "Link: " + rzLink.Name + " (" + rzLink.ObjectID + ")" + vbCrLf +
		  "Valid Link: " + rzValidLink.Name + " (" + rzValidLink.ObjectID + ")" + vbCrLf + vbCrLf +
		  "Exception: " + rzEx.ToString() + vbCrLf,
		  8, 0)
	End Function
	''' <summary>
	''' Connection to the Query Server failed
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function CII195(rzEx As Exception) As Common.CimeraError
		' The message code's last letter follows the severity. S goes with level 12 and E goes
		' with level 8.
		Return New ZalvaRen.Cimera.Common.CimeraError(
		  "CII195S",
		  "Connection to the Query Server failed",
		  "Exception: " + rzEx.ToString(),
		  12, 0)
	End Function
	''' <summary>
	''' Connection to the Index Query Server failed
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function CII196(rzEx As Exception) As Common.CimeraError
		Return New ZalvaRen.Cimera.Common.CimeraError(
		  "CII196S",
		  "Connection to the Index Query Server failed",
		  "Exception: " + rzEx.ToString(),
		  12, 0)
	End Function
	''' <summary>
	''' Connection to the Loader Server failed
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function CII197(rzEx As Exception) As Common.CimeraError
		Return New ZalvaRen.Cimera.Common.CimeraError(
		  "CII197S",
		  "Connection to the Loader Server failed",
		  "Exception: " + rzEx.ToString(),
		  12, 0)
	End Function
	''' <summary>
	''' Connection to the Indexing Server failed
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function CII267(rzEx As Exception) As Common.CimeraError
		Return New ZalvaRen.Cimera.Common.CimeraError(
		  "CII267S",
		  "Connection to the Indexing Server failed",
		  "Exception: " + rzEx.ToString(),
		  12, 0)
	End Function
	''' <summary>
	''' Connection to the Reporting Server failed
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function CII268(rzEx As Exception) As Common.CimeraError
		Return New ZalvaRen.Cimera.Common.CimeraError(
		  "CII268S",
		  "Connection to the Reporting Server failed",
		  "Exception: " + rzEx.ToString(),
		  12, 0)
	End Function
	''' <summary>
	''' Connection to the File Download Server failed
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function CII316(rzEx As Exception) As Common.CimeraError
		Return New ZalvaRen.Cimera.Common.CimeraError(
		  "CII316S",
		  "Connection to the File Download Server failed",
		  "Exception: " + rzEx.ToString(),
		  12, 0)
	End Function
	''' <summary>
	''' Connection to the File Upload Server failed
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function CII317(rzEx As Exception) As Common.CimeraError
		Return New ZalvaRen.Cimera.Common.CimeraError(
		  "CII317S",
		  "Connection to the File Upload Server failed",
		  "Exception: " + rzEx.ToString(),
		  12, 0)
	End Function
End Class
	
