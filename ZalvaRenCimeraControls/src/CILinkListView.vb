Imports ZalvaRen.Cimera.Common

''' <summary>
''' Lists the links of a linkset by the item at their far end. Each row is a CILinkListViewItem:
''' its CILink is the link and its Tag the target's ObjectSpec. Links marked deleted are not shown.
''' </summary>
Public Class CILinkListView

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Shows the links of rzLinkset; rzLinkFieldDefs, when given, adds a column per link field.
    ''' </summary>
    Public Sub Load(ByVal rzLinkset As LinkSet, ByVal rzLinkFieldDefs As FieldDefCollection)
        Me.Items.Clear()
        Me.Columns.Clear()
        Me.Columns.Add("Item", CILink.FLD_TARGET)
        Me.Columns.Add("Status", CIObject.FLD_STATUS)
        If rzLinkFieldDefs IsNot Nothing Then
            For Each lzFieldDef As FieldDef In rzLinkFieldDefs
                If Not CILink.OwnFieldIDs.Contains(lzFieldDef.ID) Then Me.Columns.Add(lzFieldDef.Name, lzFieldDef.ID)
            Next
        End If
        Me.SetFilterColumn(CILink.FLD_TARGET, "Item")

        Me.AllItems = New CimeraListViewItemCollection()
        If rzLinkset IsNot Nothing Then
            For Each lzLinkData As CILinkData In rzLinkset.CILinks
                If lzLinkData.ChangeType = CILinkData.LinkChange.Deleted Then Continue For
                Me.AllItems.Add(BuildListViewItem(lzLinkData.CILink), lzLinkData.CILink.ObjectID)
            Next
        End If
        RebuildFromAllItems()
    End Sub

    Private Function BuildListViewItem(ByVal rzLink As CILink) As CILinkListViewItem
        Dim lzSpec As ObjectSpec = gzSession.Cache.GetObjectSpec(rzLink.TargetObjectID)
        Dim lzItem As New CILinkListViewItem(rzLink, lzSpec)
        If lzSpec Is Nothing Then
            lzItem.Text = rzLink.TargetObjectID
            lzItem.SubItems.Add("")
        Else
            lzItem.Text = gzSession.Cache.ResolveObjectReferences(lzSpec.ToString)
            lzItem.SubItems.Add(gzSession.Cache.ToString(lzSpec.Status))
        End If
        For lintCol As Integer = 2 To Me.Columns.Count - 1
            lzItem.SubItems.Add(rzLink.GetValue(LiveObject.Format.Display, gzSession.Cache, Nothing, Me.Columns(lintCol).ID))
        Next
        If rzLink.IsChanged Then lzItem.Font = New Font(Me.Font, FontStyle.Italic)
        Return lzItem
    End Function

    ''' <summary>
    ''' The shown rows keyed by the ID of the item each link leads to.
    ''' </summary>
    Public ReadOnly Property GetAllTargetIDs As KeyedCollection
        Get
            Dim lzTargets As New KeyedCollection
            For Each lzItem As CILinkListViewItem In Me.Items
                lzTargets.AddReplace(lzItem, lzItem.CILink.TargetObjectID)
            Next
            Return lzTargets
        End Get
    End Property

    Public Function GetItemWithTargetIDIfExists(ByVal rstrTargetObjID As String) As ListViewItem
        For Each lzItem As CILinkListViewItem In Me.Items
            If lzItem.CILink.TargetObjectID = rstrTargetObjID Then Return lzItem
        Next
        Return Nothing
    End Function

End Class

''' <summary>
''' A row of a CILinkListView: the link it shows, with the target's ObjectSpec as Tag.
''' </summary>
Public Class CILinkListViewItem
    Inherits CimeraListViewItem

    Private ReadOnly mzCILink As CILink

    Public Sub New(ByVal rzCILink As CILink, ByVal rzTargetSpec As ObjectSpec)
        MyBase.New()
        mzCILink = rzCILink
        Tag = rzTargetSpec
    End Sub

    Public ReadOnly Property CILink As CILink
        Get
            Return mzCILink
        End Get
    End Property

End Class
