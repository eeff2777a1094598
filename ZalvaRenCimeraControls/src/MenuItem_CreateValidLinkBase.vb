Public MustInherit Class MenuItem_CreateValidLinkBase
    Inherits CimeraMenuItem

    ''' <summary>
    ''' This must be set before a click, because every subclass passes it to
    ''' GetValidLinkPartItemType.
    ''' </summary>
    Public SourceItemTypeKey As Common.ItemTypeKey

    Public Sub New(ByVal rText As String)
        MyBase.New(rText)
    End Sub

    ''' <summary>
    ''' Builds a part with update access, min and max of 0 and all flags False, holding one
    ''' criterion. A version key gives Version. Otherwise the cached item type decides:
    ''' StemAndVersion if it is versionable, NonVersionable if not.
    ''' </summary>
    Protected Function GetValidLinkPartItemType(ByVal rItemTypeKey As Common.ItemTypeKey) As Common.ValidLinkPart
        Dim zItemTypePart As New Common.ValidLinkPart(Common.ge_AccessLevel.eUpdate, _
                                            0, _
                                            0, _
                                            False, _
                                            False)
        If rItemTypeKey.IsVersion Then
            'this is a version
            zItemTypePart.ValidLinkTypes.Add(New Cimera.Common.ValidTypeCriteria( _
                                             Common.CIObject.CIObjectType.Version, _
                                             rItemTypeKey.ItemTypeId, _
                                             New Common.KeyList))
        Else
            'this an ItemType
            If gzSession.Cache.CITypes.RawItemTypes(rItemTypeKey.ItemTypeId).IsVersionable Then
                'this is a versionable item, include all versions
                zItemTypePart.ValidLinkTypes.Add(New Cimera.Common.ValidTypeCriteria( _
                                                 Common.CIObject.CIObjectType.StemAndVersion, _
                                                 rItemTypeKey.ItemTypeId, _
                                                 New Common.KeyList))
            Else
                'this is a non-versionable item, all versions have same attributes
                zItemTypePart.ValidLinkTypes.Add(New Cimera.Common.ValidTypeCriteria( _
                                                 Common.CIObject.CIObjectType.NonVersionable, _
                                                 rItemTypeKey.ItemTypeId, _
                                                 New Common.KeyList))
            End If
        End If
        Return zItemTypePart
    End Function

End Class
