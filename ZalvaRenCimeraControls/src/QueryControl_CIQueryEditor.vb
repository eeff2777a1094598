Imports ZalvaRen.Cimera.Common

''' <summary>
''' The query builder: an item type (its items or its versions), an optional bucket and a list of
''' conditions that must all hold, or any one of them. BuildQuery turns them into a CIQuery and
''' Initialise takes one apart again.
''' </summary>
Public Class QueryControl_CIQueryEditor

    ''' <summary>
    ''' NotifyCompleteness raises one of these two events, and only when no load is running:
    ''' QueryComplete when a type is chosen, QueryIncomplete otherwise.
    ''' </summary>
    Public Event QueryComplete()
    Public Event QueryIncomplete()

    ''' <summary>
    ''' The query as last saved (serialized), against which IsQueryChanged compares.
    ''' </summary>
    Private mstrSavedQuery As String = ""
    ''' <summary>
    ''' Parts of a loaded query this editor cannot show; they are kept and put back by BuildQuery.
    ''' </summary>
    Private mzOtherBlocks As New List(Of QueryBlock)
    ''' <summary>
    ''' True while Initialise fills the controls. The control events fired during that work then
    ''' skip NotifyCompleteness, and the flag is cleared in a Finally even if loading throws.
    ''' </summary>
    Private mblnLoading As Boolean

    ''' <summary>
    ''' A combo entry pairing an object ID with the text shown, which ToString supplies. SelectEntry
    ''' and SelectedID cast every combo item to this class.
    ''' </summary>
    Private Class ListEntry
        Public ReadOnly ID As String
        Public ReadOnly Text As String
        Public Sub New(ByVal rstrID As String, ByVal rstrText As String)
            ID = rstrID
            Text = rstrText
        End Sub
        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Initialise"

    ''' <summary>
    ''' Shows a saved query, or an empty one when rzCIQuery is Nothing. Returns 0.
    ''' </summary>
    Public Function Initialise(ByVal rzCIQuery As CIQuery) As Integer
        ' With no query, no type ID and no block are passed, so no type is selected and BuildQuery
        ' returns Nothing.
        If rzCIQuery Is Nothing Then
            Initialise("", "", CIObject.CIObjectType.NonVersionable, Nothing)
        Else
            Initialise("", "", rzCIQuery.CIObjType, rzCIQuery.QueryBlock)
        End If
        mstrSavedQuery = CurrentQueryText()
        Return 0
    End Function

    ''' <summary>
    ''' Shows a query of the type and bucket given (found in rzQueryBlock when they are empty), with
    ''' the conditions of rzQueryBlock.
    ''' </summary>
    Public Sub Initialise(ByVal rstrTypeObjID As String, ByVal rstrBucketObjID As String, ByVal reObjType As CIObject.CIObjectType, ByVal rzQueryBlock As QueryBlock)
        ' Setting optAll and chkVersions below fires their CheckedChanged handlers; the flag keeps
        ' those from raising the completeness events mid-load.
        mblnLoading = True
        Try
            mzOtherBlocks.Clear()
            lvwConditions.Items.Clear()
            ' All is the default joining; TakeApart switches to Any when it finds a matching OR.
            optAll.Checked = True

            cboType.Items.Clear()
            For Each lzType As ItemType In gzSession.Cache.CITypes
                cboType.Items.Add(New ListEntry(lzType.ObjectID, lzType.Name))
            Next
            ' Sorting happens by ToString, so the types are listed by name.
            cboType.Sorted = True

            ' Nothing becomes "", which TakeApart treats as not yet found.
            Dim lstrTypeID As String = If(rstrTypeObjID, "")
            Dim lstrBucketID As String = If(rstrBucketObjID, "")
            ' TakeApart only fills IDs that are still "", so type and bucket IDs passed in take
            ' precedence over those in the block.
            If rzQueryBlock IsNot Nothing Then TakeApart(rzQueryBlock, lstrTypeID, lstrBucketID)

            ' An ID not in the list leaves nothing selected, and TypeChosen then offers every
            ' viewable bucket and disables versions.
            SelectEntry(cboType, lstrTypeID)
            ' This must run before the bucket is selected, because it rebuilds the bucket list and
            ' resets it to "(any bucket)".
            TypeChosen()
            SelectEntry(cboBucket, lstrBucketID)
            ' This is set after TypeChosen, which unchecks the box for a type that is not
            ' versionable.
            chkVersions.Checked = (reObjType = CIObject.CIObjectType.Version)
            ' The rows were described before the type was chosen, so by field ID.
            For Each lzItem As ListViewItem In lvwConditions.Items
                lzItem.Text = DescribeCondition(CType(lzItem.Tag, QueryCondition))
            Next
        Finally
            mblnLoading = False
        End Try
        ' The baseline is taken after loading, so IsQueryChanged stays False until the user edits
        ' something.
        mstrSavedQuery = CurrentQueryText()
        NotifyCompleteness()
    End Sub

    ''' <summary>
    ''' Sorts the blocks of a query into type, bucket, conditions (with their All/Any joining) and
    ''' parts kept as they are.
    ''' </summary>
    Private Sub TakeApart(ByVal rzBlock As QueryBlock, ByRef rstrTypeID As String, ByRef rstrBucketID As String)
        ' A plain AND is flattened into its children, while any other block is taken whole.
        ' Example: AND(type IsAnyOf [T, T1], bucket = B, c1) gives type T, bucket B and one row
        ' c1.
        Dim lzTop As New List(Of QueryBlock)
        If TypeOf rzBlock Is QueryAND AndAlso Not rzBlock.NOT Then
            lzTop.AddRange(CType(rzBlock, QueryAND).QueryBlocks)
        Else
            lzTop.Add(rzBlock)
        End If
        For Each lzBlock As QueryBlock In lzTop
            Dim lzCondition As QueryCondition = TryCast(lzBlock, QueryCondition)
            ' Only the first value of the first Equals or IsAnyOf type condition is used.
            ' BuildQuery writes the chosen type first, so a built query reads back to the same
            ' type.
            If lzCondition IsNot Nothing AndAlso rstrTypeID = "" AndAlso lzCondition.FieldID = CIObject.FLD_TYPE AndAlso lzCondition.Values.Count > 0 AndAlso
               (lzCondition.Operator = QueryCondition.QueryOperator.Equals OrElse lzCondition.Operator = QueryCondition.QueryOperator.IsAnyOf) Then
                rstrTypeID = lzCondition.Values(0)
            ElseIf lzCondition IsNot Nothing AndAlso rstrBucketID = "" AndAlso lzCondition.FieldID = CIObject.FLD_BUCKET AndAlso lzCondition.Operator = QueryCondition.QueryOperator.Equals AndAlso lzCondition.Values.Count = 1 Then
                rstrBucketID = lzCondition.Values(0)
            ElseIf lzCondition IsNot Nothing Then
                AddConditionRow(lzCondition)
            ElseIf TypeOf lzBlock Is QueryOR AndAlso Not lzBlock.NOT AndAlso lvwConditions.Items.Count = 0 AndAlso
                   CType(lzBlock, QueryOR).QueryBlocks.TrueForAll(Function(b) TypeOf b Is QueryCondition) Then
                optAny.Checked = True
                For Each lzOrCondition As QueryCondition In CType(lzBlock, QueryOR).QueryBlocks
                    AddConditionRow(lzOrCondition)
                Next
            Else
                ' Negated blocks, nested ANDs and ORs that do not fit are kept as they are and
                ' appended by BuildQuery.
                mzOtherBlocks.Add(lzBlock)
            End If
        Next
    End Sub

    Private Sub SelectEntry(ByVal rzCombo As ComboBox, ByVal rstrID As String)
        ' The selection is cleared first, so an ID that is not found leaves nothing selected.
        rzCombo.SelectedIndex = -1
        For lintIndex As Integer = 0 To rzCombo.Items.Count - 1
            If CType(rzCombo.Items(lintIndex), ListEntry).ID = rstrID Then
                rzCombo.SelectedIndex = lintIndex
                Exit For
            End If
        Next
    End Sub

    Private ReadOnly Property SelectedID(ByVal rzCombo As ComboBox) As String
        Get
            ' "" means nothing selected, and it is also the ID of the "(any bucket)" entry.
            If rzCombo.SelectedItem Is Nothing Then Return ""
            Return CType(rzCombo.SelectedItem, ListEntry).ID
        End Get
    End Property

    ''' <summary>
    ''' The buckets offered are those the user may view that allow the chosen type, as in the
    ''' bucket/type tree; versions are offered only for a versionable type.
    ''' </summary>
    Private Sub TypeChosen()
        Dim lstrTypeID As String = SelectedID(cboType)
        cboBucket.Items.Clear()
        ' The ID "" makes BuildQuery add no bucket condition.
        cboBucket.Items.Add(New ListEntry("", "(any bucket)"))
        For Each lzBucket As Bucket In gzSession.Cache.Buckets
            ' With no type chosen, every bucket the user may view is listed.
            If (lstrTypeID = "" OrElse lzBucket.ValidItemTypes.Contains(lstrTypeID)) AndAlso gzSession.ReadPermittedBucketsAndItemTypes.IsUserAllowedToViewBucket(lzBucket.ObjectID) Then cboBucket.Items.Add(New ListEntry(lzBucket.ObjectID, lzBucket.Name))
        Next
        cboBucket.SelectedIndex = 0
        ' Through AndAlso, the type is looked up only when an ID is selected.
        chkVersions.Enabled = lstrTypeID <> "" AndAlso gzSession.Cache.CITypes(lstrTypeID).IsVersionable
        If Not chkVersions.Enabled Then chkVersions.Checked = False
    End Sub

