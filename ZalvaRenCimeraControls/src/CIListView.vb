Imports ZalvaRen.Cimera.Common

''' <summary>
''' Lists items (non-versionable items, stems or versions). Each row's Tag holds its CIObject and
''' rows are keyed by ObjectID, so single rows can be added, replaced or removed.
''' </summary>
Public Class CIListView

    Private meObjType As CIObject.CIObjectType = CIObject.CIObjectType.All

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The columns follow the kind of item shown: versions show their version name and stem,
    ''' other items their name; all show type, status and ID.
    ''' </summary>
    Public Sub Load(ByVal rzCIObjects As LiveObjects, ByVal reObjType As CIObject.CIObjectType)
        meObjType = reObjType
        Me.Items.Clear()
        Me.Columns.Clear()
        If reObjType = CIObject.CIObjectType.Version Then
            Me.Columns.Add("Version", CIObject.FLD_VERSIONNAME)
            Me.Columns.Add("Item", CIObject.FLD_STEMID)
        Else
            Me.Columns.Add("Name", CIObject.FLD_NAME)
        End If
        Me.Columns.Add("Status", CIObject.FLD_STATUS)
        Me.Columns.Add("Type", CIObject.FLD_TYPE)
        Me.Columns.Add("ID", CIObject.FLD_OBJID)
        Me.SetFilterColumn(Me.Columns(0).ID, "Item")

        Me.AllItems = New CimeraListViewItemCollection()
        If rzCIObjects IsNot Nothing Then
            For Each lzCI As CIObject In rzCIObjects
                Me.AllItems.Add(BuildListViewItem(lzCI), lzCI.ObjectID)
            Next
        End If
        RebuildFromAllItems()
    End Sub

    Private Function BuildListViewItem(ByVal rzCI As CIObject) As ListViewItem
        Dim lzListViewItem As New CimeraListViewItem(GetDisplayValue(rzCI, Me.Columns(0).ID))
        For lintCol As Integer = 1 To Me.Columns.Count - 1
            lzListViewItem.SubItems.Add(GetDisplayValue(rzCI, Me.Columns(lintCol).ID))
        Next
        If rzCI.ObjType = CIObject.CIObjectType.Stem Then lzListViewItem.Font = New Font(lzListViewItem.Font, FontStyle.Bold)
        lzListViewItem.Tag = rzCI
        Return lzListViewItem
    End Function

    Private Function GetDisplayValue(ByVal rzCI As CIObject, ByVal rstrFieldID As String) As String
        If rstrFieldID = CIObject.FLD_OBJID Then Return rzCI.ObjectID
        Return rzCI.GetValue(LiveObject.Format.Display, gzSession.Cache, Nothing, rstrFieldID)
    End Function

    Public Sub AddCI(ByVal rzCI As CIObject)
        Me.AddItem(BuildListViewItem(rzCI), rzCI.ObjectID)
    End Sub

    Public Sub UpdateCI(ByVal rzCI As CIObject)
        Me.UpdateItem(rzCI.ObjectID, BuildListViewItem(rzCI))
    End Sub

    Public Sub RemoveCI(ByVal rstrObjID As String)
        Me.RemoveItem(rstrObjID)
    End Sub

    Public Function ContainsCI(ByVal rstrObjID As String) As Boolean
        Return Me.AllItems IsNot Nothing AndAlso Me.AllItems.Exists(rstrObjID)
    End Function

    ''' <summary>
    ''' The kinds of item this list was loaded with.
    ''' </summary>
    Public ReadOnly Property ObjType As CIObject.CIObjectType
        Get
            Return meObjType
        End Get
    End Property

End Class
