''' <summary>
''' Menu item that builds a new Normal valid link from the source item type to chosen parent types
''' and opens it in the valid link editor. The user picks a parent-child link, then picks parent
''' item types into a part with zero limits and both flags False. The source type's part comes from
''' the base class helper, and cancelling either dialog ends without opening the editor.
''' </summary>
Public Class MenuItem_CreateValidLinkToParent
    Inherits MenuItem_CreateValidLinkBase

    Public Sub New()
        MyBase.New("New Valid Link to Parent")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
        Dim zLinkSelectedCollection As Common.LinkCollection = Nothing
        Dim zResult As DialogResult = Form_Admin_SelectLNK.DisplayModal(Nothing, False, _
            "Select Link for new Valid Link", _
            "Select a Link for this Valid Link or create a new one", _
            Common.Link.LinkType.ParentChild, _
            zLinkSelectedCollection)

        If zResult = DialogResult.OK Then
            ' Only the link at index 1 of the returned collection is used.
            Dim zLinkSelected As Common.Link = zLinkSelectedCollection.Item(1)
            Dim zParentItemTypePart As New Common.ValidLinkPart( _
                                Common.ge_AccessLevel.eUpdate, _
                                0, _
                                0, _
                                False, _
                                False)
            ' The part's ValidLinkTypes collection goes to the selector, and the same part is
            ' later passed to the editor.
            Dim zDialogResult As DialogResult = Form_ValidLinkTypesSelector.DisplayModal( _
                Form_ValidLinkTypesSelector.DisplayMode.Edit, _
                "Select parent Item Type(s) including states if required", _
                zParentItemTypePart.ValidLinkTypes)

            If zDialogResult = DialogResult.OK Then
                ' SourceItemTypeKey must be assigned before the click; the helper reads it to
                ' build a part with zero limits and one criterion.
                Dim zChildItemTypePart As Common.ValidLinkPart = GetValidLinkPartItemType(Me.SourceItemTypeKey)
                ' Here the selected parent types' part comes first and the source type's part
                ' second, the reverse of the to-child items.
                Form_ValidLinkEditor.Display(New Common.ValidLink("", "New Valid Link", "", _
                                                                  zLinkSelected.ObjectID, _
                                                                  Common.ValidLink.LinkType.Normal, _
                                                                  False, _
                                                                  Common.CIObject.CIObjectType.None, _
                                                                  "", zParentItemTypePart, _
                                                                  zChildItemTypePart, _
                                                                  0), _
                                              DisplayMode.Create)
            End If
        End If
    End Sub
End Class
