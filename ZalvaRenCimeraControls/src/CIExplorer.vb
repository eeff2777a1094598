' Shows a bucket/type tree beside a panel (pnlCIArea) that holds one child control at a time: a
' "nothing selected" label, a CIs-and-versions list for types that allow listing, or a query
' control for types that do not. Choosing a type in the tree runs CITypeSelected, which reuses or
' replaces the child kept in mzCIControl and records the chosen bucket and type IDs. UpdateHandler
' passes object changes to the tree and then to the current child. It falls back to the
' placeholder when the recorded bucket or type is deleted, or when the bucket stops allowing the
' type. Initialize prepares the tree and shows the placeholder first.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls.UserControl_CIsAndVersions

Imports System.Windows.Forms.Application

Imports ZalvaRen.Cimera.Controls.BucketTypeTree
Imports ZalvaRen.Cimera.Common.CacheObject

Public Class CIExplorer
    Inherits UserControl
    Implements IUpdateHandler

    ''' <summary>
    ''' The child currently hosted in pnlCIArea: lblNothingSelected when no type is chosen, and
    ''' Nothing only briefly while children are swapped.
    ''' </summary>
    Private mzCIControl As Control

    ''' <summary>
    ''' Bucket and type IDs of the current selection, which UpdateHandler compares against.
    ''' ShowNothingSelected resets both to empty strings.
    ''' </summary>
    Private mstrLastSelectedBucket As String
    Private mstrLastSelectedType As String

    Public Sub Initialize()
        'Sets the BucketTypeTree's context menu.
        BucketTypeTree1.ContextMenu = Me.BucketTypeContextMenu
        BucketTypeTree1.Initialize()

        ' lblRetrieving stays out of the panel except while a list loads, and filling the panel
        ' lets it cover the area during that time.
        pnlCIArea.Controls.Remove(lblRetrieving)
        lblRetrieving.Dock = DockStyle.Fill
        Me.ShowNothingSelected()

    End Sub

    Private Sub CITypeSelected(ByRef rzSelectedBucket As Bucket, ByRef rzSelectedCIType As ItemType) Handles BucketTypeTree1.CITypeSelected
        mstrLastSelectedBucket = rzSelectedBucket.ObjectID
        mstrLastSelectedType = rzSelectedCIType.ObjectID


        'Display the control.
        If mzCIControl Is lblNothingSelected Then
            pnlCIArea.Controls.Remove(mzCIControl)
            mzCIControl = Nothing
        End If

        If rzSelectedCIType.IsListAllowed Then

            Try
                Cursor.Current = Cursors.WaitCursor


                pnlCIArea.Controls.Add(lblRetrieving)
                lblRetrieving.BringToFront()

                ' DoEvents lets the retrieving label and the wait cursor paint before the possibly
                ' slow list initialisation runs.
                Windows.Forms.Application.DoEvents()

                Dim zList As UserControl_CIsAndVersions
                ' An existing list is reused when moving between listable types, so ClearFilter
                ' below drops the filter left over from the previous type.
                If TypeOf mzCIControl Is UserControl_CIsAndVersions Then
                    zList = mzCIControl
                Else
                    If Not mzCIControl Is Nothing Then
                        pnlCIArea.Controls.Remove(mzCIControl)
                        mzCIControl.Dispose()
                        mzCIControl = Nothing
                    End If

                    zList = New UserControl_CIsAndVersions
                    zList.Dock = DockStyle.Fill
                    mzCIControl = zList
                End If


                zList.ClearFilter()

                zList.Initialise(UserControl_CIsAndVersions.DisplayMode.CIsAndVersions, ActionMode.Display, rzSelectedCIType.ObjectID, rzSelectedBucket.ObjectID, CimeraGlobal.IsHideItemsInFinalState)

                ' The label is removed before the list is shown, and the Finally block removes it
                ' again so it never stays up when Initialise throws.
                pnlCIArea.Controls.Remove(lblRetrieving)
                pnlCIArea.Controls.Add(zList)

            Finally
                pnlCIArea.Controls.Remove(lblRetrieving)
                Cursor.Current = Cursors.Default
            End Try

        Else
            If Not mzCIControl Is Nothing Then
                pnlCIArea.Controls.Remove(mzCIControl)
                mzCIControl.Dispose()
                mzCIControl = Nothing
            End If


            ' A query control is always created fresh, after whatever child was shown has been
            ' disposed.
            Dim zQuery As New UserControl_QueryWithinType
            AddHandler zQuery.AdvancedQueryClicked, AddressOf QueryControl_AdvancedQueryClicked
            zQuery.Dock = DockStyle.Fill
            pnlCIArea.Controls.Add(zQuery)
            mzCIControl = zQuery
            zQuery.Initialise(UserControl_CIsAndVersions.DisplayMode.CISearch, rzSelectedBucket.ObjectID, rzSelectedCIType.ObjectID, ActionMode.OpenOnly, True, Nothing, Nothing, CimeraGlobal.IsHideItemsInFinalState)

        End If


    End Sub

    Public Sub UpdateHandler(ByVal reAction As ZalvaRen.Cimera.Common.ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        BucketTypeTree1.UpdateHandler(reAction, rstrObjID, rzAffectedObject)

        If Not mzCIControl Is Nothing Then

            ' The placeholder label does not implement IUpdateHandler, so the method must stop
            ' here before the cast further down.
            If mzCIControl Is lblNothingSelected Then
                Exit Sub
            End If

            If reAction = ObjectAction.Delete Then
                If rstrObjID = mstrLastSelectedType OrElse rstrObjID = mstrLastSelectedBucket Then
                    Me.ShowNothingSelected()
                    Exit Sub
                End If
            End If

            ' For example, if bucket B is updated and B's ValidItemTypes no longer contains the
            ' selected type T, the panel returns to the placeholder. The affected object is cast
            ' to Bucket whenever its ID matches the selected bucket.
            If reAction = ObjectAction.Update AndAlso rstrObjID = mstrLastSelectedBucket AndAlso Not CType(rzAffectedObject, Bucket).ValidItemTypes.Contains(mstrLastSelectedType) Then
                Me.ShowNothingSelected()
                Exit Sub
            End If

            ' Every non-placeholder child is cast to IUpdateHandler, so any new kind of child must
            ' implement it.
            CType(mzCIControl, IUpdateHandler).UpdateHandler(reAction, rstrObjID, rzAffectedObject)

        End If

    End Sub

    Private Sub ShowNothingSelected()
        If mzCIControl Is lblNothingSelected Then
            Exit Sub
        End If

        ' The placeholder is added before the old child is disposed, and disposing a control also
        ' removes it from its parent panel.
        pnlCIArea.Controls.Add(lblNothingSelected)
        lblNothingSelected.Dock = DockStyle.Fill

        If Not mzCIControl Is Nothing Then
            mzCIControl.Dispose()
        End If

        mzCIControl = lblNothingSelected
        mstrLastSelectedBucket = ""
        mstrLastSelectedType = ""

    End Sub

    Public Sub ReLayout()
        ' Only the list control and the query control's inner list have panes to resize, so the
        ' placeholder falls through with no action.
        Select Case True

            Case TypeOf mzCIControl Is UserControl_CIsAndVersions
                CType(mzCIControl, UserControl_CIsAndVersions).ResizePanes()

            Case TypeOf mzCIControl Is UserControl_QueryWithinType
                CType(mzCIControl, UserControl_QueryWithinType).CIsAndVersionsList.ResizePanes()

        End Select
    End Sub


    ''' <summary>
    ''' Attached only to query controls created in CITypeSelected. The form is placed at this
    ''' control's Location, which is relative to its own container.
    ''' </summary>
    Private Sub QueryControl_AdvancedQueryClicked(ByVal rstrTypeObjID As String, ByVal rstrBucketObjID As String, ByVal rzExistingQuery As QueryBlock)
        'This will have been raised for a NON-privileged type (Privileged types have a standard advanced query button which opens the
        'associated privilege Query form.. 
        'This will display the standard form to the user. This non-privileged query will also respect the QueryForms.xml file, but
        'obviously doesn't set privileges.

        Form_Query.Display(rstrTypeObjID, rstrBucketObjID, CIObject.CIObjectType.NonVersionable, rzExistingQuery).Location = Me.Location
    End Sub
End Class
