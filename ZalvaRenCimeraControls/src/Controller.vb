Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Common.QueryWebService

''' <summary>
''' Thrown by CreateController for an unknown control row type; DataLoader catches it and ends the
''' run with result 8.
''' </summary>
Public Class ControlDataException
  Inherits Exception
  Public Sub New(ByVal rMsg As String)
    MyBase.New(rMsg)
  End Sub
End Class

''' <summary>
''' One controller serves the data rows that follow a control row, until the next control row
''' replaces it. The validate and ignore-existing flags are fixed at construction.
''' </summary>
Public MustInherit Class Controller
  Public ReadOnly Property MessageLog As TextBoxMessageLog
  Public ReadOnly Property ValidateOnly As Boolean
  Public ReadOnly Property IgnoreExisting As Boolean

  ''' <summary>
  ''' The result code is read by DataLoader: above 4 is a failure, and above 8 stops the run even
  ''' when continuing after failures.
  ''' </summary>
  Public MustOverride Function ProcessRow(ByVal rzValues As CsvRow) As Integer
  Protected Sub New(ByVal rMessageLog As TextBoxMessageLog, ByVal rIsValidate As Boolean, ByVal rIgnoreExisting As Boolean)
    Me.MessageLog = rMessageLog
    Me.ValidateOnly = rIsValidate
    Me.IgnoreExisting = rIgnoreExisting
  End Sub
  Public Shared Function CreateController(ByVal rzControlData As CsvRow, ByVal rMessageLog As TextBoxMessageLog,
      ByVal rblnValidate As Boolean, ByVal rIgnoreExisting As Boolean) As Controller
    ' The match ignores case, so "$$user" works. "$$ITEM" and "$$VERSION" both go to
    ' ItemController, which receives the whole control row.
    Select Case rzControlData(0).ToUpper
      Case "$$ITEM", "$$VERSION"
        Return New ItemController(rzControlData, rMessageLog, rblnValidate, rIgnoreExisting)
      Case "$$USER"
        Return New UserController(rzControlData, rMessageLog, rblnValidate, rIgnoreExisting)
      Case "$$GROUP"
        Return New GroupController(rzControlData, rMessageLog, rblnValidate, rIgnoreExisting)
      Case "$$ROLE"
        Return New RoleController(rzControlData, rMessageLog, rblnValidate, rIgnoreExisting)
      Case Else
        Throw New ControlDataException("Data type '" + rzControlData(0) + "' not recognised")
    End Select
  End Function

  ''' <summary>
  ''' The ID check comes first, so a name that equals an existing group's ID resolves to that ID.
  ''' Callers must test for "".
  ''' </summary>
  Protected Function FindGroupId(ByVal rstrGrpObjIdOrName As String) As String
    'Tries to find a group based on a supplied name or ID
    'Returns group ID or ""
    If gzSession.Cache.Groups.Exists(rstrGrpObjIdOrName) Then
      'what we have been given is the Object ID of a group
      Return rstrGrpObjIdOrName
    Else
      'try to find a group with the given name
      Dim rzGroup As ZalvaRen.Cimera.Common.Group = gzSession.Cache.Groups.FindByName(rstrGrpObjIdOrName)
      If rzGroup IsNot Nothing Then
        Return rzGroup.ObjectID
      Else
        Return ""
      End If
    End If
  End Function
  ''' <summary>
  ''' Same order as FindGroupId: an existing role ID wins over a role name, and "" means no match.
  ''' </summary>
  Protected Function FindRoleId(ByVal rstrRoleObjIdOrName As String) As String
    'Tries to find a role based on a supplied name or ID
    'Returns role ID or ""
    If gzSession.Cache.Roles.Exists(rstrRoleObjIdOrName) Then
      'what we have been given is the Object ID of a role
      Return rstrRoleObjIdOrName
    Else
      'try to find a role with the given name
      Dim rzRole As ZalvaRen.Cimera.Common.Role = gzSession.Cache.Roles.FindByName(rstrRoleObjIdOrName)
      If rzRole IsNot Nothing Then
        Return rzRole.ObjectID
      Else
        Return ""
      End If
    End If
  End Function

End Class
