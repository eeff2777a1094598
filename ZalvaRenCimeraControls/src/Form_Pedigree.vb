Imports ZalvaRen.NetworkDiagram
Imports ZalvaRen.Cimera.Common
Imports System.Drawing.Imaging

Public Partial Class Form_Pedigree
  Implements IUpdateHandler

  Private mzCIVs As LiveObjects
  Private mzVersionPedigreeContextMenu As VersionPedigreeContextMenu
  Private mstrCIStemID As String
  Private mstrSelectedVersionID As String


  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call
    Initialise()

  End Sub

  ''' <summary>
  ''' Chooses the overload by the ID's object type; any ID that is not a CI stem is treated as a
  ''' version ID.
  ''' </summary>
  Public Overloads Shared Function Display(ByVal rstrCIStemID_or_VersionID As String) As Form_Pedigree

    If rstrCIStemID_or_VersionID.GetCimeraObjectTypeFromObjectId = CimeraObjectType.CIStem Then
      Return Display(rstrCIStemID_or_VersionID, "")
    Else
      Return Display("", rstrCIStemID_or_VersionID)
    End If

  End Function

  Public Overloads Shared Function Display(ByVal rstrCIStemID As String, ByVal rstrSelectedVersionID As String) As Form_Pedigree

    Dim lzVersionPedigreeForm As New Form_Pedigree

    ' Only results above 4 abort, so a warning result of 4 (such as a pedigree with no versions)
    ' still shows the form.
    If lzVersionPedigreeForm.Initialise(rstrCIStemID, rstrSelectedVersionID) > 4 Then
      Return Nothing
    End If

    lzVersionPedigreeForm.Show()    'Show must be called before activate, otherwise the activate not only does not work (previously handled in form load), but causes problems as the form already appears visible before it is.
    lzVersionPedigreeForm.Activate()

    Return lzVersionPedigreeForm

  End Function

  Private Sub Initialise()

    mzVersionPedigreeContextMenu = New VersionPedigreeContextMenu

    AddHandler mzVersionPedigreeContextMenu.Opening, AddressOf VersionPedigreeContextMenuPopup

    Me.NetworkDiagram1.ContextMenuStrip = mzVersionPedigreeContextMenu

  End Sub

  Public Function Initialise(ByVal rstrCIStemID As String, ByVal rstrSelectedVersionID As String) As Integer

    LoadLocationAndSize()

    If rstrCIStemID = "" Then
      If rstrSelectedVersionID = "" Then
        ' With neither ID there is nothing to draw, so 12 is returned and Display treats it as a
        ' failure.
        Return 12
      End If

      'Get cistem from version
      Dim lzError As New ErrorInfo
      Dim lzCIVersion As CIObject = Nothing
      Dim lintReturn As Integer = gzSession.GetCI(rstrSelectedVersionID, lzCIVersion, lzError, ge_CIDetail.ID, False, True, Nothing)
      ' Results from 1 to 4 are shown to the user but loading carries on.
      If lintReturn > 0 Then
        Form_ErrorDisplay.Display(lzError)
        If lintReturn > 4 Then Return lintReturn
      End If

      ' The cast requires that the ID resolves to a CIVersion.
      mstrCIStemID = CType(lzCIVersion, CIVersion).CIStem

    Else
      mstrCIStemID = rstrCIStemID

    End If

    mstrSelectedVersionID = rstrSelectedVersionID
    If mstrSelectedVersionID <> "" Then
      gzSession.RecentItemsList.Add(mstrSelectedVersionID)
    Else
      gzSession.RecentItemsList.Add(mstrCIStemID)
    End If

    ' The selected version is scrolled into view only on this first draw.
    Dim lintReturn2 As Integer = Draw(True)
    If lintReturn2 > 4 Then
      Return lintReturn2
    End If

    ' This runs only after a successful draw, so a form that Display discards is never registered
    ' for updates.
    gzUpdateHandlers.Add(Me)

    Return 0

  End Function

  Public Function Draw(ByVal rblnScrollHighlitNodeIntoView As Boolean) As Integer

    Dim lzCondition As New QueryCondition("FLD:A$CIVCIID", QueryCondition.QueryOperator.Equals, mstrCIStemID)
    Dim lzCIVersionQuery As New CIQuery(CIObject.CIObjectType.Version, ge_CIDetail.ID, ge_CIDetail.WithLinks, ge_CIDetail.Standard, lzCondition, False, False, Nothing, False)
    Dim lzCIVersions As LiveObjects = Nothing
    Dim lzError As New ErrorInfo
    Dim lintReturn As Integer = gzSession.Query(lzCIVersionQuery, lzCIVersions, lzError)

    If lintReturn > 0 Then
      Form_ErrorDisplay.Display(lzError)
    End If

    If lintReturn > 4 Then
      Return lintReturn
    End If

    ' The query gives the versions only; the stem is read on its own.
    If Not lzCIVersions.Exists(mstrCIStemID) Then
      Dim lzStem As CIObject = Nothing
      lintReturn = gzSession.GetCI(mstrCIStemID, lzStem, lzError, ge_CIDetail.Standard)
      If lintReturn > 0 Then Form_ErrorDisplay.Display(lzError)
      If lintReturn > 4 Then Return lintReturn
      lzCIVersions.Add(lzStem)
    End If
    Dim lzCIStem As CIStem = lzCIVersions.GetCIStem(mstrCIStemID)
    lzCIVersions.Remove(mstrCIStemID)   'CI stem dealt with above.  Remove from list of CI versions, i.e. now contains only version children. This avoids a change to the NetworkDiagram structure. e.g. entries that can in theory have no predecessor.

    ' This is replaced on every draw, so UpdateHandler always checks against the versions last
    ' drawn.
    mzCIVs = New LiveObjects

    ' An empty pedigree returns 4, which callers treat as a warning rather than a failure.
    If lzCIVersions.Count = 0 Then
      Form_ErrorDisplay.Display(CIG027(lzCIStem.CIName))
      Return 4
    End If

    Me.Text = gzSession.Cache.ResolveObjectReferences(lzCIStem.ToString) & " Version Pedigree"

    'Sort by name and put into cistems
    Dim lzSortedCIVs As New KeyedCollection
    Dim lintCount As Integer
    For lintCount = 1 To lzCIVersions.Count
      lzSortedCIVs.Add(lzCIVersions.GetLiveObject(lintCount), CType(lzCIVersions.GetLiveObject(lintCount), CIVersion).CIVersionName)
    Next

    lzSortedCIVs.SortByKey(KeyedCollectionBase.ge_CollectionKeyType.Key, False)

    For lintCount = 1 To lzSortedCIVs.Count
      mzCIVs.Add(CType(lzSortedCIVs(lintCount), CIVersion))
    Next

    Dim lzNetworkNodeCollection As New NetworkDiagram.NetworkNodeCollection
    Dim lzCIVersion As CIVersion
    For Each lzCIVersion In mzCIVs

      Dim lzStatus As Status = gzSession.Cache.Statuses(lzCIVersion.CIStatus)
      Dim lstrTitle As String = gzSession.Cache.CITypes.Item(lzCIVersion.CIType).Name & vbNewLine & lzCIStem.CIName & "-" & lzCIVersion.CIVersionName & vbNewLine & lzStatus.Name

      Dim lzNetworkNode As NetworkNode = New NetworkNode(lzCIVersion.ObjectID, lstrTitle)
      lzNetworkNode.Tag = lzCIVersion
      ' The first matching case wins, so a status that is both workflow and final is coloured
      ' green.
      Select Case True

        Case lzStatus.IsWorkFlow
          lzNetworkNode.Colour = System.Drawing.Color.LightGreen

        Case lzStatus.IsFinal
          lzNetworkNode.Colour = System.Drawing.Color.LightGray

        Case Else
          lzNetworkNode.Colour = System.Drawing.Color.LightBlue

      End Select

      ' Only links to versions in this pedigree become predecessors, so no node refers to an ID
      ' missing from the collection.
      Dim lzKeyList As KeyList = lzCIVersion.LinkSets.GetLinkTargets("VLK:$HISTORY:F")
      For Each lstrCIVersionID As String In lzKeyList
        If mzCIVs.Exists(lstrCIVersionID) Then lzNetworkNode.Predecessors.Add(New NetworkNodePredecessor(lstrCIVersionID))
      Next

      lzNetworkNodeCollection.Add(lzNetworkNode)
    Next

    lzNetworkNodeCollection.HighlightNodeID = mstrSelectedVersionID

    ' A circular history cannot be laid out; the user is told, and 8 is returned so Initialise
    ' fails.
    Try
      NetworkDiagram1.Draw(lzNetworkNodeCollection, rblnScrollHighlitNodeIntoView)
    Catch ex As NetworkDiagram.CircularReferenceException
      MsgBox("Couldn't draw pedigree:" & vbNewLine & ex.Message)
      Return 8
    End Try

    Return 0

  End Function

  Private Sub VersionPedigreeContextMenuPopup(sender As Object, e As System.ComponentModel.CancelEventArgs)

    Try
      mzVersionPedigreeContextMenu.BuildMenu(Me.NetworkDiagram1.SelectedNodes)
      ' Opening is cancelled when no item is visible, so an empty menu never appears.
      e.Cancel = Not mzVersionPedigreeContextMenu.HasVisibleItems()
    Catch ex As Exception
      Form_ErrorDisplay.Display(CIM001(ex))
    End Try

  End Sub

  Private Sub NetworkDiagram1_DoubleClicked() Handles NetworkDiagram1.DoubleClicked

    Try
      mzVersionPedigreeContextMenu.DefaultAction(Me.NetworkDiagram1.SelectedNodes, True)
    Catch ex As Exception
      Form_ErrorDisplay.Display(CIM001(ex))
    End Try

  End Sub

  Private Sub RefreshButton_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton1.Click
    Try
      Draw(False)   'Don't scroll highlighted node into view on refresh
    Catch ex As System.Exception
      Form_ErrorDisplay.Display(CIM001(ex))
    End Try
  End Sub

  Public Sub UpdateHandler(reAction As ObjectAction, rstrObjID As String, rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
    ' Only version objects can affect this diagram.
    If rstrObjID.StartsWith("CIV:") Then

      'A Version could have been changed through becoming a member of this pedigree
      If reAction = ObjectAction.Create Then
        For Each lzCIV As LiveObject In mzCIVs
          ' A new version already in the last drawn set causes a redraw; otherwise its stem is
          ' checked below.
          If lzCIV.ObjectID = rstrObjID Then
            'This created object is already in the pedigree
            Draw(False)
            Return
          End If
        Next
        If CType(rzAffectedObject, CIVersion).CIStem = mstrCIStemID Then
          'A new version of this stem.
          Draw(False)
        End If
      Else
        ' An update carries the CIVersion, a delete no object: a deleted version is known by its ID.
        If If(rzAffectedObject Is Nothing, mzCIVs.Exists(rstrObjID), CType(rzAffectedObject, CIVersion).CIStem = mstrCIStemID) Then
          'An update, delete or undelete to this version.
          Draw(False)
        End If
      End If
    End If

  End Sub

  Private Sub tsbCopy_Click(sender As System.Object, e As System.EventArgs) Handles tsbCopy.Click
    Try
      Dim lzBitmap As System.Drawing.Bitmap = NetworkDiagram1.GetImage()
      If lzBitmap Is Nothing Then Exit Sub

      Try

      'The bitmap will be disposed of by the calling program.
      Clipboard.SetDataObject(lzBitmap)

      Catch ex As Exception
        MsgBox("Failed to copy image to clipboard:" & vbNewLine & ex.ToString, MsgBoxStyle.OkOnly, "Version Pedigree")
        ' On success the bitmap is not disposed here; it is disposed only when the clipboard call
        ' fails.
        lzBitmap.Dispose()
        Exit Sub
      End Try

    Catch ex As System.Exception
      Form_ErrorDisplay.Display(CIM001(ex))
    End Try
  End Sub

  Private Sub tsbSave_Click(sender As System.Object, e As System.EventArgs) Handles tsbSave.Click

    Try
      SaveFileDialog1.InitialDirectory = CimeraCommonFunctions.Settings_GetString("Saved_Image_Dir", "")
      SaveFileDialog1.FileName = "Version Pedigree"
      If (SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
        Dim lstrJpegFile As String = SaveFileDialog1.FileName
        'Check extenstion
        If Not lstrJpegFile.ToUpper.EndsWith(".JPG") Then
          lstrJpegFile = lstrJpegFile & ".jpg"
        End If
        'Save it to the listed dir
        CimeraCommonFunctions.Settings_SetString("Saved_Image_Dir", System.IO.Path.GetDirectoryName(lstrJpegFile))

        ' The directory is already stored, so it is remembered even if no image is returned or the
        ' save fails.
        Dim lzImage As System.Drawing.Image = NetworkDiagram1.GetImage()
        If lzImage Is Nothing Then Exit Sub

        'Set up the encoder for a JPEG file (this consists of first getting the IMageCodedInfo object for the JPEG format and
        'then setting up the EncoderParameters for this quality
        'Get the JPEG Codec information.
        Dim lzJpegEncoderInfo As ImageCodecInfo = Nothing
        Dim lzAllEncoders() As ImageCodecInfo = ImageCodecInfo.GetImageEncoders()
        Dim lzJpegEncoder As ImageCodecInfo
        For Each lzJpegEncoder In lzAllEncoders
          If lzJpegEncoder.FormatID = ImageFormat.Jpeg.Guid Then
            lzJpegEncoderInfo = lzJpegEncoder
            Exit For
          End If
        Next

        ' Create an Encoder object using the JPEG encoder info
        Dim lzEncoder As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.Quality

        ' Create an EncoderParameters object.  This contains an array of all possible EncoderParameter objects
        ' An EncoderParameters object must have at least one EncoderParameter object
        Dim lzEncoderParameters As New EncoderParameters(1)

        ' Create our jpeg EncoderParameter object
        Dim lzJpegEncoderParameter As New EncoderParameter(lzEncoder, 100&)

        ' Set the jpeg EncoderParameter object to the parameter at location [0] in our EncoderParameters array
        lzEncoderParameters.Param(0) = lzJpegEncoderParameter

        Try

          'Save the bitmap as a JPG file with the parameters in lzmyEncoderParameters
          lzImage.Save(lstrJpegFile, lzJpegEncoderInfo, lzEncoderParameters)

        Catch ex As Exception
          MsgBox("Failed to save image:" & vbNewLine & ex.ToString, MsgBoxStyle.OkOnly, "Version Pedigree")
          Exit Sub
        Finally
          ' The image is disposed whether or not the save succeeds.
          lzImage.Dispose()
        End Try
      End If

    Catch ex As System.Exception
      Form_ErrorDisplay.Display(CIM001(ex))
    End Try

  End Sub

End Class
