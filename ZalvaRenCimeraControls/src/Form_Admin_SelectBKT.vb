' Shows a modal dialog where the user picks one or more buckets from the session cache. The caller
' can leave some buckets out and preselect others. DisplayModal builds the form and calls
' Initialise, which filters the cached buckets into the list view and registers the form for
' update notifications. DisplayModal then shows the form and, on OK, reads the selection before
' the form is disposed. Buckets created from the dialog come back through UpdateHandler, which
' selects them. The OK button follows the current selection.
Imports ZalvaRen.Cimera.Common

Public Class Form_Admin_SelectBKT
    Inherits CimeraForm
    Implements IUpdateHandler

#Region "Private Data"
    ''' <summary>
    ''' List view whose selection and double-click events drive the OK button and the dialog result.
    ''' </summary>
    Private WithEvents mlvwBuckets As New ListView_Admin_Buckets
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Public Shared Functions"

    ''' <summary>
    ''' rzSelectedBuckets is assigned only when the result is OK; otherwise it keeps whatever the
    ''' caller passed in.
    ''' </summary>
    Public Overloads Shared Function DisplayModal( _
            ByVal rzBucketIDsToExclude As KeyList, _
            ByVal rzBucketIDsToSelect As KeyList, _
            ByVal rblnMultiSelect As Boolean, _
            ByVal rstrTitleBarText As String, _
            ByVal rstrHeaderText As String, _
            ByRef rzSelectedBuckets As BucketCollection) _
            As DialogResult
        Using lzForm As New Form_Admin_SelectBKT

            lzForm.Initialise(rzBucketIDsToExclude, rzBucketIDsToSelect, rblnMultiSelect, rstrTitleBarText, rstrHeaderText)

            Dim lrDialogResult As DialogResult = lzForm.ShowDialog

            If lrDialogResult = DialogResult.OK Then
                ' The selection is read here, inside the Using block, because the form is disposed
                ' when the block ends.
                rzSelectedBuckets = lzForm.GetAllSelectedBuckets()
            End If

            Return lrDialogResult
        End Using
    End Function

#End Region

    Private Sub Initialise( _
            ByVal rzBucketIDsToExclude As KeyList, _
            ByVal rzBucketIDsToSelect As KeyList, _
            ByVal rblnMultiSelect As Boolean, _
            ByVal rstrTitleBarText As String, _
            ByVal rstrHeaderText As String)

        LoadLocationAndSize()

        ' A Nothing list is treated as empty, so no bucket is excluded or preselected.
        If rzBucketIDsToExclude Is Nothing Then rzBucketIDsToExclude = New KeyList()
        If rzBucketIDsToSelect Is Nothing Then rzBucketIDsToSelect = New KeyList()

        CimeraListControl1.Initialise(mlvwBuckets, True)
        mlvwBuckets.MultiSelect = rblnMultiSelect
        Me.Text = rstrTitleBarText

        ' An empty header collapses the label to zero height instead of leaving a blank strip.
        If rstrHeaderText = "" Then
            lblHeaderText.Height = 0
        Else
            lblHeaderText.Text = rstrHeaderText
        End If

        ' Put all not excluded buckets into a new collection
        Dim lzBuckets As BucketCollection = New BucketCollection

        For Each lzBucket As Bucket In gzSession.Cache.Buckets

            ' Only buckets whose ObjectID is absent from the exclusion list are added to the
            ' collection loaded into the view.
            If rzBucketIDsToExclude.Contains(lzBucket.ObjectID) = False Then
                lzBuckets.AddReplace(lzBucket)
            End If

        Next

        ' Load the filtered collection into the lvwBuckets

        mlvwBuckets.Load(lzBuckets)
        ' The preselected IDs are resolved against the full cache, not against the filtered
        ' collection.
        mlvwBuckets.SelectBuckets(gzSession.Cache.Buckets.GetBucketsFromBucketIDs(rzBucketIDsToSelect))
        Dim lcmView As New ContextMenu_Listview_Buckets
        lcmView.DefaultItem = -1

        mlvwBuckets.Select()
        ' This runs after preselection, so OK starts enabled when any bucket is preselected.
        SetOkButtonStatus()

        ' Registering lets cache changes reach UpdateHandler, including a bucket added through
        ' cmdCreateBucket.
        gzUpdateHandlers.Add(Me)
    End Sub

    ''' <summary>
    ''' Every change is passed to the list view first, so it can add the new item. For a newly
    ''' created bucket the form then selects that bucket and moves focus to OK, so the user can
    ''' confirm it straight away.
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        mlvwBuckets.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        If CacheBase.IsBucket(rstrObjID) = True Then
            If reAction = ObjectAction.Create Then
                mlvwBuckets.SelectBuckets(gzSession.Cache.Buckets.GetBucketsFromBucketIDs(New KeyList(rstrObjID)))
                cmdOK.Focus()
            End If
        End If
    End Sub

    Public Function GetAllSelectedBuckets() As BucketCollection
        Return mlvwBuckets.GetSelectedBuckets()
    End Function

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.Close()
        Catch lexception As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lexception))
        End Try
    End Sub


    ''' <summary>
    ''' A double-click acts like OK; setting DialogResult ends the modal ShowDialog call.
    ''' </summary>
    Private Sub Item_DoubleClicked() Handles mlvwBuckets.DoubleClickBucket
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            Me.DialogResult = DialogResult.OK
        Catch lexception As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lexception))
        End Try
    End Sub

    Private Sub cmdCreateBucket_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreateBucket.Click
        Try

            Form_Admin_Bucket.DisplayAdd()

        Catch lexception As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lexception))
        End Try

    End Sub

    Private Sub mlvwBuckets_SelectionChanged() Handles mlvwBuckets.NoBucketSelected, mlvwBuckets.OneBucketSelected
        SetOkButtonStatus()
    End Sub

    Private Sub SetOkButtonStatus()
        ' OK is enabled only while at least one item is selected.
        cmdOK.Enabled = (mlvwBuckets.SelectedItems.Count > 0)
    End Sub


End Class
