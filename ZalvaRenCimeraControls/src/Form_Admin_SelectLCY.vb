' A modal picker that lists lifecycles from the session cache, lets the user choose one or more,
' and returns the chosen ones to the caller. DisplayModal builds the form, has Initialise fill and
' preselect the list, and shows it. On OK it reads the selection, and it disposes the form whether
' or not an exception occurs. The form registers itself as an update handler, so cache changes
' flow into the list view, and a newly created lifecycle is selected with focus moved to OK. The
' OK button is enabled only while at least one item is selected.
Imports ZalvaRen.Cimera.Common

Public Class Form_Admin_SelectLCY
	Inherits CimeraForm
	Implements IUpdateHandler

	Private WithEvents mlvwLifecycles As New ListView_Admin_LifeCycles

	''' <summary>
	''' rzSelectedLifecycles is assigned only when the result is OK, so after a cancel it keeps
	''' whatever the caller passed in. The selection is read before the Finally block disposes the
	''' form.
	''' </summary>
	Public Shared Function DisplayModal(ByVal rzLifecycleIDsToInclude As KeyList,
                                      ByVal rzLifecycleIDsToExclude As KeyList, ByVal rzLifecycleIDsToSelect As KeyList, ByVal rblnMultiSelect As Boolean,
                                      ByVal rstrTitleBarText As String, ByVal rstrHeaderText As String, ByRef rzSelectedLifecycles As LifeCycleCollection) As System.Windows.Forms.DialogResult

		Dim lfrmMe As Form_Admin_SelectLCY

		lfrmMe = New Form_Admin_SelectLCY
		Try

			lfrmMe.Initialise(rzLifecycleIDsToInclude, rzLifecycleIDsToExclude, rzLifecycleIDsToSelect, rblnMultiSelect, rstrTitleBarText, rstrHeaderText)
			DisplayModal = lfrmMe.ShowDialog

			If DisplayModal = System.Windows.Forms.DialogResult.OK Then
				rzSelectedLifecycles = lfrmMe.GetAllSelectedLifecycles()
			End If
		Finally
			lfrmMe.Dispose()
		End Try
	End Function

	Private Sub Initialise(ByVal rzLifecycleIDsToInclude As KeyList, ByVal rzLifecycleIDsToExclude As KeyList,
                         ByVal rzLifecycleIDsToSelect As KeyList, ByVal rblnMultiSelect As Boolean,
                         ByVal rstrTitleBarText As String, ByVal rstrHeaderText As String)

		Dim lenuContextMenu As ContextMenu_Listview_LifeCycles

		Me.LoadLocationAndSize()
		Dim lvarList As New KeyList
		Dim lzExcludeList As New KeyList

		' A Nothing include list means every cached lifecycle is offered.
		If rzLifecycleIDsToInclude Is Nothing Then
			lvarList = gzSession.Cache.LifeCycles.KeyList
		Else
			lvarList = rzLifecycleIDsToInclude
		End If

		' A Nothing exclude list leaves the empty KeyList in place, so nothing is excluded.
		If Not rzLifecycleIDsToExclude Is Nothing Then
			lzExcludeList = rzLifecycleIDsToExclude
		End If

		CimeraListControl1.Initialise(mlvwLifecycles, True)

		mlvwLifecycles.MultiSelect = rblnMultiSelect

		Me.Text = rstrTitleBarText
		' In VB a Nothing string compares equal to "", so a missing header also collapses the
		' label to zero height.
		If rstrHeaderText = "" Then
			lblHeaderText.Height = 0
		Else
			lblHeaderText.Text = rstrHeaderText
		End If

		Dim lzLifecycles As New LifeCycleCollection

		For Each lstrID As String In lvarList
			Dim lzLifecycle As LifeCycle

			lzLifecycle = gzSession.Cache.LifeCycles(lstrID)

			If Not lzExcludeList.Contains(lzLifecycle.ObjectID) Then
				lzLifecycles.AddReplace(lzLifecycle)
			End If
		Next

		mlvwLifecycles.Load(lzLifecycles)

		mlvwLifecycles.SelectLifeCycles(gzSession.Cache.LifeCycles.GetLifeCyclesFromLifeCycleIDs(rzLifecycleIDsToSelect))

		lenuContextMenu = New ContextMenu_Listview_LifeCycles

		lenuContextMenu.DefaultItem = -1
		' There is no need to defer the building of the lifecycles context menu,
		' so the deferred context menu build is not called here.

		'Force focus to the listview.
		mlvwLifecycles.Select()
		' Called after preselection so that OK starts enabled when some IDs were preselected.
		SetOkButtonStatus()

		gzUpdateHandlers.Add(Me)

	End Sub

	Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
		' The list view is updated first, so a newly created lifecycle is already present when it
		' is selected below.
		mlvwLifecycles.UpdateHandler(reAction, rstrObjID, rzAffectedObject)

		If CacheBase.IsLifeCycle(rstrObjID) Then
			If reAction = ObjectAction.Create Then
				mlvwLifecycles.SelectLifeCycles(gzSession.Cache.LifeCycles.GetLifeCyclesFromLifeCycleIDs(New KeyList(rstrObjID)))
				cmdOK.Focus()
			End If
		End If

	End Sub


	Public Function GetAllSelectedLifecycles() As LifeCycleCollection
		GetAllSelectedLifecycles = mlvwLifecycles.GetSelectedLifeCycles()
	End Function

	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		Try
			Me.Close()
		Catch lex As Exception
			Form_ErrorDisplay.Display(CimeraError.CIM001(lex))
		End Try
	End Sub

	Private Sub Item_DoubleClicked() Handles mlvwLifecycles.DoubleClickLifeCycle
		' Setting DialogResult on a modal form closes it, so a double-click acts like pressing OK.
		Me.DialogResult = DialogResult.OK
	End Sub

	Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
		Try
			Me.DialogResult = DialogResult.OK
		Catch lex As Exception
			Form_ErrorDisplay.Display(CimeraError.CIM001(lex))
		End Try
	End Sub

	Private Sub cmdCreateLifecycle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreateLifeCycle.Click
		Try
			Form_LifecycleEditor.Display(CType(Nothing, LifeCycle), DisplayMode.Create)
		Catch lex As Exception
			Form_ErrorDisplay.Display(CimeraError.CIM001(lex))
		End Try
	End Sub

	''' <summary>
	''' Both selection events run the same check, keeping the OK button in step with the current
	''' selection.
	''' </summary>
	Private Sub mlvwLifecycles_NoLinkSelected() Handles mlvwLifecycles.NoLifeCycleSelected, mlvwLifecycles.OneLifeCycleSelected
		SetOkButtonStatus()
	End Sub

	Private Sub SetOkButtonStatus()
		cmdOK.Enabled = (mlvwLifecycles.SelectedItems.Count > 0)
	End Sub
End Class
