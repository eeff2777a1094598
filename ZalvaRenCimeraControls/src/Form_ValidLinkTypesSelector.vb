' Edits a ValidLinkTypes collection through a two-level checkbox tree. Each built item type gets a
' root node, and versionable types get a stem root and a version root. Creatable types also get an
' Any Status child plus one child per lifecycle status. DisplayModal creates the form and calls
' Initialise to build and pre-check the tree. On OK it returns the collection that IsChanged
' rebuilt from the tree through GetValidLinkTypesFromTree. Initialise and the check handlers share
' mIgnoreCheckEvents, so check changes made by code skip the user-edit rules, and in Display mode
' every user check is cancelled.
Imports Infragistics.Win
Imports ZalvaRen.Cimera.Common

Public Class Form_ValidLinkTypesSelector
  ''' <summary>
  ''' Base for both node kinds, giving the SortKey that TreeNodeComparer reads. The setter
  ''' upper-cases the value so ordering ignores letter case, e.g. "Doc1" is stored as "DOC1".
  ''' </summary>
  Private MustInherit Class SortableNode
    Inherits Infragistics.Win.UltraWinTree.UltraTreeNode

    Private mSortKey As String
    Public Property SortKey() As String
      Get
        Return (mSortKey)
      End Get
      Set(ByVal value As String)
        mSortKey = value.ToUpper
      End Set
    End Property

    Public Sub New()
      mSortKey = ""
    End Sub

  End Class

  ''' <summary>
  ''' Root node for one item type key, always shown with a checkbox.
  ''' </summary>
  Private Class TypeNode
    Inherits SortableNode

    Private mSortKey As String

    Public Sub New()
      MyBase.New()
      MyBase.Override.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.CheckBox
    End Sub

  End Class

  ''' <summary>
  ''' Child of a TypeNode. Type separates the single Any Status node from the per-status nodes, and
  ''' both AfterCheck and GetValidLinkTypesFromTree rely on that split.
  ''' </summary>
  Private Class StatusNode
    Inherits SortableNode

    Public Enum NodeType
      AnyState
      State
    End Enum

    Public Property Type As NodeType

    Public Sub New()
    End Sub

  End Class


  Public Enum DisplayMode
    Display
    Edit
  End Enum

  ''' <summary>
  ''' Orders siblings by comparing their upper-cased SortKey strings. For example, stem "DOC0" sorts
  ''' before version "DOC1", and Any Status "0" before "1APPROVED".
  ''' </summary>
  Private Class TreeNodeComparer
    Implements IComparer

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Siblings in this tree are always of one kind, so y is cast by x's kind. Nodes of neither
    ''' kind compare as equal.
    ''' </summary>
    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
      If TypeOf (x) Is TypeNode Then
        Dim xNode As TypeNode = DirectCast(x, TypeNode)
        Dim yNode As TypeNode = DirectCast(y, TypeNode)

        If xNode.SortKey > yNode.SortKey Then Return (1)
        If xNode.SortKey = yNode.SortKey Then Return (0)
        Return (-1)
      ElseIf TypeOf (x) Is StatusNode Then
        Dim xNode As StatusNode = DirectCast(x, StatusNode)
        Dim yNode As StatusNode = DirectCast(y, StatusNode)

        If xNode.SortKey > yNode.SortKey Then Return (1)
        If xNode.SortKey < yNode.SortKey Then Return (-1)
      End If

      Return (0)
    End Function

  End Class


  ''' <summary>
  ''' The original is kept only for IsChanged to compare against. The updated value is rebuilt on
  ''' every IsChanged call and is what DisplayModal hands back on OK.
  ''' </summary>
  Private mOriginalValidLinkTypes As ValidLinkTypes
  Private mUpdatedValidLinkTypes As ValidLinkTypes

  Private mMode As DisplayMode

  ''' <summary>
  ''' rValidLinkTypes is replaced only when the result is OK, so a cancel leaves the caller's value
  ''' as it was. Using disposes the form after its result has been read.
  ''' </summary>
  Public Shared Function DisplayModal(ByVal rMode As DisplayMode, ByVal rInstructions As String, ByRef rValidLinkTypes As ValidLinkTypes) As System.Windows.Forms.DialogResult
    Using frm As New Form_ValidLinkTypesSelector()
      frm.Initialise(rMode, rInstructions, rValidLinkTypes)
      Dim Result As DialogResult = frm.ShowDialog

      If Result = DialogResult.OK Then
        rValidLinkTypes = frm.mUpdatedValidLinkTypes
      End If
      Return (Result)
    End Using
  End Function


  Public Sub Initialise(ByVal rMode As DisplayMode, ByVal rInstructions As String, ByRef rValidLinkTypes As ValidLinkTypes)
    LoadLocationAndSize()

    mOriginalValidLinkTypes = rValidLinkTypes
    mMode = rMode

    ' Blank instructions remove the label from the form rather than leaving an empty caption.
    If rInstructions.Trim = "" Then
      Me.Controls.Remove(lblInstructions)
    Else
      lblInstructions.Text = rInstructions
    End If

    TypeAndStatusTree.Nodes.Clear()

    ' The comparer and sort order are set before any nodes are added. RefreshSort at the end
    ' reorders the finished tree.
    TypeAndStatusTree.Override.SortComparer = New TreeNodeComparer()
    TypeAndStatusTree.Override.Sort = Infragistics.Win.UltraWinTree.SortType.Ascending

    For Each ItemType As ItemType In CimeraGlobal.gzSession.Cache.CITypes.BuiltItemTypes
      AddTypeNodes(ItemType)
    Next

    ' The flag keeps pre-checking from being cancelled in Display mode and from running the
    ' AfterCheck rules. Restored types therefore come up without bold text or a "{...}" status
    ' suffix.
    mIgnoreCheckEvents = True

    For Each ValidTypeCriteria As ValidTypeCriteria In rValidLinkTypes
      Dim TreeNodeKey As String = New ItemTypeKey(ValidTypeCriteria.CITypeID, ValidTypeCriteria.CIObjType).ToString

      ' Criteria whose type key has no node in the tree are skipped without notice.
      If TypeAndStatusTree.Nodes.Exists(TreeNodeKey) Then
        Dim TypeNode As TypeNode = DirectCast(TypeAndStatusTree.Nodes(TreeNodeKey), TypeNode)

        TypeNode.CheckedState = System.Windows.Forms.CheckState.Checked
        TypeNode.Expanded = True

        For Each StatusName As String In ValidTypeCriteria.ValidStatusList
          Dim StatusKey As String = String.Format("{0}|{1}", TreeNodeKey, StatusName)
          If TypeNode.Nodes.Exists(StatusKey) Then
            TypeNode.Nodes(StatusKey).CheckedState = System.Windows.Forms.CheckState.Checked
            ' Nodes(0) is Any Status, because AddStatusNodesForType adds it first. Matching any
            ' specific status clears it, the same rule AfterCheck applies.
            TypeNode.Nodes(0).CheckedState = System.Windows.Forms.CheckState.Unchecked
          End If
        Next
      End If
    Next

    mIgnoreCheckEvents = False

    TypeAndStatusTree.RefreshSort()
    TypeAndStatusTree.Select()
  End Sub

  Private Sub AddTypeNodes(ByVal rItemType As ItemType)
    ' Only Creatable types get status children. Other categories are shown in italics with
    ' their descendant names and have no state choices, and neither does the [Stem] node of a
    ' versionable type.
    If (rItemType.Category = Common.ItemType.CategoryType.Creatable) Then
      ' A versionable creatable type gets a stem root with no statuses and a version root with
      ' statuses. The sort keys Name & "0" and Name & "1" keep the pair adjacent, with the stem
      ' first.
      If rItemType.IsVersionable Then

        Dim TypeNode1 As New TypeNode
        TypeNode1.Text = rItemType.Name & " [Stem]"
        TypeNode1.Key = New ItemTypeKey(rItemType.ObjectID, False).ToString
        TypeNode1.SortKey = rItemType.Name & "0"
        TypeAndStatusTree.Nodes.Add(DirectCast(TypeNode1, Infragistics.Win.UltraWinTree.UltraTreeNode))

        Dim TypeNode2 As New TypeNode
        TypeNode2.Text = rItemType.Name & " [Version]"
        TypeNode2.Key = New ItemTypeKey(rItemType.ObjectID, True).ToString
        TypeNode2.SortKey = rItemType.Name & "1"

        AddStatusNodesForType(TypeNode2, rItemType)

        TypeAndStatusTree.Nodes.Add(DirectCast(TypeNode2, Infragistics.Win.UltraWinTree.UltraTreeNode))

      Else
        Dim TypeNode As New TypeNode

        TypeNode.Text = rItemType.Name
        TypeNode.Key = New ItemTypeKey(rItemType.ObjectID, False).ToString
        TypeNode.SortKey = rItemType.Name & "0"
        AddStatusNodesForType(TypeNode, rItemType)

        TypeAndStatusTree.Nodes.Add(DirectCast(TypeNode, Infragistics.Win.UltraWinTree.UltraTreeNode))
      End If
    Else
      ' Descendant names are joined with ", " and wrapped, e.g. "(Memo, Report)". With no
      ' descendants the string stays empty and the text is just the name.
      Dim Descendents As String = CimeraGlobal.gzSession.Cache.CITypes.GetItemTypeNames(CimeraGlobal.gzSession.Cache.CITypes.GetDescendentsExclusive(rItemType.ObjectID)).ToString(", ")
      If Descendents <> "" Then
        Descendents = "(" & Descendents & ")"
      End If

      If rItemType.IsVersionable Then
        Dim TypeNode1 As New TypeNode

        TypeNode1.Text = rItemType.Name & " [Stem] " & Descendents
        TypeNode1.Key = New ItemTypeKey(rItemType.ObjectID, False).ToString
        TypeNode1.SortKey = rItemType.Name & "0"
        TypeNode1.Override.NodeAppearance.FontData.Italic = DefaultableBoolean.True

        TypeAndStatusTree.Nodes.Add(DirectCast(TypeNode1, Infragistics.Win.UltraWinTree.UltraTreeNode))

        Dim TypeNode2 As New TypeNode

        TypeNode2.Text = rItemType.Name & " [Version] " & Descendents
        TypeNode2.Key = New ItemTypeKey(rItemType.ObjectID, True).ToString
        TypeNode2.SortKey = rItemType.Name & "1"
        TypeNode2.Override.NodeAppearance.FontData.Italic = DefaultableBoolean.True

        TypeAndStatusTree.Nodes.Add(DirectCast(TypeNode2, Infragistics.Win.UltraWinTree.UltraTreeNode))

      Else
        Dim TypeNode As New TypeNode

        ' No space is inserted here, so the text runs straight on, e.g. "Doc(Memo)".
        TypeNode.Text = rItemType.Name & Descendents
        TypeNode.Key = New ItemTypeKey(rItemType.ObjectID, False).ToString
        TypeNode.SortKey = rItemType.Name & "0"
        TypeNode.Override.NodeAppearance.FontData.Italic = DefaultableBoolean.True

        TypeAndStatusTree.Nodes.Add(DirectCast(TypeNode, Infragistics.Win.UltraWinTree.UltraTreeNode))
      End If
    End If
  End Sub

  ''' <summary>
  ''' Statuses come from the lifecycle the type points to in the session cache. Any Status is added
  ''' before them, so it stays at index 0.
  ''' </summary>
  Private Sub AddStatusNodesForType(ByVal rTypeNode As TypeNode, ByVal rItemType As ItemType)
    Dim Statuses As StatusCollection = CimeraGlobal.gzSession.Cache.LifeCycles.Item(rItemType.LifeCycleObjectId).GetAllStatuses(CimeraGlobal.gzSession.Cache)

    rTypeNode.Nodes.Add(DirectCast(BuildAnyStatusNode(rTypeNode), Infragistics.Win.UltraWinTree.UltraTreeNode))

    For Each Status As Status In Statuses
      AddStatusNode(rTypeNode, Status)
    Next

  End Sub

  ''' <summary>
  ''' The key is the type key, then "|", then the status ObjectID, and GetValidLinkTypesFromTree
  ''' stores the part after "|". The sort key "1" &amp; name places each status after Any Status,
  ''' whose key is "0".
  ''' </summary>
  Private Sub AddStatusNode(ByVal rTypeNode As TypeNode, ByVal rStatus As Status)
    Dim StatusNode As New StatusNode
    StatusNode.Type = StatusNode.NodeType.State
    StatusNode.Text = rStatus.Name
    StatusNode.Key = rTypeNode.Key & "|" & rStatus.ObjectID

    StatusNode.Override.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.CheckBox
    StatusNode.SortKey = "1" & rStatus.Name
    rTypeNode.Nodes.Add(DirectCast(StatusNode, Infragistics.Win.UltraWinTree.UltraTreeNode))

  End Sub

  ''' <summary>
  ''' The key ends in "|*". The node starts checked, so a newly checked type means any status until
  ''' a specific one is picked.
  ''' </summary>
  Private Function BuildAnyStatusNode(ByVal rTypeNode As TypeNode) As StatusNode
    Dim StatusNode As New StatusNode
    StatusNode.Type = StatusNode.NodeType.AnyState
    StatusNode.Text = "Any Status"
    StatusNode.Key = String.Format("{0}|*", rTypeNode.Key)
    StatusNode.Override.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.CheckBox
    StatusNode.SortKey = "0"
    StatusNode.CheckedState = System.Windows.Forms.CheckState.Checked

    Return (StatusNode)
  End Function

  ''' <summary>
  ''' Only checked roots produce criteria. A version key gives StemAndVersion, a stem key of a
  ''' versionable type gives Stem, and anything else gives NonVersionable. Only checked State
  ''' children fill ValidStatusList, so an empty list stands for Any Status or for a type without
  ''' status children.
  ''' </summary>
  Public Function GetValidLinkTypesFromTree() As ValidLinkTypes
    Dim Results As New ValidLinkTypes

    For Each TypeNode As TypeNode In TypeAndStatusTree.Nodes
      If TypeNode.CheckedState = System.Windows.Forms.CheckState.Checked Then

        Dim ItemTypeKey As New ItemTypeKey(TypeNode.Key)

        Dim ValidTypeCriteria As ValidTypeCriteria = Nothing

        If ItemTypeKey.IsVersion Then
          ValidTypeCriteria = New ValidTypeCriteria(CIObject.CIObjectType.StemAndVersion, ItemTypeKey.ItemTypeId, New KeyList())
        Else
          If CimeraGlobal.gzSession.Cache.CITypes.Item(ItemTypeKey.ItemTypeId).IsVersionable Then
            ValidTypeCriteria = New ValidTypeCriteria(CIObject.CIObjectType.Stem, ItemTypeKey.ItemTypeId, New KeyList())
          Else
            ValidTypeCriteria = New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, ItemTypeKey.ItemTypeId, New KeyList())
          End If
        End If

        If TypeNode.Nodes.Count > 0 Then
          For Each StatusNode As StatusNode In TypeNode.Nodes
            If StatusNode.Type = StatusNode.NodeType.State Then
              If StatusNode.CheckedState = System.Windows.Forms.CheckState.Checked Then
                ' Takes the text between the first and second "|" of the child key.
                ValidTypeCriteria.ValidStatusList.Add(StatusNode.Key.Split("|"c)(1))
              End If
            End If
          Next
        End If

        Results.Add(ValidTypeCriteria)
      End If
    Next

    Return (Results)
  End Function

  ''' <summary>
  ''' True while Initialise loads checks and while AfterCheck changes other nodes, so those changes
  ''' bypass both check handlers.
  ''' </summary>
  Private mIgnoreCheckEvents As Boolean

  ''' <summary>
  ''' In Display mode every user check is cancelled, which makes the tree read-only. Checks made by
  ''' code pass because the flag exits first.
  ''' </summary>
  Private Sub TypeAndStatusTree_BeforeCheck(sender As Object, e As Infragistics.Win.UltraWinTree.BeforeCheckEventArgs) Handles TypeAndStatusTree.BeforeCheck
    Try
      If mIgnoreCheckEvents Then Exit Sub

      If mMode = DisplayMode.Display Then
        e.Cancel = True
      End If

    Catch ex As Exception
      Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

    End Try
  End Sub

  ''' <summary>
  ''' Keeps each type's status choices consistent and updates the parent's text and font. The flag
  ''' stops the nested check changes from re-entering this handler.
  ''' </summary>
  Private Sub TypeAndStatusTree_AfterCheck(sender As Object, e As Infragistics.Win.UltraWinTree.NodeEventArgs) Handles TypeAndStatusTree.AfterCheck
    Try
      If mIgnoreCheckEvents Then Exit Sub

      mIgnoreCheckEvents = True

      If TypeOf (e.TreeNode) Is StatusNode Then
        Dim CurrentStatusNode As StatusNode = DirectCast(e.TreeNode, StatusNode)

        ' This branch runs whether Any Status was checked or unchecked. It clears every specific
        ' status and strips the suffix.
        If CurrentStatusNode.Type = StatusNode.NodeType.AnyState Then
          For Each SiblingStatusNode As StatusNode In CurrentStatusNode.ParentNodesCollection
            If SiblingStatusNode.Type <> StatusNode.NodeType.AnyState Then
              SiblingStatusNode.CheckedState = System.Windows.Forms.CheckState.Unchecked
            End If
          Next
          ' Keeping only the text before the first "{" removes any " {...}" status suffix added
          ' earlier.
          CurrentStatusNode.Parent.Text = CurrentStatusNode.Parent.Text.Split("{"c)(0).Trim
        Else
          Dim SelectedStatuses As New Common.Strings
          For Each SiblingStatusNode As StatusNode In CurrentStatusNode.ParentNodesCollection
            If SiblingStatusNode.Type = StatusNode.NodeType.AnyState Then
              SiblingStatusNode.CheckedState = System.Windows.Forms.CheckState.Unchecked
            Else
              If SiblingStatusNode.CheckedState = System.Windows.Forms.CheckState.Checked Then
                SelectedStatuses.Add(SiblingStatusNode.Text)
              End If
            End If
          Next

          CurrentStatusNode.Parent.Text = CurrentStatusNode.Parent.Text.Split("{"c)(0).Trim

          ' If no specific status is left, Any Status is re-checked, so the user can't leave a
          ' type with children without a status choice.
          If SelectedStatuses.Count = 0 Then
            For Each SiblingStatusNode As StatusNode In CurrentStatusNode.ParentNodesCollection
              If SiblingStatusNode.Type = StatusNode.NodeType.AnyState Then
                SiblingStatusNode.CheckedState = System.Windows.Forms.CheckState.Checked
              End If
            Next
          Else
            ' Names follow sibling order; e.g. checking Draft and Approved gives "Doc {Approved,
            ' Draft}" once sorted.
            CurrentStatusNode.Parent.Text &= " {" & SelectedStatuses.ToString(", ") & "}"
          End If

          ' Checking a status also checks and bolds its type. Because the flag is set, the
          ' TypeNode branch does not run for that parent, so it is not expanded.
          If CurrentStatusNode.CheckedState = System.Windows.Forms.CheckState.Checked Then
            CurrentStatusNode.Parent.CheckedState = System.Windows.Forms.CheckState.Checked
            CurrentStatusNode.Parent.Override.NodeAppearance.FontData.Bold = DefaultableBoolean.True
          End If
        End If

      ElseIf TypeOf (e.TreeNode) Is TypeNode Then
        ' Checking a type expands it and makes it bold, and unchecking collapses it and removes
        ' the bold. The status children keep their own checks either way.
        If e.TreeNode.CheckedState = System.Windows.Forms.CheckState.Checked Then
          e.TreeNode.ExpandAll()
          e.TreeNode.Override.NodeAppearance.FontData.Bold = DefaultableBoolean.True
        Else
          e.TreeNode.CollapseAll()
          e.TreeNode.Override.NodeAppearance.FontData.Bold = DefaultableBoolean.False
        End If
      End If


      mIgnoreCheckEvents = False

    Catch ex As Exception
      Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

    End Try

  End Sub

  ''' <summary>
  ''' OK is allowed only when the tree differs from the original, and setting DialogResult closes
  ''' the modal form. IsChanged has just refreshed mUpdatedValidLinkTypes, which DisplayModal
  ''' returns.
  ''' </summary>
  Private Sub cmdOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOk.Click
    Try
      If Not IsChanged() Then
        MsgBox("No changes made!")
        Exit Sub
      End If

      Me.DialogResult = DialogResult.OK

    Catch ex As Exception
      Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
    End Try
  End Sub


  ''' <summary>
  ''' An OK result closes without asking. Otherwise, when there are changes, Yes lets the form close
  ''' and No cancels the close, keeping the form open.
  ''' </summary>
  Private Sub Form_ValidLinkTypesEditor_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
    Try
      If DialogResult = DialogResult.OK Then Exit Sub

      If IsChanged() Then
        If MsgBox("There are unsaved changes, are you sure you wish to cancel?", MsgBoxStyle.YesNo, "Confirm Cancel") = MsgBoxResult.Yes Then
          Exit Sub
        End If

        e.Cancel = True
      End If

    Catch ex As Exception
      Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
    End Try
  End Sub

  ''' <summary>
  ''' Rebuilds mUpdatedValidLinkTypes from the tree as a side effect. Whether a change is reported
  ''' rests on ValidLinkTypes.Equals.
  ''' </summary>
  Private Function IsChanged() As Boolean
    mUpdatedValidLinkTypes = GetValidLinkTypesFromTree()
    Return (Not mUpdatedValidLinkTypes.Equals(mOriginalValidLinkTypes))
  End Function
End Class
