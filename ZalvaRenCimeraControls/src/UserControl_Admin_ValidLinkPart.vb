' A WinForms user control for editing one ValidLinkPart: its required access level, minimum and
' maximum link counts, two flags, and a list of ValidTypeCriteria. Initialise must run first. It
' copies the part's ValidLinkTypes into a working collection and fills the controls. The add,
' update and delete buttons change only that working collection through a modal dialog, then
' rebuild the list view from it. GetValidLinkPart builds a new part from the current control
' values and the working collection. Read-only mode disables the inputs and hides the buttons
' panel.
Imports ZalvaRen.Cimera.Common

Public Class UserControl_Admin_ValidLinkPart
	Implements IUpdateHandler

	''' <summary>
	''' Read only inside Initialise to fill the controls; GetValidLinkPart never returns this
	''' object.
	''' </summary>
	Private mzValidLinkPartOriginal As ValidLinkPart
	''' <summary>
	''' Starts as an empty collection, so with a Nothing part the list is empty and added criteria
	''' still have somewhere to go.
	''' </summary>
	Private mzValidLinkTypesWorking As New ValidLinkTypes

	Private mblnReadOnly As Boolean
	Private mblnInternalChange_NoEvent As Boolean = False

	Public Sub Initialise(ByVal rzValidLinkPart As ValidLinkPart, ByVal rstrHeaderText As String, ByVal rblnReadOnly As Boolean)

		mzValidLinkPartOriginal = rzValidLinkPart
		' Edits go to the Clone result rather than the part's own collection; callers see them
		' only through GetValidLinkPart.
		If rzValidLinkPart IsNot Nothing Then mzValidLinkTypesWorking = rzValidLinkPart.ValidLinkTypes.Clone
		mblnReadOnly = rblnReadOnly

		Dim strAccessToolTip As String = "When a relationship is made between two items the user’s access needs to be checked to the item at each end of the relationship. This setting determines the access level that the user must have to the specified item to create, update or delete the relationship."
		Dim strMinMaxToolTip As String = "The minimum / maximum number of target items that the source item can be linked to using this ValidLink.  Min Count > 0 is used to set a link as mandatory."
		Dim strListLinkToolTip As String = "This is used to specify whether, when an Item at one end of a relationship is listed in Item Explorer, there is a column to display the Item at the other end of the link." & vbNewLine & vbNewLine & "Generally if the Item Type at ""this"" end of the Link can have more than one Item Type at the ""other"" end (i.e. it is a ""one to many"" or a ""many to many"" relationship) then you do not want all the other ends displayed in the Item Explorer list."
		Dim strInheritLinksToolTip As String = "Indicates whether new versions inherit the relationships to items that its predecessor had."

		ToolTip1.SetToolTip(lblAccess, strAccessToolTip)
		ToolTip1.SetToolTip(cboAccessRequired, strAccessToolTip)
		ToolTip1.SetToolTip(lblMinMax, strMinMaxToolTip)
		ToolTip1.SetToolTip(txtMinimum, strMinMaxToolTip)
		ToolTip1.SetToolTip(txtMaximum, strMinMaxToolTip)
		ToolTip1.SetToolTip(lblListLink, strListLinkToolTip)
		ToolTip1.SetToolTip(chkListLink, strListLinkToolTip)
		ToolTip1.SetToolTip(lblRevInherit, strInheritLinksToolTip)
		ToolTip1.SetToolTip(chkRevInherit, strInheritLinksToolTip)

		' Initialise Header Panel
		lblHeader.Text = rstrHeaderText
		lblHeader.Dock = DockStyle.Fill
		' An empty header text collapses the header panel to zero height.
		If lblHeader.Text = "" Then pnlHeader.Height = 0

		'Initialise Access Required Combo
		cboAccessRequired.Items.Add(CType(0, ge_AccessLevel), "Undefined")
		cboAccessRequired.Items.Add(ge_AccessLevel.eNone, "None")
		cboAccessRequired.Items.Add(ge_AccessLevel.eExecute, "Execute")
		cboAccessRequired.Items.Add(ge_AccessLevel.eRead, "Read")
		cboAccessRequired.Items.Add(ge_AccessLevel.eUse, "Use")
		cboAccessRequired.Items.Add(ge_AccessLevel.eUpdate, "Update")
		cboAccessRequired.Items.Add(ge_AccessLevel.eCreate, "Create")
		cboAccessRequired.Items.Add(ge_AccessLevel.eDelete, "Delete")
		cboAccessRequired.SelectedIndex = 0

		' Initialise Valid Link Types Listview
		InitialiseListView()
		lvwValidLinkTypes.Dock = DockStyle.Fill
		' With no part, the defaults are None access, 0 and 0 counts, and both boxes unchecked.
		If mzValidLinkPartOriginal IsNot Nothing Then

			PopulateValidLinkTypesListview()

			' A stored level of 0 is shown as None rather than Undefined.
			If mzValidLinkPartOriginal.AccessRequired = 0 Then
				cboAccessRequired.Value = ge_AccessLevel.eNone
			Else
				cboAccessRequired.Value = mzValidLinkPartOriginal.AccessRequired
			End If
			txtMinimum.Value = mzValidLinkPartOriginal.MinLinks
			txtMaximum.Value = mzValidLinkPartOriginal.MaxLinks
			chkListLink.Checked = mzValidLinkPartOriginal.ListLink
			chkRevInherit.Checked = mzValidLinkPartOriginal.RevisionInheritLinks
		Else
			cboAccessRequired.Value = ge_AccessLevel.eNone
			txtMinimum.Value = 0
			txtMaximum.Value = 0
			chkListLink.Checked = False
			chkRevInherit.Checked = False
		End If

		If mblnReadOnly Then

			cboAccessRequired.Enabled = False
			txtMinimum.Enabled = False
			txtMaximum.Enabled = False
			chkListLink.Enabled = False
			chkRevInherit.Enabled = False
			' Parent is read here, so in read-only mode the control must already be placed in a
			' container before Initialise is called.
			lvwValidLinkTypes.BackColor = Parent.BackColor
		Else
			lvwValidLinkTypes.BackColor = Color.White
		End If

		SetButtonVisibilities()

	End Sub

	Private Sub InitialiseListView()

		lvwValidLinkTypes.Items.Clear()
		lvwValidLinkTypes.Columns.Clear()
		lvwValidLinkTypes.Columns.Add("Object Type")
		lvwValidLinkTypes.Columns.Add("Item Type")
		lvwValidLinkTypes.Columns.Add("Statuses")
		lvwValidLinkTypes.Columns.Add("Inheriting Types")

		lvwValidLinkTypes.MultiSelect = False
		lvwValidLinkTypes.HeaderStyle = ColumnHeaderStyle.Clickable

	End Sub

	''' <summary>
	''' Rebuilds every row from the working collection. A failure is reported through the error
	''' dialog rather than thrown, and EndUpdate sits in Finally so the list redraws even then.
	''' </summary>
	Private Sub PopulateValidLinkTypesListview()

		Dim zVTC As ValidTypeCriteria

		Try

			mblnInternalChange_NoEvent = True

			lvwValidLinkTypes.BeginUpdate()
			lvwValidLinkTypes.Items.Clear()

			For Each zVTC In mzValidLinkTypesWorking
				LoadValidTypeCriteria(zVTC)
			Next
			lvwValidLinkTypes.ResizeColumnsToFit()

		Catch ex As Exception
			Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
		Finally
			lvwValidLinkTypes.EndUpdate()
		End Try

		mblnInternalChange_NoEvent = False

	End Sub

	''' <summary>
	''' Each row holds the object type, item type name, the status names joined with commas, and the
	''' names returned by GetDescendentsExclusive for the type. The criteria object is kept in Tag
	''' so update and delete can find it in the working collection.
	''' </summary>
	Private Sub LoadValidTypeCriteria(ByVal rzValidTypeCriteria As ValidTypeCriteria)

		Dim lviItem As New ListViewItem(CIObject.ToString(rzValidTypeCriteria.CIObjType))
		Dim zItemType As ItemType
		Dim zLCItemTypeIDsInheriting As KeyList

		lviItem.Tag = rzValidTypeCriteria

		zItemType = gzSession.Cache.CITypes(rzValidTypeCriteria.CITypeID)
		lviItem.SubItems.Add(zItemType.Name)
		lviItem.SubItems.Add(gzSession.Cache.Statuses.GetStatusNames(rzValidTypeCriteria.ValidStatusList).ToString(",  "))
		zLCItemTypeIDsInheriting = gzSession.Cache.CITypes.GetDescendentsExclusive(rzValidTypeCriteria.CITypeID)
		lviItem.SubItems.Add(gzSession.Cache.CITypes.GetItemTypeNames(zLCItemTypeIDsInheriting).ToString(",  "))

		' Item types that are not creatable are shown in italics.
		If Not zItemType.IsCreatable Then lviItem.Font = New System.Drawing.Font(lviItem.Font, System.Drawing.FontStyle.Italic)

		lvwValidLinkTypes.Items.Add(lviItem)

	End Sub

	''' <summary>
	''' Builds a fresh part rather than changing the original. The combo's DataValue is converted
	''' through Integer to the access enum, and the criteria are added in working-collection order.
	''' </summary>
	Public Function GetValidLinkPart() As ValidLinkPart

		Dim zValidLinkPart As ValidLinkPart
		Dim rzValidTypeCriteria As ValidTypeCriteria
		Dim rzAccessRequired As Integer
		Dim reAccess As ge_AccessLevel

		rzAccessRequired = cboAccessRequired.SelectedItem.DataValue
		reAccess = rzAccessRequired
		zValidLinkPart = New ValidLinkPart(reAccess, txtMinimum.Value, txtMaximum.Value, chkListLink.Checked, chkRevInherit.Checked)

		For Each rzValidTypeCriteria In mzValidLinkTypesWorking
			zValidLinkPart.ValidLinkTypes.Add(rzValidTypeCriteria)
		Next

		Return zValidLinkPart

	End Function

	''' <summary>
	''' Add is always enabled; update and delete need exactly one selected row. In read-only mode
	''' the whole panel is hidden, and nothing here shows it again.
	''' </summary>
	Private Sub SetButtonVisibilities()

		If mblnReadOnly Then
			pnlValidLinkTypesButtons.Visible = False
		End If
		cmdAddValidTypeCriteria.Enabled = True
		cmdUpdateValidTypeCriteria.Enabled = False
		cmdDeleteValidTypeCriteria.Enabled = False

		If lvwValidLinkTypes.SelectedItems.Count = 1 Then
			cmdUpdateValidTypeCriteria.Enabled = True
			cmdDeleteValidTypeCriteria.Enabled = True
		End If

	End Sub

	Private Sub lvwValidLinkTypes_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvwValidLinkTypes.SelectedIndexChanged
		SetButtonVisibilities()
	End Sub

	Private Sub cmdAddValidTypeCriteria_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAddValidTypeCriteria.Click

		Dim zVTC As ValidTypeCriteria

		If Form_Admin_ValidTypeCriteria.DisplayModal(Form_Admin_ValidTypeCriteria.Mode.eAdd, Nothing, zVTC) <> DialogResult.OK Then Exit Sub

		mzValidLinkTypesWorking.Add(zVTC)
		PopulateValidLinkTypesListview()

	End Sub

	Private Sub cmdUpdateValidTypeCriteria_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdUpdateValidTypeCriteria.Click

		Dim zVTC As ValidTypeCriteria
		Dim zVTCOriginal As ValidTypeCriteria

		' With no selection and exactly one row, that row is selected automatically. For example,
		' a single unselected row is edited directly, while two unselected rows produce the
		' message.
		If lvwValidLinkTypes.SelectedItems.Count = 0 Then
			If lvwValidLinkTypes.Items.Count = 1 Then
				lvwValidLinkTypes.Items.Item(0).Selected = True
			Else
				MsgBox("No Valid Type Criteria selected")
				Exit Sub
			End If
		End If

		zVTCOriginal = lvwValidLinkTypes.SelectedItems(0).Tag

		If Form_Admin_ValidTypeCriteria.DisplayModal(Form_Admin_ValidTypeCriteria.Mode.eUpdate, zVTCOriginal, zVTC) <> DialogResult.OK Then Exit Sub

		' Removing the old criteria and adding the edited one moves it to the end of the
		' collection, so its row moves to the bottom after the rebuild.
		mzValidLinkTypesWorking.Remove(zVTCOriginal)
		mzValidLinkTypesWorking.Add(zVTC)
		PopulateValidLinkTypesListview()

	End Sub

	Private Sub cmdDeleteValidTypeCriteria_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDeleteValidTypeCriteria.Click

		Dim zVTCOriginal As ValidTypeCriteria
		Dim rstrMessage As String

		If lvwValidLinkTypes.SelectedItems.Count = 0 Then
			If lvwValidLinkTypes.Items.Count = 1 Then
				lvwValidLinkTypes.Items.Item(0).Selected = True
			Else
				MsgBox("No Valid Type Criteria selected")
				Exit Sub
			End If
		End If

		zVTCOriginal = lvwValidLinkTypes.SelectedItems(0).Tag

		rstrMessage = "Are you sure you want to delete the Valid Type Criteria?"

		' The criteria is removed from the working collection only if the user answers Yes.
		If MsgBox(rstrMessage, vbYesNo, "Delete Confirmation") = MsgBoxResult.Yes Then mzValidLinkTypesWorking.Remove(zVTCOriginal)

		' The list is rebuilt whether or not anything was removed.
		PopulateValidLinkTypesListview()

	End Sub

	''' <summary>
	''' Empty body: the IUpdateHandler contract is met, but update notifications have no effect on
	''' this control.
	''' </summary>
	Public Sub UpdateHandler(ByVal reAction As Common.ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As Common.CimeraObject) Implements IUpdateHandler.UpdateHandler

	End Sub

End Class