#End Region

#Region "Conditions"

    Private Sub AddConditionRow(ByVal rzCondition As QueryCondition)
        ' The Tag holds the condition itself, and BuildQuery reads the conditions back from the
        ' Tags in list order.
        Dim lzItem As New ListViewItem(DescribeCondition(rzCondition))
        lzItem.Tag = rzCondition
        lvwConditions.Items.Add(lzItem)
    End Sub

    Private Function DescribeCondition(ByVal rzCondition As QueryCondition) As String
        Dim lzItems As ConditionItemCollection = GetAvailableItems()
        ' A field not among the current type's fields is shown by its ID, as happens while loading
        ' before the type is selected.
        Dim lstrField As String = If(lzItems.Exists(rzCondition.FieldID), lzItems(rzCondition.FieldID).DisplayText, rzCondition.FieldID)
        Dim lzValues As New List(Of String)
        For Each lstrValue As String In rzCondition.Values
            ' A value that is an object ID found in the cache is shown by that object's name;
            ' other values are shown as they are.
            lzValues.Add(If(CimeraObject.IsValidCimeraObjectId(lstrValue) AndAlso gzSession.Cache.Exists(lstrValue), gzSession.Cache.ToString(lstrValue), lstrValue))
        Next
        ' Trim drops the trailing space when the condition has no values.
        Return (lstrField & " " & QueryControl_ConditionBuilder.OperatorText(rzCondition.Operator) & " " & String.Join(", ", lzValues)).Trim
    End Function

    ''' <summary>
    ''' The fields of the chosen type (or of its versions) that conditions can test.
    ''' </summary>
    Private Function GetAvailableItems() As ConditionItemCollection
        Dim lzItems As New ConditionItemCollection
        Dim lstrTypeID As String = SelectedID(cboType)
        ' With no type, the result is empty, so conditions cannot name any field.
        If lstrTypeID = "" Then Return lzItems
        Dim lzType As ItemType = gzSession.Cache.CITypes(lstrTypeID)
        For Each lzFieldDef As FieldDef In If(chkVersions.Checked, lzType.CIVFields, lzType.CIFields)
            lzItems.Add(New ConditionItem(lzFieldDef.ID, lzFieldDef.Type, lzFieldDef.Name))
        Next
        Return lzItems
    End Function

    Private Sub cmdAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAdd.Click
        Try
            Dim lzCondition As QueryCondition = Nothing
            ' A row is added only when the dialog returns OK and a condition.
            If Form_QueryCondition.DisplayModal(SelectedID(cboType), GetAvailableItems(), lzCondition) = DialogResult.OK AndAlso lzCondition IsNot Nothing Then
                AddConditionRow(lzCondition)
                NotifyCompleteness()
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdEdit.Click, lvwConditions.DoubleClick
        Try
            If lvwConditions.SelectedItems.Count <> 1 Then Return
            Dim lzItem As ListViewItem = lvwConditions.SelectedItems(0)
            Dim lzCondition As QueryCondition = CType(lzItem.Tag, QueryCondition)
            ' After OK, the Tag and text are refreshed from lzCondition.
            If Form_QueryCondition.DisplayModal(SelectedID(cboType), GetAvailableItems(), lzCondition) = DialogResult.OK Then
                lzItem.Tag = lzCondition
                lzItem.Text = DescribeCondition(lzCondition)
                NotifyCompleteness()
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdRemove.Click
        Try
            For Each lzItem As ListViewItem In lvwConditions.SelectedItems
                lvwConditions.Items.Remove(lzItem)
            Next
            NotifyCompleteness()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

#End Region

#Region "Query"

    ''' <summary>
    ''' The query shown, or Nothing until a type is chosen. A query built to run also leaves out
    ''' items in a final state when the user hides them.
    ''' </summary>
    Public Function BuildQuery(ByVal rblnForRun As Boolean) As CIQuery
        Dim lstrTypeID As String = SelectedID(cboType)
        If lstrTypeID = "" Then Return Nothing

        ' The query matches the chosen type and all its descendants, with the chosen type at index
        ' 0. Example: T with descendants T1 and T2 gives IsAnyOf [T, T1, T2].
        Dim lzTypeIDs As KeyList = gzSession.Cache.CITypes.GetDescendents(lstrTypeID)
        lzTypeIDs.Insert(0, lstrTypeID)
        Dim lzRoot As New QueryAND(New QueryCondition(CIObject.FLD_TYPE, QueryCondition.QueryOperator.IsAnyOf, lzTypeIDs))
        Dim lstrBucketID As String = SelectedID(cboBucket)
        If lstrBucketID <> "" Then lzRoot.QueryBlocks.Add(New QueryCondition(CIObject.FLD_BUCKET, QueryCondition.QueryOperator.Equals, lstrBucketID))

        Dim lzConditions As New List(Of QueryBlock)
        For Each lzItem As ListViewItem In lvwConditions.Items
            lzConditions.Add(CType(lzItem.Tag, QueryCondition))
        Next
        ' Any with one condition adds it directly, which has the same meaning, and no conditions
        ' adds nothing.
        If optAny.Checked AndAlso lzConditions.Count > 1 Then
            lzRoot.QueryBlocks.Add(New QueryOR(lzConditions.ToArray))
        Else
            lzRoot.QueryBlocks.AddRange(lzConditions)
        End If
        ' Kept blocks always go last, ANDed with everything else.
        lzRoot.QueryBlocks.AddRange(mzOtherBlocks)

        ' Without versions, the query covers both non-versionable items and stems, as combined
        ' flags.
        Dim leObjType As CIObject.CIObjectType = If(chkVersions.Checked, CIObject.CIObjectType.Version, CIObject.CIObjectType.NonVersionable Or CIObject.CIObjectType.Stem)
        ' The hide flag applies only to a run, so the text used for change detection does not
        ' depend on it.
        Return New CIQuery(leObjType, ge_CIDetail.Standard, ge_CIDetail.Standard, ge_CIDetail.Summary, lzRoot, rblnForRun AndAlso IsHideItemsInFinalState)
    End Function

    Private Function CurrentQueryText() As String
        Dim lzQuery As CIQuery = BuildQuery(False)
        ' The text is "" while no type is chosen, so two typeless states compare as unchanged.
        If lzQuery Is Nothing Then Return ""
        Return lzQuery.SerializeObject.ToString
    End Function

    Public Function IsQueryChanged() As Boolean
        ' The serialized text is compared, so reordering the conditions also counts as a change.
        Return CurrentQueryText() <> mstrSavedQuery
    End Function

    Public Sub QuerySaved()
        ' Call this after a save so that the saved state becomes the new baseline.
        mstrSavedQuery = CurrentQueryText()
    End Sub

    Private Sub NotifyCompleteness()
        If mblnLoading Then Return
        ' Add needs a type, since conditions test that type's fields.
        cmdAdd.Enabled = SelectedID(cboType) <> ""
        If SelectedID(cboType) <> "" Then RaiseEvent QueryComplete() Else RaiseEvent QueryIncomplete()
    End Sub

#End Region

#Region "Events"

    Private Sub cboType_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles cboType.SelectionChangeCommitted
        Try
            ' Conditions name the fields of the previous type, so they are cleared.
            lvwConditions.Items.Clear()
            ' Kept blocks belong to the previous type too, and are dropped with the rows.
            mzOtherBlocks.Clear()
            TypeChosen()
            NotifyCompleteness()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' optAny needs no handler of its own, since switching to it also unchecks optAll and fires
    ''' optAll.CheckedChanged.
    ''' </summary>
    Private Sub Options_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles cboBucket.SelectionChangeCommitted, chkVersions.CheckedChanged, optAll.CheckedChanged
        Try
            NotifyCompleteness()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

#End Region

End Class
