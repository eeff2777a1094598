' Multi-select query input that lists buckets or statuses from the session cache in a checked
' list; each entry shows a name and carries an object ID. InitialiseControl fills the list after
' Initialise has stored the type ID and field type. The checked IDs are tracked in one Strings
' collection, updated from the ItemCheck event, which also reports the collection's text to the
' base class. Values returns that same collection, and setting Values drives the checks so the
' events rebuild it.
Imports ZalvaRen.Cimera.Common
Imports Infragistics.Win.UltraWinEditors

Public Class QueryControl_CacheObjectSelectionList
    Inherits QueryControl_Base

    ''' <summary>
    ''' The list displays each item's ToString, so the name is shown while Value keeps the object
    ''' ID.
    ''' </summary>
    Private Class ListBoxItem
        Public Text As String
        Public Value As String

        Sub New(ByVal rstrText As String, ByVal rstrValue As String)
            Text = rstrText
            Value = rstrValue
        End Sub

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Private mzValues As New Strings

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Protected Overrides Sub InitialiseControl()
        'Populate the control based upon the type of Field at hand
        ListBox.Items.Clear()

        Dim meBaseCategory As ItemType.CategoryType = CimeraGlobal.gzSession.Cache.CITypes.Item(mstrTypeObjID).Category

        ' For a Core category type, only that type's buckets or lifecycle statuses are offered.
        ' For any other category, every cached bucket or status is listed, and other field types
        ' leave the list empty.
        Select Case meFieldType
            Case FieldDef.FieldType.Bucket
                If meBaseCategory = ItemType.CategoryType.Core Then
                    For Each rzBucket As Bucket In CimeraGlobal.gzSession.Cache.Buckets.GetAllBucketsForType(mstrTypeObjID)
                        ListBox.Items.Add(New ListBoxItem(rzBucket.Name, rzBucket.ObjectID))
                    Next
                Else
                    For Each rzBucket As Bucket In CimeraGlobal.gzSession.Cache.Buckets
                        ListBox.Items.Add(New ListBoxItem(rzBucket.Name, rzBucket.ObjectID))
                    Next
                End If

            Case FieldDef.FieldType.Status
                If meBaseCategory = ItemType.CategoryType.Core Then
                    Dim rzCIType As ItemType = CimeraGlobal.gzSession.Cache.CITypes.Item(mstrTypeObjID)
                    For Each rzStatus As Status In rzCIType.GetStatusesInLifecycle(CimeraGlobal.gzSession.Cache)
                        ListBox.Items.Add(New ListBoxItem(rzStatus.Name, rzStatus.ObjectID))
                    Next
                Else
                    For Each rzStatus As Status In CimeraGlobal.gzSession.Cache.Statuses
                        ListBox.Items.Add(New ListBoxItem(rzStatus.Name, rzStatus.ObjectID))
                    Next
                End If

            Case Else
                Exit Sub
        End Select

    End Sub

    Public Overrides Property Values() As Strings
        Get
            Return mzValues
        End Get
        Set(ByVal value As Strings)
            ' Example: items A, B and C, with A checked, and value {A, C}. The collection is
            ' cleared and A is re-added directly. B stays unchecked with no event. Checking C
            ' fires ItemCheck, which adds C to give {A, C}.
            mzValues.Clear()
            For intIdx As Integer = 0 To ListBox.Items.Count - 1
                Dim strID As String = CType(ListBox.Items(intIdx), ListBoxItem).Value
                If value.Contains(strID) Then
                    ' An item that is already checked raises no ItemCheck, so keep its ID here.
                    If ListBox.GetItemChecked(intIdx) Then Call mzValues.Add(strID)
                    ListBox.SetItemChecked(intIdx, True)
                Else
                    ListBox.SetItemChecked(intIdx, False)
                End If
            Next
        End Set
    End Property

    <System.ComponentModel.Category("Sub Controls")> _
    <System.ComponentModel.Browsable(True)> _
    Public ReadOnly Property ListBox() As CheckedListBox
        Get
            Return Me.CheckedListBox1
        End Get
    End Property

    Private Sub CheckedListBox1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CheckedListBox1.ItemCheck
        Try
            Dim strValue As String = CType(ListBox.Items(e.Index), ListBoxItem).Value
            ' ItemCheck fires before the check state changes, so the new state comes from
            ' e.NewValue rather than GetItemChecked.
            If e.NewValue = CheckState.Checked Then
                Call mzValues.Add(strValue)
            Else
                Call mzValues.Remove(strValue)
            End If
            NotifyValueChange(mzValues.ToString)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

End Class
