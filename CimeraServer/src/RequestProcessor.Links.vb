Imports ZalvaRen.Cimera.Common

''' <summary>
''' The links of an item travel in its link sets: an item read for the client carries its stored
''' links, and the links an item sent back marks added, changed or deleted are stored with it.
''' </summary>
Partial Public Class RequestProcessor

    ''' <summary>
    ''' Stores the link changes of the item's link sets (a new item is settled under its ID, not yet
    ''' stored: the actions name it by its own object spec) and records each as an action of the
    ''' item's activity. False, with the error, when a link leads to an item that does not exist or a
    ''' changed link is not stored.
    ''' </summary>
    Private Function SaveLinkChanges(ByVal rzCI As CIObject, ByVal rzActivity As Activity, ByVal rzErr As ErrorInfo) As Boolean
        If rzCI.LinkSets Is Nothing Then Return True
        Dim lstrNow As String = Date.Now.ToString(mcstrDateFormat)
        For Each lzSet As LinkSet In rzCI.LinkSets
            For Each lzData As CILinkData In lzSet.CILinks
                Dim lzLink As CILink = lzData.CILink
                Dim leAction As Action.ActionType
                Select Case lzData.ChangeType
                    Case CILinkData.LinkChange.Added
                        If String.IsNullOrEmpty(lzLink.SourceObjectID) Then lzLink.SourceObjectID = rzCI.ObjectID
                        If String.IsNullOrEmpty(lzLink.ValidLinkKey) Then lzLink.ValidLinkKey = lzSet.ValidLinkKey.ToString
                        For Each lstrEnd As String In New String() {lzLink.SourceObjectID, lzLink.TargetObjectID}
                            If lstrEnd <> rzCI.ObjectID AndAlso ServerStore.GetItem(mzManager, lstrEnd) Is Nothing Then
                                rzErr.AddError(CimeraServerError.CIS060(lstrEnd))
                                Return False
                            End If
                        Next
                        lzLink.SetObjectID(ServerStore.NewObjectID(mzManager, "OLK"))
                        lzLink.Fields.SetValue(CILink.FLD_OBJID, lzLink.ObjectID)
                        lzLink.Fields.SetValue(CILink.FLD_CREATED, lstrNow)
                        lzLink.Fields.SetValue(CILink.FLD_UPDATED, lstrNow)
                        leAction = Action.ActionType.CreateLink
                    Case CILinkData.LinkChange.Changed
                        Dim lzStored As CILink = ServerStore.GetLink(mzManager, lzLink.ObjectID)
                        If lzStored Is Nothing Then
                            rzErr.AddError(CimeraServerError.CIS060(lzLink.ObjectID))
                            Return False
                        End If
                        For Each lzField As FieldData In lzLink.Fields
                            If lzField.IsChanged Then lzStored.Fields.SetValue(lzField.FieldObjectID, lzField.Value)
                        Next
                        lzStored.Fields.SetValue(CILink.FLD_UPDATED, lstrNow)
                        lzLink = lzStored
                        leAction = Action.ActionType.UpdateLink
                    Case CILinkData.LinkChange.Deleted
                        ServerStore.DeleteLink(mzManager, lzLink.ObjectID)
                        leAction = Action.ActionType.DeleteLink
                    Case Else
                        Continue For
                End Select
                Dim lzAction As New Action(rzActivity.ID, rzActivity.DateTime, leAction, lzLink.ObjectID, lzLink.ValidLinkKey,
                                           lzLink.SourceObjectID, ObjectNameOf(lzLink.SourceObjectID, rzCI), lzLink.TargetObjectID, ObjectNameOf(lzLink.TargetObjectID, rzCI))
                For Each lzField As FieldData In lzLink.Fields
                    If lzField.IsChanged Then lzAction.FieldActions.Add(New FieldAction(lzField.FieldObjectID, lzField.FieldObjectID, lzField.OriginalValue, lzField.Value))
                Next
                rzActivity.Actions.Add(lzAction)
                If leAction <> Action.ActionType.DeleteLink Then
                    For Each lzField As FieldData In lzLink.Fields
                        lzField.OriginalValue = lzField.Value
                    Next
                    ServerStore.SaveLink(mzManager, lzLink)
                End If
            Next
        Next
        rzCI.LinkSets = New LinkSetCollection
        Return True
    End Function

    ''' <summary>
    ''' Gives an item read from the store its links, one link set per valid link key as seen from
    ''' the item (a link that ends at the item shows under the reverse key).
    ''' </summary>
    Private Sub AttachLinkSets(ByVal rzCI As CIObject)
        rzCI.LinkSets = New LinkSetCollection
        For Each lzLink As CILink In ServerStore.GetLinks(mzManager, rzCI.ObjectID)
            Dim lzKey As New ValidLinkKey(lzLink.ValidLinkKey)
            If lzLink.SourceObjectID <> rzCI.ObjectID Then
                ' Seen from this item, as the link fields list them: the item is the source, the far end the target.
                lzKey = lzKey.ToReverseKey
                lzLink = New CILink(lzLink) With {.TargetObjectID = lzLink.SourceObjectID, .SourceObjectID = rzCI.ObjectID, .ValidLinkKey = lzKey.ToString}
                lzLink.Fields.AcceptChanges()
            End If
            If Not rzCI.LinkSets.Exists(lzKey) Then rzCI.LinkSets.Add(New LinkSet(lzKey, ge_AccessLevel.eDelete, False))
            rzCI.LinkSets(lzKey).CILinks.AddOriginal(lzLink)
            ' The client's link fields show the far end from its cache, filled from the object bucket.
            Dim lzFarEnd As CIObject = ServerStore.GetItem(mzManager, If(lzLink.SourceObjectID = rzCI.ObjectID, lzLink.TargetObjectID, lzLink.SourceObjectID))
            If lzFarEnd IsNot Nothing AndAlso CanRead(lzFarEnd) Then mzObjectBucket.AddIfNotPresent(lzFarEnd.ToObjectSpec)
        Next
    End Sub

End Class
