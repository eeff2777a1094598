Imports System.IO
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls

''' <summary>
''' Writes one line per hook call: to the list the host put in the AppDomain data "SamplePlugInLog",
''' else to the file named by the environment variable SAMPLE_PLUGIN_LOG.
''' </summary>
Public Module SampleLog
    ''' <summary>
    ''' The host's list wins over the file. An unset variable reads as Nothing, which VB's &lt;&gt;
    ''' compares like "", so with neither one set the line is dropped. Lines written to the file
    ''' start with the time of day.
    ''' </summary>
    Public Sub Add(ByVal rstrLine As String)
        Dim lzList = TryCast(AppDomain.CurrentDomain.GetData("SamplePlugInLog"), List(Of String))
        If lzList IsNot Nothing Then
            lzList.Add(rstrLine)
        ElseIf Environment.GetEnvironmentVariable("SAMPLE_PLUGIN_LOG") <> "" Then
            File.AppendAllText(Environment.GetEnvironmentVariable("SAMPLE_PLUGIN_LOG"), Now.ToString("HH:mm:ss ") & rstrLine & Environment.NewLine)
        End If
    End Sub

    ''' <summary>
    ''' ObjectIDs joined by commas in the collection's order; an empty collection gives "".
    ''' </summary>
    Public Function Ids(ByVal rzObjects As CimeraObjects) As String
        Return String.Join(",", rzObjects.Cast(Of CimeraObject).Select(Function(o) o.ObjectID))
    End Function
End Module

Public Class SampleStandard : Inherits CimeraPlugInStandard
    Public Overrides Function GetDescription() As String
        Return "Sample standard"
    End Function
    Public Overrides Function ToolTipText() As String
        Return "Writes a line to the sample log"
    End Function
    Public Overrides ReadOnly Property Category As String
        Get
            Return "Samples"
        End Get
    End Property
    Public Overrides Function Execute() As Integer
        SampleLog.Add("Standard.Execute")
        Return 0
    End Function
    ''' <summary>
    ''' Logs the user ID on every call and offers the plug-in to any user; the tests find
    ''' "Standard.IsSupporting|ADMIN" once the main form is up.
    ''' </summary>
    Public Overrides Function IsSupporting(rzUser As User, rzPrivileges As MemberPrivileges) As Boolean
        SampleLog.Add("Standard.IsSupporting|" & rzUser.Userid)
        Return True
    End Function
End Class

Public Class SampleObjectAction : Inherits CimeraPlugInObjectAction
    Public Overrides Function GetDescription() As String
        Return "Sample object action"
    End Function
    ''' <summary>
    ''' Logs the IDs of all the objects it is given, so a test can check which selection reached it.
    ''' </summary>
    Public Overrides Function Execute(rzCimeraObjects As CimeraObjects) As Integer
        SampleLog.Add("ObjectAction.Execute|" & Ids(rzCimeraObjects))
        Return 0
    End Function
    Public Overrides Function IsSupporting(rzUser As User, rzPrivileges As MemberPrivileges, rzCimeraObjects As CimeraObjects) As Boolean
        ' Offered only when at least one object is selected.
        Return rzCimeraObjects.Count > 0
    End Function
End Class

''' <summary>Supplies the standard item form for items whose name starts with "Sample".</summary>
Public Class SampleItemDisplay : Inherits CimeraPlugInItemDisplay
    Public Overrides Function GetDescription() As String
        Return "Sample item display"
    End Function
    Public Overrides Function GetNewForm(rzObject As LiveObject, reMode As Form_DisplayItem.DisplayMode) As Form_DisplayItem
        SampleLog.Add("ItemDisplay.GetNewForm|" & rzObject.ObjectID & "|" & reMode.ToString)
        ' The form wraps the standard item display control with all buttons; the log line records
        ' the item's ID and the name of the display mode.
        Return New Form_DisplayItem(New UserControl_ItemDisplayStandard(True), Form_DisplayItem.ButtonsFlags.All)
    End Function
    Public Overrides Function IsSupporting(rzUser As User, rzPrivileges As MemberPrivileges, rzObject As LiveObject, reMode As Form_DisplayItem.DisplayMode) As Boolean
        ' Only items (CIObject) whose name field begins with "Sample", compared case-sensitively
        ' by StartsWith; any other live object is refused.
        Return TypeOf rzObject Is CIObject AndAlso CType(rzObject, CIObject).Fields.GetValue(CIObject.FLD_NAME).StartsWith("Sample")
    End Function
End Class

Public Class SampleCustomAction : Inherits CimeraPlugInCustomAction
    Public Overrides Function GetDescription() As String
        Return "Sample custom action"
    End Function
    Public Overrides Function Execute(rzCimeraObject As CimeraObject) As Integer
        SampleLog.Add("CustomAction.Execute|" & rzCimeraObject.ObjectID)
        Return 0
    End Function
End Class

