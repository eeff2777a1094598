Imports ZalvaRen.Cimera.Common

''' <summary>
''' Builds one query condition: a field from the available items, an operator suited to the field's
''' type and a value entered in the QueryControl_* editor for that type.
''' </summary>
Public Class QueryControl_ConditionBuilder

    ''' <summary>
    ''' Raised by CheckComplete after each field, operator or value change and at the end of
    ''' Initialise. Each check raises exactly one of the two events.
    ''' </summary>
    Public Event ConditionComplete()
    Public Event ConditionIncomplete()

    ''' <summary>
    ''' Object ID of the type being queried, handed to every value editor that FieldChosen creates.
    ''' Initialise turns Nothing into "".
    ''' </summary>
    Private mstrTypeObjID As String = ""
    ''' <summary>
    ''' Fields offered in cboField. Initialise reads them by 1-based index and FieldChosen looks
    ''' them up by field ID.
    ''' </summary>
    Private mzAvailableItems As ConditionItemCollection
    ''' <summary>
    ''' Declared WithEvents, so each new editor assigned here is wired to
    ''' mzValueControl_ValueChanged and the previous one is unwired. It is Nothing while no field is
    ''' chosen.
    ''' </summary>
    Private WithEvents mzValueControl As QueryControl_Base

    ''' <summary>
    ''' An operator as offered in the operator list.
    ''' </summary>
    Private Class OperatorItem
        ''' <summary>
        ''' The combo shows ToString, so each entry reads as OperatorText(Value). Initialise
        ''' compares Value to restore a saved operator.
        ''' </summary>
        Public ReadOnly Value As QueryCondition.QueryOperator
        Public Sub New(ByVal reValue As QueryCondition.QueryOperator)
            Value = reValue
        End Sub
        Public Overrides Function ToString() As String
            Return OperatorText(Value)
        End Function
    End Class

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Any operator not listed, which includes IsAnyLike, falls through to "is like any of".
    ''' </summary>
    Public Shared Function OperatorText(ByVal reOperator As QueryCondition.QueryOperator) As String
        Select Case reOperator
            Case QueryCondition.QueryOperator.Equals : Return "is equal to"
            Case QueryCondition.QueryOperator.NotEquals : Return "is not equal to"
            Case QueryCondition.QueryOperator.GreaterThan : Return "is greater than"
            Case QueryCondition.QueryOperator.GreaterThanOrEquals : Return "is greater than or equal to"
            Case QueryCondition.QueryOperator.LessThan : Return "is less than"
            Case QueryCondition.QueryOperator.LessThanOrEquals : Return "is less than or equal to"
            Case QueryCondition.QueryOperator.Like : Return "is like"
            Case QueryCondition.QueryOperator.IsNull : Return "is empty"
            Case QueryCondition.QueryOperator.IsNotNull : Return "is not empty"
            Case QueryCondition.QueryOperator.IsAnyOf : Return "is any of"
            Case QueryCondition.QueryOperator.IsNoneOf : Return "is none of"
            Case Else : Return "is like any of"
        End Select
    End Function

#Region "Initialise"

    ''' <summary>
    ''' Restores the field, then the operator, then the values, in that order, because the operator
    ''' list and the editor exist only once a field is chosen. A condition whose field is not among
    ''' the available items leaves nothing selected. CheckComplete runs last so that listeners learn
    ''' the starting state.
    ''' </summary>
    Public Sub Initialise(ByVal rstrTypeObjID As String, ByVal rzAvailableItems As ConditionItemCollection, ByVal rzQueryCondition As QueryCondition)
        mstrTypeObjID = If(rstrTypeObjID, "")
        mzAvailableItems = rzAvailableItems
        cboField.Items.Clear()
        For lintIndex As Integer = 1 To rzAvailableItems.Count
            cboField.Items.Add(rzAvailableItems(lintIndex).ID, rzAvailableItems(lintIndex).DisplayText)
        Next

        If rzQueryCondition IsNot Nothing AndAlso rzAvailableItems.Exists(rzQueryCondition.FieldID) Then
            SelectField(rzQueryCondition.FieldID)
            ' FieldChosen has already selected the first operator. The saved one replaces it only
            ' if the field's type offers that operator; otherwise the first stays.
            For Each lzItem As OperatorItem In cboOperator.Items
                If lzItem.Value = rzQueryCondition.Operator Then cboOperator.SelectedItem = lzItem
            Next
            ' Values are copied in only when the saved condition has any, so an empty list leaves
            ' the editor as its own Initialise set it.
            If mzValueControl IsNot Nothing AndAlso rzQueryCondition.Values.Count > 0 Then mzValueControl.Values = New Strings(CType(rzQueryCondition.Values, IEnumerable))
        End If
        CheckComplete()
    End Sub

    ''' <summary>
    ''' Matches on the DataValue that Initialise set to the field ID. If nothing matches, the
    ''' current selection stays. FieldChosen is called directly afterwards, so the operators and the
    ''' editor follow whatever is selected.
    ''' </summary>
    Private Sub SelectField(ByVal rstrFieldID As String)
        For lintIndex As Integer = 0 To cboField.Items.Count - 1
            If CStr(cboField.Items(lintIndex).DataValue) = rstrFieldID Then
                cboField.SelectedIndex = lintIndex
                Exit For
            End If
        Next
        FieldChosen()
    End Sub

    ''' <summary>
    ''' Offers the operators of the chosen field's type and the value editor for it.
    ''' </summary>
    Private Sub FieldChosen()
        ' The operator list and the previous editor are torn down before the selection check, so
        ' with no field chosen nothing of an earlier field remains.
        cboOperator.Items.Clear()
        ' Disposed here, not left to the finalizer, which would dispose it on its own thread.
        If mzValueControl IsNot Nothing Then mzValueControl.Dispose()
        pnlValue.Controls.Clear()
        mzValueControl = Nothing
        If cboField.SelectedItem Is Nothing Then Return

        Dim lzItem As ConditionItem = mzAvailableItems(CStr(cboField.SelectedItem.DataValue))
        ' Equals and NotEquals come first, then the type's own operators, then IsNull and
        ' IsNotNull. For example, a Numeric field gets eight: Equals, NotEquals, the four
        ' comparisons, IsNull and IsNotNull. A Boolean field gets only four, and unlisted types
        ' get the text editor with Like, IsAnyOf and IsNoneOf.
        Dim lzOperators As New List(Of QueryCondition.QueryOperator) From {QueryCondition.QueryOperator.Equals, QueryCondition.QueryOperator.NotEquals}
        Select Case lzItem.FieldType
            Case FieldDef.FieldType.AlphaNumeric, FieldDef.FieldType.LargeText, FieldDef.FieldType.AdvancedFind
                mzValueControl = New QueryControl_AlphaNum
                lzOperators.AddRange({QueryCondition.QueryOperator.Like, QueryCondition.QueryOperator.IsAnyLike})
            Case FieldDef.FieldType.Numeric, FieldDef.FieldType.Currency, FieldDef.FieldType.Percentage, FieldDef.FieldType.Measurement
                mzValueControl = New QueryControl_Numeric
                lzOperators.AddRange({QueryCondition.QueryOperator.GreaterThan, QueryCondition.QueryOperator.GreaterThanOrEquals, QueryCondition.QueryOperator.LessThan, QueryCondition.QueryOperator.LessThanOrEquals})
            Case FieldDef.FieldType.Date, FieldDef.FieldType.Time, FieldDef.FieldType.DateTime
                mzValueControl = New QueryControl_DateTime
                lzOperators.AddRange({QueryCondition.QueryOperator.GreaterThan, QueryCondition.QueryOperator.GreaterThanOrEquals, QueryCondition.QueryOperator.LessThan, QueryCondition.QueryOperator.LessThanOrEquals})
            Case FieldDef.FieldType.Boolean
                mzValueControl = New QueryControl_Boolean
            Case FieldDef.FieldType.User, FieldDef.FieldType.Group, FieldDef.FieldType.LinkTypeUser, FieldDef.FieldType.LinkTypeGroup
                mzValueControl = New QueryControl_GroupUser
                lzOperators.AddRange({QueryCondition.QueryOperator.IsAnyOf, QueryCondition.QueryOperator.IsNoneOf})
            Case Else
                mzValueControl = New QueryControl_AlphaNum
                lzOperators.AddRange({QueryCondition.QueryOperator.Like, QueryCondition.QueryOperator.IsAnyOf, QueryCondition.QueryOperator.IsNoneOf})
        End Select
        lzOperators.AddRange({QueryCondition.QueryOperator.IsNull, QueryCondition.QueryOperator.IsNotNull})
        For Each leOperator As QueryCondition.QueryOperator In lzOperators
            cboOperator.Items.Add(New OperatorItem(leOperator))
        Next
        ' The editor is initialised before index 0 is selected. A raised SelectedIndexChanged runs
        ' CheckComplete, which reads the editor's values because Equals needs a value.
        mzValueControl.Initialise(mstrTypeObjID, lzItem.ID, lzItem.FieldType)
        ' Index 0 is always Equals, which makes it the default operator.
        cboOperator.SelectedIndex = 0

        mzValueControl.Dock = DockStyle.Top
        pnlValue.Controls.Add(mzValueControl)
        ' The control grows to fit its editor. For example, a 30-pixel top panel and a 24-pixel
        ' editor give 30 + 24 + 6 = 60 pixels.
        Me.Height = pnlTop.Height + mzValueControl.Height + 6
    End Sub

#End Region

#Region "Result"

    Private ReadOnly Property SelectedOperator As QueryCondition.QueryOperator
        Get
            ' Fails if no operator is selected, so NeedsValue tests the selection before reading
            ' this.
            Return CType(cboOperator.SelectedItem, OperatorItem).Value
        End Get
    End Property

    Private ReadOnly Property NeedsValue As Boolean
        Get
            ' False when no operator is selected. Only IsNull and IsNotNull need no value.
            Return cboOperator.SelectedItem IsNot Nothing AndAlso SelectedOperator <> QueryCondition.QueryOperator.IsNull AndAlso SelectedOperator <> QueryCondition.QueryOperator.IsNotNull
        End Get
    End Property

    ''' <summary>
    ''' The condition as entered. A missing value raises QueryFieldException.
    ''' </summary>
    Public Function GetCondition() As QueryCondition
        ' A field must be selected before this is called.
        Dim lstrFieldID As String = CStr(cboField.SelectedItem.DataValue)
        If Not NeedsValue Then Return New QueryCondition(lstrFieldID, SelectedOperator)
        ' Blank entries are dropped before the count check, so {"", "A", "B"} becomes {"A", "B"}.
        ' If every entry is blank, the exception names the field by its shown text.
        Dim lzValues As Strings = mzValueControl.Values
        Dim lzList As New List(Of String)
        For Each lstrValue As String In lzValues
            If lstrValue <> "" Then lzList.Add(lstrValue)
        Next
        If lzList.Count = 0 Then Throw New QueryFieldException("Enter a value for '" & cboField.Text & "'.")
        ' A single-value operator takes the first value only.
        Select Case SelectedOperator
            ' With {"A", "B"}, IsAnyOf keeps both values while Equals keeps "A".
            Case QueryCondition.QueryOperator.IsAnyOf, QueryCondition.QueryOperator.IsNoneOf, QueryCondition.QueryOperator.IsAnyLike
                Return New QueryCondition(lstrFieldID, SelectedOperator, lzList)
            Case Else
                Return New QueryCondition(lstrFieldID, SelectedOperator, lzList(0))
        End Select
    End Function

    ''' <summary>
    ''' Complete when a field and an operator are chosen and, unless the operator is IsNull or
    ''' IsNotNull, at least one value is non-blank. The value panel is hidden for operators that
    ''' take no value.
    ''' </summary>
    Private Sub CheckComplete()
        Dim lblnComplete As Boolean = cboField.SelectedItem IsNot Nothing AndAlso cboOperator.SelectedItem IsNot Nothing
        If lblnComplete AndAlso NeedsValue Then
            lblnComplete = False
            For Each lstrValue As String In mzValueControl.Values
                If lstrValue <> "" Then lblnComplete = True
            Next
        End If
        pnlValue.Visible = NeedsValue
        If lblnComplete Then RaiseEvent ConditionComplete() Else RaiseEvent ConditionIncomplete()
    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' Rebuilds the operators and the editor for the newly committed field, then rechecks.
    ''' Exceptions in these handlers are shown through Form_ErrorDisplay instead of leaving the
    ''' event.
    ''' </summary>
    Private Sub cboField_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles cboField.SelectionChangeCommitted
        Try
            FieldChosen()
            CheckComplete()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cboOperator_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboOperator.SelectedIndexChanged
        Try
            CheckComplete()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' The string argument is not used. Completeness is recomputed from all of the editor's values.
    ''' </summary>
    Private Sub mzValueControl_ValueChanged(ByVal rstrValue As String) Handles mzValueControl.ValueChanged
        Try
            CheckComplete()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

#End Region

End Class

''' <summary>
''' A query condition whose value is missing or not valid for its field.
''' </summary>
Public Class QueryFieldException
    Inherits Exception

    Public Sub New(ByVal rstrMessage As String)
        MyBase.New(rstrMessage)
    End Sub

End Class
