Imports System.ComponentModel
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Utilities

''' <summary>
''' Bucket maintenance form: the bucket's ID, name, description and the item types that may be
''' created in it.
''' </summary>
Public Class Form_Admin_Bucket
    Inherits CimeraForm
    Implements IUpdateHandler

    ''' <summary>
    ''' The bucket being shown, which is Nothing only in eAdd. Display and update modes read its ID
    ''' and cache update level back in GetBucketFromScreen.
    ''' </summary>
    Private mzBucket As Bucket
    Private meMode As Mode
    ''' <summary>
    ''' The working list of item type IDs. It starts as a clone of the bucket's list and is replaced
    ''' as a whole when item types are picked, so this form never edits the list held by the bucket
    ''' itself.
    ''' </summary>
    Private mzValidItemTypes As New KeyList
    ''' <summary>
    ''' Set only after a create or update returns 4 or less.
    ''' </summary>
    Private mblnUpdateOrCreateSuccessful As Boolean = False
    ''' <summary>
    ''' The screen as first filled, the baseline for unsaved edits on closing.
    ''' </summary>
    Private mzBucketPostInitialise As Bucket

    Public Enum Mode
        eDisplay = 0
        eAdd = 1
        eClone = 2
        eUpdate = 3
    End Enum

    Public Shared Function DisplayAdd() As Form_Admin_Bucket
        ' The CType picks the Bucket overload, since a bare Nothing would fit both the String and
        ' the Bucket overloads.
        Return Display(CType(Nothing, Bucket), Mode.eAdd)
    End Function

    Public Shared Function Display(ByVal rstrBucketObjID As String, ByVal reMode As Mode) As Form_Admin_Bucket
        ' An unknown ID shows the error and returns Nothing.
        If Not gzSession.Cache.Buckets.Exists(rstrBucketObjID) Then
            Form_ErrorDisplay.Display(CimeraGUIError.CIG044("Bucket", rstrBucketObjID))
            Return Nothing
        End If
        Return Display(gzSession.Cache.Buckets(rstrBucketObjID), reMode)
    End Function

    Public Shared Function Display(ByVal rzBucket As Bucket, ByVal reMode As Mode) As Form_Admin_Bucket
        Dim frmScreen As New Form_Admin_Bucket()

        frmScreen.Initialise(rzBucket, reMode)
        frmScreen.Show()
        ' Focus is set after Show, once the controls are visible. A display form focuses Cancel;
        ' every other mode focuses the name box.
        If reMode = Mode.eDisplay Then frmScreen.cmdCancel.Focus() Else frmScreen.txtName.Focus()
        Return frmScreen
    End Function

    ''' <summary>
    ''' rzBucket may be Nothing only in eAdd mode.
    ''' </summary>
    Public Sub Initialise(ByVal rzBucket As Bucket, ByVal reMode As Mode)
        LoadLocationAndSize()

        meMode = reMode
        mzBucket = rzBucket

        ShowAdminFormMode(Me, meMode, "Bucket", rzBucket, txtObjID, txtName, txtDescription, cmdOK, cmdCancel, cmdUpdateMode, cmdXML)

        If meMode = Mode.eAdd Then
            txtObjID.Text = ""
            txtName.Text = ""
            txtDescription.Text = ""
            mzValidItemTypes = New KeyList
        Else
            ' A clone starts without an ID.
            txtObjID.Text = If(meMode = Mode.eClone, "", rzBucket.ObjectID)
            txtName.Text = rzBucket.Name
            txtDescription.Text = rzBucket.Description
            mzValidItemTypes = rzBucket.ValidItemTypes.Clone
        End If
        ShowValidItemTypes()
        If meMode = Mode.eDisplay Then cmdItemTypes.Visible = False

        ' Taken after the fields and the item type list are filled, so closing without edits finds
        ' no change.
        mzBucketPostInitialise = GetBucketFromScreen()

        ' Registers the form so that UpdateHandler is told of object changes made elsewhere.
        gzUpdateHandlers.Add(Me)
    End Sub

    Private Sub ShowValidItemTypes()
        lstItemTypes.Items.Clear()
        For Each lstrTypeID As String In mzValidItemTypes
            ' A type ID no longer in the cache is still listed, but as the bare ID. For example, a
            ' known type shows as "Widget (TYP:A)", and the same ID shows as "TYP:A" when it is
            ' not cached.
            If gzSession.Cache.CITypes.Exists(lstrTypeID) Then
                lstItemTypes.Items.Add(gzSession.Cache.CITypes(lstrTypeID).Name & " (" & lstrTypeID & ")")
            Else
                lstItemTypes.Items.Add(lstrTypeID)
            End If
        Next
    End Sub

    Private Sub cmdItemTypes_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdItemTypes.Click
        Try
            Dim lzTypes As ItemTypeCollection = Nothing
            If Form_Admin_SelectTYPList.DisplayModal(mzValidItemTypes, ItemTypes.ItemTypeCategoryFlags.Creatable, False,
                                                     "Select Item Types", "Select the item types that may be created in the bucket", lzTypes) <> DialogResult.OK Then Exit Sub
            mzValidItemTypes = New KeyList
            For Each lzType As ItemType In lzTypes
                mzValidItemTypes.Add(lzType.ObjectID)
            Next
            ShowValidItemTypes()
        Catch zE As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(zE))
        End Try
    End Sub

    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        ' Type names shown in the list follow renames made elsewhere.
        If gzSession.Cache.CITypes.Exists(rstrObjID) AndAlso mzValidItemTypes.Contains(rstrObjID) Then ShowValidItemTypes()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        RunShowingError(AddressOf Me.Close)
    End Sub

    Private Sub Form_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        ' No prompt is given in display mode or after a successful save. Otherwise the lambda
        ' compares the screen with the baseline only when asked, and SaveChanges is offered as the
        ' way to save.
        AskSaveChangesOnClosing(Me, meMode = Mode.eDisplay OrElse mblnUpdateOrCreateSuccessful,
                                Function() mzBucketPostInitialise.IsChanged(GetBucketFromScreen()), AddressOf SaveChanges, e)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        SaveChangesAndClose(Me, AddressOf SaveChanges)
    End Sub

    ''' <summary>
    ''' Returns 0 when saved (results 1 to 4 are shown first), or the result itself above 4.
    ''' </summary>
    Private Function SaveChanges() As Integer
        If meMode = Mode.eDisplay Then Return 0

        Dim lzBucket As Bucket = GetBucketFromScreen()

        ' Returning 8, which is above 4, counts as not saved and leaves
        ' mblnUpdateOrCreateSuccessful False.
        If Not ValidateNameOnScreen(ErrorProvider1, txtName, lzBucket.Name) Then Return 8
        ' The no-change test in update mode compares with the bucket as loaded, not with the
        ' screen baseline.
        If meMode = Mode.eUpdate AndAlso Not mzBucket.IsChanged(lzBucket) Then
            MsgBox("No changes made!")
            Return 8
        End If

        ' The flag tells SaveCacheObject to update when True and to create otherwise, so add and
        ' clone both create a new bucket.
        Dim lintRC As Integer = SaveCacheObject(lzBucket, meMode = Mode.eUpdate, "Bucket")
        mblnUpdateOrCreateSuccessful = (lintRC = 0)
        Return lintRC
    End Function

    Private Function GetBucketFromScreen() As Bucket
        Select Case meMode
            ' These modes keep the original's ID and cache update level, so mzBucket must be set
            ' in them.
            Case Mode.eDisplay, Mode.eUpdate
                Return New Bucket(mzBucket.ObjectID, txtName.Text.Trim(" "c), txtDescription.Text.Trim(" "c),
                                  mzValidItemTypes.Clone, mzBucket.CacheUpdateLevel)
            Case Else
                ' Add and clone build the ID from the ID box with the "BKT:" prefix, and start at
                ' cache update level 0.
                Return New Bucket(AdminFormObjectID(txtObjID, "BKT:"), txtName.Text.Trim(" "c), txtDescription.Text.Trim(" "c), mzValidItemTypes.Clone, 0)
        End Select
    End Function

    Private Sub cmdUpdateMode_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdUpdateMode.Click
        Try
            ' The update form is opened before this one closes. Because this path starts from
            ' display mode, closing asks nothing.
            Form_Admin_Bucket.Display(mzBucket, Mode.eUpdate)
            Me.Close()
        Catch zE As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(zE))
        End Try
    End Sub

    Private Sub cmdXML_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdXML.Click
        ' The XML is of what is on screen, whether or not it has been saved.
        RunShowingError(Sub() FileOperations.String_To_Tempfile(GetBucketFromScreen.GetXMLFormattedString,
                                              "Cimera\Admin", "Bucket", "txt", True))
    End Sub

End Class