''' <summary>Offers the items of the target type whose name starts with "web".</summary>
Public Class SampleValidLinkAddItems : Inherits CimeraPlugInValidLinkAddItemsListAllowed
    Public Overrides Function GetDescription() As String
        Return "Sample valid link add-items"
    End Function
    ''' <summary>
    ''' The incoming ByRef list must already exist, since the loop only adds to it.
    ''' </summary>
    Public Overrides Function Execute(rzCIObject As CIObject, rzTargetItemsValidTypeCriteria As ValidTypeCriteria, ByRef rzPotentialTargetItems_CIObjects As LiveObjects) As PluginReturnStatus
        SampleLog.Add("ValidLinkAddItems.Execute|" & rzCIObject.ObjectID & "|" & rzTargetItemsValidTypeCriteria.CITypeID)
        Dim lzFound As LiveObjects = Nothing
        ' Asks for every item of the criteria's object kind whose type field equals the target
        ' type ID, with all fields loaded.
        Dim lzQuery As New CIQuery(rzTargetItemsValidTypeCriteria.CIObjType, ge_CIDetail.AllFields, ge_CIDetail.None, ge_CIDetail.None,
                                   New QueryCondition("FLD:O$CITYPE", QueryCondition.QueryOperator.Equals, rzTargetItemsValidTypeCriteria.CITypeID), False, False, Nothing, False)
        ' A query return code above 4 gives up and asks the host for its simple query instead;
        ' lower codes go on with whatever was found.
        If CimeraGlobal.gzSession.Query(lzQuery, lzFound, New ErrorInfo) > 4 Then Return PluginReturnStatus.NotComplete_UseSimpleQuery
        For Each lzObject As LiveObject In lzFound
            ' The name filter is the plug-in's own rule: of the servers web02 and db01, only web02
            ' is added.
            If CType(lzObject, CIObject).Fields.GetValue(CIObject.FLD_NAME).StartsWith("web") Then rzPotentialTargetItems_CIObjects.Add(lzObject)
        Next
        Return PluginReturnStatus.Completed_OK
    End Function
End Class

''' <summary>Refuses (8) an item whose name holds "REFUSE".</summary>
Public Class SamplePreCreate : Inherits CimeraPlugInPreCreate
    Public Overrides Function GetDescription() As String
        Return "Sample pre-create"
    End Function
    Public Overrides Function Execute(rzNewItem As CIObject, rzReason As ReasonInfo) As Integer
        SampleLog.Add("PreCreate|" & rzNewItem.Fields.GetValue(CIObject.FLD_NAME))
        ' A name holding "REFUSE" (case-sensitive Contains) gives 8, which the tests see come back
        ' from CreateItem as the refusal; any other name gives 0.
        Return If(rzNewItem.Fields.GetValue(CIObject.FLD_NAME).Contains("REFUSE"), 8, 0)
    End Function
End Class

Public Class SamplePostCreate : Inherits CimeraPlugInPostCreate
    Public Overrides Function GetDescription() As String
        Return "Sample post-create"
    End Function
    Public Overrides Sub Execute(rzNewItem As CIObject)
        SampleLog.Add("PostCreate|" & rzNewItem.ObjectID)
    End Sub
End Class

''' <summary>Fails (throws) for the reason text "fail".</summary>
Public Class SamplePreUpdate : Inherits CimeraPlugInPreUpdate
    Public Overrides Function GetDescription() As String
        Return "Sample pre-update"
    End Function
    Public Overrides Function Execute(rzUpdatedItem As CIObject, rzReason As ReasonInfo) As Integer
        ' A missing reason is logged as an empty text after the bar.
        SampleLog.Add("PreUpdate|" & rzUpdatedItem.ObjectID & "|" & If(rzReason Is Nothing, "", rzReason.ReasonText))
        ' Only the exact text "fail" throws. The exception is left to the host, which the tests
        ' show reports it and skips the post-update hook.
        If rzReason IsNot Nothing AndAlso rzReason.ReasonText = "fail" Then Throw New InvalidOperationException("Sample pre-update failed")
        Return 0
    End Function
End Class

Public Class SamplePostUpdate : Inherits CimeraPlugInPostUpdate
    Public Overrides Function GetDescription() As String
        Return "Sample post-update"
    End Function
    Public Overrides Sub Execute(rzUpdatedItem As CIObject)
        SampleLog.Add("PostUpdate|" & rzUpdatedItem.ObjectID)
    End Sub
End Class

Public Class SamplePreDelete : Inherits CimeraPlugInPreDelete
    Public Overrides Function GetDescription() As String
        Return "Sample pre-delete"
    End Function
    Public Overrides Function Execute(rstrItemIDToDelete As String, rzReason As ReasonInfo) As Integer
        ' With no reason text the line ends in a bar, as "PreDelete|id|", the form the delete test
        ' expects.
        SampleLog.Add("PreDelete|" & rstrItemIDToDelete & "|" & If(rzReason Is Nothing, "", rzReason.ReasonText))
        Return 0
    End Function
End Class

Public Class SamplePostDelete : Inherits CimeraPlugInPostDelete
    Public Overrides Function GetDescription() As String
        Return "Sample post-delete"
    End Function
    Public Overrides Sub Execute(rstrDeletedItemID As String)
        SampleLog.Add("PostDelete|" & rstrDeletedItemID)
    End Sub
End Class
