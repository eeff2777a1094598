' Creates a peer-to-peer valid link in three steps: the user picks a peer link, then adjusts the
' peer item types, then the valid-link editor opens in create mode with both choices filled in.
Imports ZalvaRen.Cimera.UI
Imports ZalvaRen.Cimera.Common

Public Class MenuItem_CreateValidLinkToPeer
	Inherits MenuItem_CreateValidLinkBase

	Public Sub New()
		MyBase.New("New Valid Link to Peer")
	End Sub

	Public Sub New(ByVal rstrText As String)

		MyBase.New(rstrText)

	End Sub

	Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
		Dim lzLinks As LinkCollection = Nothing

		If Form_Admin_SelectLNK.DisplayModal(Nothing, False, "Select Link for new Valid Link", "Select a Link for this Valid Link or create a new one", Link.LinkType.PeerPeer, lzLinks) = DialogResult.OK Then
			' Takes the first link from the selection, which is indexed from 1.
			Dim lzLink As Link = lzLinks(1)
			' Starts from the valid-link part for the source item type key held by the base class.
			Dim lzValidLinkedItemTypes As ValidLinkPart = GetValidLinkPartItemType(SourceItemTypeKey)

			If Form_ValidLinkTypesSelector.DisplayModal(Form_ValidLinkTypesSelector.DisplayMode.Edit, "Select additional peer Item Type(s) including states if required",
											  lzValidLinkedItemTypes.ValidLinkTypes) = DialogResult.OK Then

				' Reached only when both dialogs return OK, so cancelling either one creates
				' nothing.
				Form_ValidLinkEditor.Display(New ValidLink("", "New Valid Link", "", lzLink.ObjectID, ValidLink.LinkType.MutuallyExclusive,
														   False, CIObject.CIObjectType.None, "", lzValidLinkedItemTypes, Nothing, 0), DisplayMode.Create)

			End If

		End If

	End Sub

End Class
