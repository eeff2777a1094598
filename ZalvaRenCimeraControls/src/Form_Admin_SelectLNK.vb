' A modal picker that lists the cached links of one link type, hides any whose IDs are excluded,
' and returns whichever links the user selects. DisplayModal builds the form, Initialise fills the
' list from the session cache and preselects links passed in, and on OK the selection replaces the
' caller's collection. While open, the form is registered as an update handler, so changes to
' links reach the list, and a newly created link that passes the filter is selected automatically.
' The OK button is enabled only while at least one item is selected.
Option Explicit On
Option Strict On

Imports ZalvaRen.Cimera.Common

Public Class Form_Admin_SelectLNK
  Inherits CimeraForm
  Implements IUpdateHandler

#Region "Private Constants and Variables"


  ''' <summary>
  ''' Holds object IDs to hide; Initialise substitutes an empty list when the caller passes Nothing,
  ''' so IsLinkToBeDisplayed can call Contains without a null check.
  ''' </summary>
  Private mzLinkIDsToExclude As Strings
  Private mzLinkType As Link.LinkType

  Private WithEvents mlvwLinks As New ListView_Admin_Links

#End Region  'Private Constants and Variables

#Region "Constructors / Destructors"

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call.

  End Sub

#End Region

#Region "Public Procedures"

  ''' <summary>
  ''' rzSelectedLinks is both input and output: its links are preselected, and it is overwritten
  ''' only when the dialog returns OK, so on cancel the caller keeps its original collection.
  ''' </summary>
  Public Shared Function DisplayModal(ByVal rzLinksToExclude As KeyList,
                                      ByVal rblnMultiSelect As Boolean,
                                      ByVal rstrTitleBarText As String,
                                      ByVal rstrHeaderText As String,
                                      ByVal rzLinkType As Link.LinkType,
                                      ByRef rzSelectedLinks As LinkCollection) As DialogResult

    Using lFrm As New Form_Admin_SelectLNK

      lFrm.Initialise(rzLinksToExclude, rblnMultiSelect, rstrTitleBarText, rstrHeaderText, rzLinkType, rzSelectedLinks)

      Dim lzDR As DialogResult = lFrm.ShowDialog

      If lzDR = Windows.Forms.DialogResult.OK Then
        rzSelectedLinks = lFrm.GetAllSelectedLinks()
      End If

      Return lzDR
    End Using


  End Function

#End Region

