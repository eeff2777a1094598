' Hosts the CI explorer: a bucket/type tree and a panel, pnlCIArea, holding one content control at
' a time, tracked in mzCIControl. Selecting a type shows an item list, or a query-within-type
' control when the type can't be listed. lblRetrieving covers the panel while loading, and
' lblNothingSelected stands in when nothing is selected. Update notifications go to the tree first
' and then to the current content, unless the selected bucket or type was deleted or the bucket no
' longer allows the type, in which case the placeholder returns.
Imports ZalvaRen.GUIUtilities
Imports ZalvaRen.NetworkDiagram
Imports ZalvaRen.Cimera.Common


Public Class UserControl_CiExplorer
	Implements IUpdateHandler

	''' <summary>
	''' Holds lblNothingSelected, a list control, a query control, or Nothing; the label is reused,
	''' so it must never be disposed.
	''' </summary>
	Private mzCIControl As System.Windows.Forms.Control					'current content of the panel.....
	''' <summary>
	''' IDs of the current selection, matched against update notifications and reset to empty by
	''' ShowNothingSelected.
	''' </summary>
	Private mstrLastSelectedBucket As String
	Private mstrLastSelectedType As String

    Public Sub Initialize()
		BucketTypeTree1.ContextMenuStrip = BucketTypeContextMenu
		BucketTypeTree1.Initialize()

		' lblRetrieving stays out of the panel and is added only while a list loads.
		pnlCIArea.Controls.Remove(lblRetrieving)
		lblRetrieving.Dock = System.Windows.Forms.DockStyle.Fill

        ShowNothingSelected()

    End Sub

	Private Sub CITypeSelected(ByRef rzSelectedBucket As Bucket, ByRef rzSelectedCIType As ItemType) Handles BucketTypeTree1.CITypeSelected

		mstrLastSelectedBucket = rzSelectedBucket.ObjectID
		mstrLastSelectedType = rzSelectedCIType.ObjectID

		' The placeholder is only removed, not disposed, so ShowNothingSelected can show it again.
		If mzCIControl Is lblNothingSelected Then
			pnlCIArea.Controls.Remove(mzCIControl)
			mzCIControl = Nothing
		End If

		If rzSelectedCIType.IsListAllowed Then

			Try
				SetCursorBusy()
				pnlCIArea.Controls.Add(lblRetrieving)
				lblRetrieving.BringToFront()
				' Repaints now so the busy label appears before the blocking load.
				Refresh()

				Dim items As UserControl_CIsAndVersions
                ' An existing list control is reused and its filter cleared; any other content is
                ' disposed and replaced.
                If TypeOf mzCIControl Is UserControl_CIsAndVersions Then
					items = CType(mzCIControl, UserControl_CIsAndVersions)
				Else
					If Not mzCIControl Is Nothing Then
						pnlCIArea.Controls.Remove(mzCIControl)
                        mzCIControl.Dispose()
                        mzCIControl = Nothing
                    End If
					items = New UserControl_CIsAndVersions()
					items.Dock = DockStyle.Fill
					mzCIControl = items
				End If
				items.ClearFilter()

                items.Initialise(UserControl_CIsAndVersions.DisplayMode.CIsAndVersions, UserControl_CIsAndVersions.ActionMode.Display, rzSelectedCIType.ObjectID, rzSelectedBucket.ObjectID, IsHideItemsInFinalState)

                pnlCIArea.Controls.Remove(lblRetrieving)
                pnlCIArea.Controls.Add(items)

                items.EnsurePanesEqualLayout()

            Finally
                ' Removed again so the label goes away and the cursor resets even if loading
                ' throws.
                pnlCIArea.Controls.Remove(lblRetrieving)
                SetCursorNotBusy()
            End Try

		Else					'we can't list all of these

			If Not mzCIControl Is Nothing Then
				pnlCIArea.Controls.Remove(mzCIControl)
                mzCIControl.Dispose()
                mzCIControl = Nothing
            End If
			' The query control is always created new, with AdvancedQueryClicked wired before it
			' is shown.
			Dim rzQueryControl As New UserControl_QueryWithinType()

			AddHandler rzQueryControl.AdvancedQueryClicked, AddressOf QueryControl_AdvancedQueryClicked

			rzQueryControl.Dock = DockStyle.Fill
			pnlCIArea.Controls.Add(rzQueryControl)

			mzCIControl = rzQueryControl

            rzQueryControl.Initialise(UserControl_CIsAndVersions.DisplayMode.QueryResults, rzSelectedBucket.ObjectID, rzSelectedCIType.ObjectID, UserControl_CIsAndVersions.ActionMode.Display, True, Nothing, Nothing, IsHideItemsInFinalState)
        End If

	End Sub

	Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler

		BucketTypeTree1.UpdateHandler(reAction, rstrObjID, rzAffectedObject)

		If mzCIControl Is Nothing Then Return
		If mzCIControl Is lblNothingSelected Then Return

		If reAction = ObjectAction.Delete Then
			If rstrObjID = mstrLastSelectedType OrElse rstrObjID = mstrLastSelectedBucket Then
				ShowNothingSelected()
				Exit Sub
			End If
		End If

		If reAction = ObjectAction.Update AndAlso rstrObjID = mstrLastSelectedBucket Then
			' If the updated selected bucket no longer lists the selected type among its valid
			' types, the view is cleared.
			If Not CType(rzAffectedObject, Bucket).ValidItemTypes.Contains(mstrLastSelectedType) Then
				ShowNothingSelected()
				Exit Sub
			End If
		End If

		' Content controls are expected to implement IUpdateHandler so they can refresh
		' themselves.
		CType(mzCIControl, IUpdateHandler).UpdateHandler(reAction, rstrObjID, rzAffectedObject)

	End Sub

	Private Sub ShowNothingSelected()

		' Keeps the label from being added twice or disposed as the previous content.
		If mzCIControl Is lblNothingSelected Then Exit Sub

		pnlCIArea.Controls.Add(lblNothingSelected)
		lblNothingSelected.Dock = DockStyle.Fill

		If Not mzCIControl Is Nothing Then mzCIControl.Dispose()

        mzCIControl = lblNothingSelected

        mstrLastSelectedBucket = ""
        mstrLastSelectedType = ""

    End Sub

	Public Sub ReLayout()

		' Only list-bearing content needs its panes resized; the placeholder is ignored.
		Select Case True

			Case TypeOf mzCIControl Is UserControl_CIsAndVersions
				CType(mzCIControl, UserControl_CIsAndVersions).ResizePanes()

			Case TypeOf mzCIControl Is UserControl_QueryWithinType
				CType(mzCIControl, UserControl_QueryWithinType).CIsAndVersionsList.ResizePanes()

		End Select

	End Sub

	Private Sub QueryControl_AdvancedQueryClicked(ByVal rstrTypeObjID As String, ByVal rstrBucketObjID As String, ByVal rzExistingQuery As QueryBlock)
		' Opens advanced query for non-versionable and stem objects together, starting from the
		' query already built.
		Dim rzForm As Form_Query = Form_Query.Display(rstrTypeObjID, rstrBucketObjID, CIObject.CIObjectType.NonVersionable Or CIObject.CIObjectType.Stem, rzExistingQuery)
        rzForm.Location = Me.Location
	End Sub


End Class
