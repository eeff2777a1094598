Imports System.ComponentModel
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Utilities

''' <summary>
''' Valid link maintenance form: the link it allows, its kind, whether two items may be linked
''' more than once, and the two parts (the items that may stand at each end, with their counts).
''' </summary>
Public Class Form_Admin_ValidLink
    Inherits CimeraForm

    ''' <summary>
    ''' This holds the valid link passed in, or Nothing when adding. Its InterTypeObjType and
    ''' MatchingField, and in display and update mode its ObjectID and CacheUpdateLevel, are carried
    ''' into every ValidLink built from the screen.
    ''' </summary>
    Private mzValidLink As ValidLink
    Private meMode As Mode
    ''' <summary>
    ''' SaveChanges sets this when the save returns 0, which lets Form_Closing skip the
    ''' unsaved-changes check.
    ''' </summary>
    Private mblnUpdateOrCreateSuccessful As Boolean = False
    ''' <summary>
    ''' This is a snapshot of the screen taken at the end of Initialise. The closing check compares
    ''' against it rather than mzValidLink, so a clone or new entry counts as changed only after the
    ''' user edits it.
    ''' </summary>
    Private mzValidLinkPostInitialise As ValidLink

    Public Enum Mode
        eDisplay = 0
        eAdd = 1
        eClone = 2
        eUpdate = 3
    End Enum

    Public Shared Function DisplayAdd() As Form_Admin_ValidLink
        ' CType(Nothing, ValidLink) selects the ValidLink overload; a bare Nothing would also fit
        ' the String overload.
        Return Display(CType(Nothing, ValidLink), Mode.eAdd)
    End Function

    Public Shared Function Display(ByVal rstrValidLinkObjID As String, ByVal reMode As Mode) As Form_Admin_ValidLink
        ' An unknown ID shows an error and returns Nothing, so callers must check the result
        ' before using the form.
        If Not gzSession.Cache.ValidLinks.Exists(rstrValidLinkObjID) Then
            Form_ErrorDisplay.Display(CimeraGUIError.CIG044("Valid Link", rstrValidLinkObjID))
            Return Nothing
        End If
        Return Display(gzSession.Cache.ValidLinks(rstrValidLinkObjID), reMode)
    End Function

    Public Shared Function Display(ByVal rzValidLink As ValidLink, ByVal reMode As Mode) As Form_Admin_ValidLink
        Dim frmScreen As New Form_Admin_ValidLink()
        frmScreen.Initialise(rzValidLink, reMode)
        ' The form is shown modeless, so Display returns at once and the form saves or closes on
        ' its own. Focus is set after Show because a control on a hidden form cannot take focus.
        frmScreen.Show()
        If reMode = Mode.eDisplay Then frmScreen.cmdCancel.Focus() Else frmScreen.txtName.Focus()
        Return frmScreen
    End Function

    ''' <summary>
    ''' rzValidLink may be Nothing only in eAdd mode.
    ''' </summary>
    Private Sub Initialise(ByVal rzValidLink As ValidLink, ByVal reMode As Mode)
        LoadLocationAndSize()
        meMode = reMode
        mzValidLink = rzValidLink
        ShowAdminFormMode(Me, meMode, "Valid Link", rzValidLink, txtObjID, txtName, txtDescription, cmdOK, cmdCancel, cmdUpdateMode, cmdXML)

        ' Both combos are filled before any value is set, because selecting the current link and
        ' type needs their items to be present.
        For Each lzLink As Link In gzSession.Cache.Links
            cboLink.Items.Add(New LinkEntry(lzLink))
        Next
        For Each leType As ValidLink.LinkType In [Enum].GetValues(GetType(ValidLink.LinkType))
            cboType.Items.Add(leType)
        Next

        Dim lblnReadOnly As Boolean = (meMode = Mode.eDisplay)
        If rzValidLink Is Nothing Then
            cboType.SelectedItem = ValidLink.LinkType.Normal
            ucPart1.Initialise(Nothing, "Part 1 (source when read forward)", lblnReadOnly)
            ucPart2.Initialise(Nothing, "Part 2 (target when read forward)", lblnReadOnly)
        Else
            ' A clone starts with an empty ID, so on save GetValidLinkFromScreen takes the ID from
            ' AdminFormObjectID instead of reusing the original's. The name, settings and parts
            ' are copied.
            txtObjID.Text = If(meMode = Mode.eClone, "", rzValidLink.ObjectID)
            txtName.Text = rzValidLink.Name
            txtDescription.Text = rzValidLink.Description
            For Each lzEntry As LinkEntry In cboLink.Items
                ' The loop does not stop at a match. If no link matches, the combo stays empty and
                ' SaveChanges reports that the link is required.
                If lzEntry.Link.ObjectID = rzValidLink.LinkObjectID Then cboLink.SelectedItem = lzEntry
            Next
            cboType.SelectedItem = rzValidLink.Type
            chkMultipleLinks.Checked = rzValidLink.MultipleLinks
            ucPart1.Initialise(rzValidLink.Part1, "Part 1 (source when read forward)", lblnReadOnly)
            ucPart2.Initialise(rzValidLink.Part2, "Part 2 (target when read forward)", lblnReadOnly)
        End If

        ' The parts receive the read-only flag through their own Initialise; only these three
        ' controls are disabled here.
        If lblnReadOnly Then
            cboLink.Enabled = False
            cboType.Enabled = False
            chkMultipleLinks.Enabled = False
        End If

        ' This must run after every control has its value, or the snapshot would differ from the
        ' screen and closing would treat an untouched form as changed.
        mzValidLinkPostInitialise = GetValidLinkFromScreen()
    End Sub

    ''' <summary>
    ''' The inter-type settings and matching field are kept from the valid link being edited.
    ''' </summary>
    Private Function GetValidLinkFromScreen() As ValidLink
        Dim lstrLinkID As String = If(cboLink.SelectedItem Is Nothing, "", CType(cboLink.SelectedItem, LinkEntry).Link.ObjectID)
        ' When adding, these start as None and an empty string, since there is no existing valid
        ' link to copy them from.
        Dim leInterTypeObjType As CIObject.CIObjectType = If(mzValidLink Is Nothing, CIObject.CIObjectType.None, mzValidLink.InterTypeObjType)
        Dim lstrMatchingField As String = If(mzValidLink Is Nothing, "", mzValidLink.MatchingField)
        ' Display and update keep the existing ID and CacheUpdateLevel. Add and clone take the ID
        ' from the text box and start at level 0.
        Dim lblnExisting As Boolean = (meMode = Mode.eDisplay OrElse meMode = Mode.eUpdate)
        Return New ValidLink(If(lblnExisting, mzValidLink.ObjectID, AdminFormObjectID(txtObjID, "VLK:")), txtName.Text.Trim(" "c), txtDescription.Text.Trim(" "c),
                             lstrLinkID, CType(cboType.SelectedItem, ValidLink.LinkType), chkMultipleLinks.Checked,
                             leInterTypeObjType, lstrMatchingField, ucPart1.GetValidLinkPart(), ucPart2.GetValidLinkPart(),
                             If(lblnExisting, mzValidLink.CacheUpdateLevel, 0))
    End Function

    ''' <summary>
    ''' Returns 0 when saved (results 1 to 4 are shown first), or the result itself above 4.
    ''' </summary>
    Private Function SaveChanges() As Integer
        ' Display mode has nothing to save and reports success.
        If meMode = Mode.eDisplay Then Return 0

        Dim lzValidLink As ValidLink = GetValidLinkFromScreen()
        ' Checks stop at the first failure, and each failure returns 8, which is above 4, so the
        ' caller receives that value.
        If Not ValidateNameOnScreen(ErrorProvider1, txtName, lzValidLink.Name) Then Return 8
        If lzValidLink.LinkObjectID = "" Then
            ErrorProvider1.SetError(cboLink, "The link is required.")
            Return 8
        End If
        ' Only updates are compared with the stored valid link; add and clone save whenever the
        ' checks pass.
        If meMode = Mode.eUpdate AndAlso Not mzValidLink.IsChanged(lzValidLink) Then
            MsgBox("No changes made!")
            Return 8
        End If

        Dim lintRC As Integer = SaveCacheObject(lzValidLink, meMode = Mode.eUpdate, "Valid Link")
        mblnUpdateOrCreateSuccessful = (lintRC = 0)
        Return lintRC
    End Function

    Private Sub Form_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        ' The second argument is True in display mode or after a successful save. The lambda
        ' compares the current screen with the snapshot taken in Initialise.
        AskSaveChangesOnClosing(Me, meMode = Mode.eDisplay OrElse mblnUpdateOrCreateSuccessful,
                                Function() mzValidLinkPostInitialise.IsChanged(GetValidLinkFromScreen()), AddressOf SaveChanges, e)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        SaveChangesAndClose(Me, AddressOf SaveChanges)
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        RunShowingError(AddressOf Me.Close)
    End Sub

    Private Sub cmdUpdateMode_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdUpdateMode.Click
        Try
            ' The update form opens on the same ValidLink object before this form closes.
            Form_Admin_ValidLink.Display(mzValidLink, Mode.eUpdate)
            Me.Close()
        Catch zE As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(zE))
        End Try
    End Sub

    Private Sub cmdXML_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdXML.Click
        ' This exports what is on screen, including unsaved edits, rather than the stored valid
        ' link.
        RunShowingError(Sub() FileOperations.String_To_Tempfile(GetValidLinkFromScreen.GetXMLFormattedString, "Cimera\Admin", "ValidLink", "txt", True))
    End Sub

    ''' <summary>
    ''' A link as shown in the combo.
    ''' </summary>
    Private Class LinkEntry
        Public ReadOnly Link As Link
        Public Sub New(ByVal rzLink As Link)
            Link = rzLink
        End Sub
        Public Overrides Function ToString() As String
            ' Showing both texts tells links with the same name apart, for example "Name (forward
            ' text / backward text)".
            Return Link.Name & " (" & Link.ForwardText & " / " & Link.BackwardText & ")"
        End Function
    End Class

End Class
