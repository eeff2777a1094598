Public Class Form_ConfigExplorer
   Implements IUpdateHandler

   Private mzCurrentObjectSpec As Common.ObjectSpec

   ''' <summary>
   ''' Loads the CI by ID in full detail and opens an explorer on it, or returns Nothing when the
   ''' load fails.
   ''' </summary>
   Public Shared Function Display(ByVal rstrCIObjID As String) As Form_ConfigExplorer

      Dim rzErrorInfo As Common.ErrorInfo = New Common.ErrorInfo
      Dim rzCI As Common.CIObject = Nothing
      Dim rzLiveObjects As Common.LiveObjects = Nothing

      Dim rlngRetVal As Integer = gzSession.GetCI(rstrCIObjID, rzCI, rzErrorInfo, Common.ge_CIDetail.Full, False, True, rzLiveObjects)

      ' Any non-zero return code shows the error info, even when the window still opens.
      If rlngRetVal > 0 Then
         Form_ErrorDisplay.Display(rzErrorInfo)
      End If

      ' Codes 1 to 4 still explore the CI after showing the error; only codes above 4 stop the
      ' window from opening.
      If rlngRetVal > 4 Then
         Return Nothing
      Else
         Return Display(rzCI.ToObjectSpec)
      End If

   End Function

   Public Shared Function Display(ByVal rzCISpec As Common.ObjectSpec) As Form_ConfigExplorer

      Dim rfrm As New Form_ConfigExplorer
      rfrm.Initialize(rzCISpec)
      rfrm.Show()
      Return rfrm

   End Function


   ''' <summary>
   ''' Order matters: the hide flag is set before the button text so the text matches it, and the
   ''' comparer is set before Explore so the first fill is sorted with it.
   ''' </summary>
   Public Sub Initialize(ByRef rzCISpec As Common.ObjectSpec)

      LoadLocationAndSize()

      utvwConfigExplorer.HideItemsInFinalState = IsHideItemsInFinalState
      SetFinalStateButtonText()

      ' Registers this window for change notifications, which arrive in UpdateHandler.
      gzUpdateHandlers.Add(Me)

      ' Set a comparer that does a more intellegent compare of the node names
      ' This is required to sort items like
      '   Installer1
      '   Installer 2
      '   Installer 10
      ' into this order when sorting strings
      ' (i.e. "Installer 10" comes before "Installer 2" when sorting strings.)
      ' One reason to sort all nodes into alphabetically order is for consistency of the 
      ' user interface especially when combined with trees that have different images or node styles.
      '  
      utvwConfigExplorer.Override.SortComparer = New ConfigExplorerTreeViewComparer

      utvwConfigExplorer.Explore(rzCISpec)

   End Sub


   ''' <summary>
   ''' Runs each time the tree explores a CI, so the title and the delete check in UpdateHandler
   ''' follow the CI now shown.
   ''' </summary>
   Private Sub ExploringCI(ByRef rzCIObjSpec As Common.ObjectSpec) Handles utvwConfigExplorer.Exploring
      mzCurrentObjectSpec = rzCIObjSpec
      Me.Text = gzSession.Cache.ResolveObjectReferences(rzCIObjSpec.ToString) + " - " + "Explore Relationships"
   End Sub

   Private Sub ShowHideFinalStateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowHideFinalStateButton.Click

      Try

         ' Flips the filter first, then retitles the button to offer the opposite action, and
         ' explores the same item again so the nodes already filled follow the filter too.
         utvwConfigExplorer.HideItemsInFinalState = Not utvwConfigExplorer.HideItemsInFinalState
         SetFinalStateButtonText()
         utvwConfigExplorer.Explore(mzCurrentObjectSpec)

      Catch ex As Exception
         Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
      End Try

   End Sub

   'This sub sets the FinalState Button Text
   Private Sub SetFinalStateButtonText()

      If utvwConfigExplorer.HideItemsInFinalState Then
         Me.ShowHideFinalStateButton.Text = "Show items in final state"

      Else
         Me.ShowHideFinalStateButton.Text = "Hide items in final state"

      End If

   End Sub


   Public ReadOnly Property HideItemsInFinalState() As Boolean
      Get
         Return utvwConfigExplorer.HideItemsInFinalState
      End Get
   End Property

   ''' <summary>
   ''' Only IDs starting with "CI" are handled; deleting the CI being explored closes the window,
   ''' and any other CI change goes to the tree.
   ''' </summary>
   Public Sub UpdateHandler(ByVal reAction As Common.ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As Common.CimeraObject) Implements IUpdateHandler.UpdateHandler
      If rstrObjID.StartsWith("CI") Then
         If reAction = Common.ObjectAction.Delete AndAlso rstrObjID = mzCurrentObjectSpec.ObjectID Then
            ' If we just deleted the CI that we are exploring, close the form
            Me.Close()
         Else
            Me.utvwConfigExplorer.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
         End If
      End If
   End Sub

End Class
