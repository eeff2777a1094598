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

    Private mzBucket As Bucket
    Private meMode As Mode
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

        Select Case reMode
            Case Mode.eAdd, Mode.eClone
                frmScreen.txtName.Focus()
            Case Mode.eDisplay
                frmScreen.cmdCancel.Focus()
            Case Mode.eUpdate
                frmScreen.txtName.Focus()
        End Select

        Return frmScreen
    End Function

    ''' <summary>
    ''' rzBucket may be Nothing only in eAdd mode.
    ''' </summary>
    Public Sub Initialise(ByVal rzBucket As Bucket, ByVal reMode As Mode)
        LoadLocationAndSize()

        meMode = reMode
        mzBucket = rzBucket

        txtObjID.MaxLength = CimeraObject.MaxObjectIdLength
        txtName.MaxLength = CacheObject.MaxNameLength
        txtDescription.MaxLength = CacheObject.MaxDescriptionLength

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

        Select Case meMode
            Case Mode.eAdd
                Me.Text = "Create New Bucket"
            Case Mode.eClone
                Me.Text = "Clone Bucket " & rzBucket.ToString
            Case Mode.eDisplay
                Me.Text = "Display Bucket " & rzBucket.ToString
            Case Mode.eUpdate
                Me.Text = "Update Bucket " & rzBucket.ToString
        End Select

        If meMode = Mode.eDisplay Then
            cmdOK.Visible = False
            cmdCancel.Text = "&Close"
            txtName.ReadOnly = True
            txtDescription.ReadOnly = True
            cmdItemTypes.Visible = False
            cmdUpdateMode.Visible = gzSession.User.IsAdministrator AndAlso
                                    (Not CimeraObject.IsCimeraSystemObjectId(mzBucket.ObjectID) OrElse gzSession.User.IsSystemUser)
            cmdXML.Visible = gzSession.User.IsAdministrator
        Else
            cmdOK.Visible = True
            cmdOK.Text = If(meMode = Mode.eUpdate, "&Update", "Cre&ate")
            cmdCancel.Text = "&Cancel"
            cmdUpdateMode.Visible = False
        End If

        ' Only an administrator adding or cloning a bucket may choose its ID.
        txtObjID.ReadOnly = Not ((meMode = Mode.eAdd OrElse meMode = Mode.eClone) AndAlso gzSession.User.IsAdministrator)

        mzBucketPostInitialise = GetBucketFromScreen()

        gzUpdateHandlers.Add(Me)
    End Sub

    Private Sub ShowValidItemTypes()
        lstItemTypes.Items.Clear()
        For Each lstrTypeID As String In mzValidItemTypes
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
        Try
            Me.Close()
        Catch zE As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(zE))
        End Try
    End Sub

    Private Sub Form_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        Try
            If meMode = Mode.eDisplay OrElse mblnUpdateOrCreateSuccessful Then
                DialogResult = DialogResult.OK
                Return
            End If

            If mzBucketPostInitialise.IsChanged(GetBucketFromScreen()) Then
                Me.Activate()
                Select Case MsgBox("Do you want to save the changes before closing?", MsgBoxStyle.YesNoCancel, "Unsaved changes")
                    Case MsgBoxResult.Yes
                        If SaveChanges() > 4 Then
                            e.Cancel = True
                            Return
                        End If
                        DialogResult = DialogResult.OK
                    Case MsgBoxResult.No
                        DialogResult = DialogResult.Cancel
                    Case MsgBoxResult.Cancel
                        e.Cancel = True
                End Select
            End If
        Catch zE As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(zE))
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        Try
            If SaveChanges() <= 4 Then
                Me.Close()
                Me.Dispose()
            End If
        Catch zE As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(zE))
        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 when saved (results 1 to 4 are shown first), or the result itself above 4.
    ''' </summary>
    Private Function SaveChanges() As Integer
        If meMode = Mode.eDisplay Then Return 0

        Dim lzBucket As Bucket = GetBucketFromScreen()

        ErrorProvider1.Clear()
        Dim lstrMsg As String = CacheObject.ValidateName(lzBucket.Name)
        If lstrMsg <> "" Then
            ErrorProvider1.SetError(txtName, lstrMsg)
            Return 8
        End If
        If meMode = Mode.eUpdate AndAlso Not mzBucket.IsChanged(lzBucket) Then
            MsgBox("No changes made!")
            Return 8
        End If

        Dim lzError As New ErrorInfo
        Dim lzCacheObject As CacheObject = lzBucket
        Dim lintRC As Integer
        If meMode = Mode.eUpdate Then
            lintRC = gzSession.UpdateCacheObject(lzCacheObject, Nothing, lzError)
        Else
            lintRC = gzSession.CreateCacheObject(lzCacheObject, Nothing, lzError)
        End If

        If lintRC > 0 Then Form_ErrorDisplay.Display(lzError)
        If lintRC > 4 Then Return lintRC

        gzMainForm.DisplayNotification("Process Modeller", "Bucket '" & lzCacheObject.Name & If(meMode = Mode.eUpdate, "' updated", "' created"),
                                       lzCacheObject.ObjectID)
        mblnUpdateOrCreateSuccessful = True
        Return 0
    End Function

    Private Function GetBucketFromScreen() As Bucket
        Select Case meMode
            Case Mode.eDisplay, Mode.eUpdate
                Return New Bucket(mzBucket.ObjectID, txtName.Text.Trim(" "c), txtDescription.Text.Trim(" "c),
                                  mzValidItemTypes.Clone, mzBucket.CacheUpdateLevel)
            Case Else
                Return New Bucket(GetBucketID(), txtName.Text.Trim(" "c), txtDescription.Text.Trim(" "c), mzValidItemTypes.Clone, 0)
        End Select
    End Function

    ''' <summary>
    ''' " sales " becomes "BKT:SALES"; blank stays blank and the server gives the ID.
    ''' </summary>
    Private Function GetBucketID() As String
        Dim lstrObjID As String = txtObjID.Text.Trim(" "c).ToUpper
        If lstrObjID = "" OrElse lstrObjID.StartsWith("BKT:") Then Return lstrObjID
        Return "BKT:" & lstrObjID
    End Function

    Private Sub cmdUpdateMode_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdUpdateMode.Click
        Try
            Form_Admin_Bucket.Display(mzBucket, Mode.eUpdate)
            Me.Close()
        Catch zE As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(zE))
        End Try
    End Sub

    Private Sub cmdXML_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdXML.Click
        Try
            FileOperations.String_To_Tempfile(GetBucketFromScreen.GetXMLFormattedString,
                                              "Cimera\Admin", "Bucket", "txt", True)
        Catch zE As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(zE))
        End Try
    End Sub

End Class
