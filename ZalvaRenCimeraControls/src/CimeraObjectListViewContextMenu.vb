''' <summary>
''' Context menu base that refills a submenu with one sorted create entry for each cached item type
''' that is creatable and listed as valid in the given bucket; a null bucket leaves the submenu as
''' it was.
''' </summary>
Public MustInherit Class CimeraObjectListViewContextMenu
    Inherits CimeraListViewContextMenu

    Protected Sub LoadCreateSubmenu(ByVal rzBucket As Cimera.Common.Bucket, _
                                    ByVal rzMenuItemToAddTo As ToolStripMenuItem)


        If rzBucket Is Nothing Then Exit Sub
        With rzMenuItemToAddTo.DropDownItems
            .ClearAndDispose()
            Dim zItemType As Common.ItemType
            ' The cached item types are read with indexes from 1 to Count inclusive.
            For intCounter As Integer = 1 To gzSession.Cache.CITypes.Count
                zItemType = gzSession.Cache.CITypes.Item(intCounter)
                If zItemType.IsCreatable Then

                    If rzBucket.ValidItemTypes.Contains(zItemType.ObjectID) Then
                        .Add(New MenuItem_CreateCI(zItemType.ToString, rzBucket.ObjectID, zItemType.ObjectID))
                    End If
                End If
            Next
            .Sort()
        End With

    End Sub
End Class