#Region "Private Procedures"

  Private Sub Initialise(ByVal rzLinkIDsToExclude As KeyList,
                         ByVal rblnMultiSelect As Boolean,
                         ByVal rstrTitleBarText As String,
                         ByVal rstrHeaderText As String,
                         ByVal rzLinkType As Link.LinkType,
                         ByVal rzSelectedLinks As LinkCollection)

    LoadLocationAndSize()

    If rzLinkIDsToExclude Is Nothing Then
      mzLinkIDsToExclude = New KeyList
    Else
      mzLinkIDsToExclude = rzLinkIDsToExclude
    End If

    mzLinkType = rzLinkType

    CimeraListControl1.Initialise(mlvwLinks, True)
    mlvwLinks.MultiSelect = rblnMultiSelect


    Me.Text = rstrTitleBarText

    ' An empty header collapses the label to zero height instead of leaving a blank strip.
    If rstrHeaderText = "" Then
      lblHeaderText.Height = 0
    Else
      lblHeaderText.Text = rstrHeaderText
    End If


    Dim lzLinks As New LinkCollection
    ' The cache is indexed from 1, so the loop runs from 1 to Count inclusive.
    For lintX As Integer = 1 To gzSession.Cache.Links.Count

      Dim lzLink As Link = gzSession.Cache.Links(lintX)

      If IsLinkToBeDisplayed(lzLink) Then lzLinks.AddReplace(lzLink)

    Next

    mlvwLinks.Load(lzLinks)

    If Not rzSelectedLinks Is Nothing Then

      If rzSelectedLinks.Count > 0 Then

        ' Each item's Tag is cast directly to Link, so the list must hold Link objects in Tag or
        ' this throws.
        For Each lLI As ListViewItem In mlvwLinks.Items

          If rzSelectedLinks.Exists(DirectCast(lLI.Tag, Link).ObjectID) Then
            lLI.Selected = True
          End If
        Next

      End If

    End If

    mlvwLinks.Select()

    Dim lcmnu As New ContextMenu_Listview_Links(True, mzLinkType)
    lcmnu.DefaultItem = -1

    SetOkButtonStatus()
    ' From here on, UpdateHandler receives cache notifications while the form lives.
    gzUpdateHandlers.Add(Me)

  End Sub

  Private Function IsLinkToBeDisplayed(ByVal rzLink As Link) As Boolean


    ' Exclusion takes priority: a link of the right type is still hidden if its ID is in the
    ' exclusion list.
    If mzLinkIDsToExclude.Contains(rzLink.ObjectID) Then
      Return False
    ElseIf rzLink.Type = mzLinkType Then
      Return True
    Else
      Return False
    End If

  End Function

  Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As Common.CimeraObject) Implements IUpdateHandler.UpdateHandler

    If ZalvaRen.Cimera.Common.CacheBase.IsLink(rstrObjID) = True Then
      Select Case reAction

        ' A created link is added and selected only if it passes the same filter as the initial
        ' load; focus then moves to OK so the user can accept it at once.
        Case ObjectAction.Create

          If IsLinkToBeDisplayed(DirectCast(rzAffectedObject, Link)) Then
            mlvwLinks.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
            mlvwLinks.SelectLinks(gzSession.Cache.Links.GetLinksFromLinkIDs(New KeyList(rstrObjID)))
            cmdOK.Focus()
          End If


        ' Other actions are passed to the list without filtering.
        Case Else
          mlvwLinks.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
      End Select

    End If


  End Sub

  Function GetAllSelectedLinks() As LinkCollection

    Return mlvwLinks.GetSelectedLinks()

  End Function

#End Region

#Region "Event Handlers"

  Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
    Try

      Me.Close()


    Catch lEX As Exception
      Form_ErrorDisplay.Display(CimeraError.CIM001(lEX))
    End Try

  End Sub

  Private Sub Item_DoubleClicked() Handles mlvwLinks.DoubleClickLink
    ' Setting DialogResult closes the modal form exactly as the OK button does, returning the
    ' current selection.
    Me.DialogResult = Windows.Forms.DialogResult.OK
  End Sub

  Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
    Try

      Me.DialogResult = Windows.Forms.DialogResult.OK

    Catch lEX As Exception
      Form_ErrorDisplay.Display(CimeraError.CIM001(lEX))
    End Try
  End Sub

  Private Sub cmdCreateLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreateLink.Click
    Try

      ' The new link gets the dialog's link type, so if it is saved its Create notification passes
      ' the filter and it is selected here.
      Dim lzContainer As New Link("", "New Link", "", "", "", mzLinkType, 0)

      Form_LinkEditor.Display(lzContainer, DisplayMode.Create)

    Catch lEX As Exception
      Form_ErrorDisplay.Display(CimeraError.CIM001(lEX))
    End Try

  End Sub


  Private Sub mlvwLinks_SelectedIndexChanged(sender As Object, e As EventArgs) Handles mlvwLinks.SelectedIndexChanged


  End Sub

  Private Sub mlvwLinks_SelectionChanged() Handles mlvwLinks.NoLinkSelected, mlvwLinks.OneLinkSelected
    SetOkButtonStatus()
  End Sub

  Private Sub SetOkButtonStatus()
    cmdOK.Enabled = mlvwLinks.SelectedItems.Count > 0
  End Sub

#End Region

End Class
