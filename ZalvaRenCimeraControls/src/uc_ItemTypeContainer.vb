' Draws one item type as a labelled box and builds nested boxes for the types that belong inside
' it. The main constructor scans the session's cached item types for children. It groups creatable
' ones into stack controls of up to 15 and builds a nested container for every other non-branch
' child, laying all of them out left to right. The box then sizes itself to fit. A second
' constructor builds a "Supplemental Types" box holding a single stack. Each box keeps its own
' colour state, the search overloads walk the child controls depth-first, and clicks on the label
' go to the owning hierarchy control.
Imports ZalvaRen.Cimera.Common

Partial Public Class uc_ItemTypeContainer
  Inherits UserControl
  Implements IDisplayItemType


  ''' <summary>
  ''' Records which colour set is applied, so each state setter repaints only when the state
  ''' actually changes.
  ''' </summary>
  Public State As ItemTypeBoxState = ItemTypeBoxState.Normal
  Private mTypeHierarchy As uc_ItemTypeHierarchy
  ''' <summary>
  ''' Stays Nothing for the box made by the supplemental-types constructor.
  ''' </summary>
  Private mItemTypeId As String

  ''' <summary>
  ''' Both public constructors overwrite this starting value through SetBackColour.
  ''' </summary>
  Public Normal_Backcolour As Color = Color.FromArgb(222, 235, 246)
  Public Normal_Forecolour As Color = Color.White
  Public Normal_Bordercolour As Color = Color.White

  Public Highlit_Backcolour As Color = Color.Red
  Public Highlit_Forecolour As Color = Color.White
  Public Highlit_Bordercolour As Color = Color.Red

  Public Selected_Forecolour As Color = Color.White
  Public Selected_Backcolour As Color = Color.Black
  Public Selected_Bordercolour As Color = Color.Black

  Private Const INTERBOX_GAP As Integer = 10

  ''' <summary>
  ''' Private, so it runs only through the public constructors; it removes any designer-placed
  ''' children from the panel before real ones are added.
  ''' </summary>
  Private Sub New()
    ' This call is required by the designer.
    InitializeComponent()
    ' Add any initialization after the InitializeComponent() call.
    pnlItemTypes.ClientArea.Controls.ClearAndDispose
  End Sub

  Public Sub New(ByVal rItemType As ItemType, ByVal rLevel As Integer, ByVal rTypeHierarchy As uc_ItemTypeHierarchy)
    Me.New
    mTypeHierarchy = rTypeHierarchy
    mItemTypeId = rItemType.ObjectID

    lblName.Text = rItemType.Name
    ToolTip1.SetToolTip(lblName, rItemType.Description)

    lblName.ContextMenuStrip = rTypeHierarchy.ItemTypeContextMenu

    SetBackColour(rLevel)

    Dim zItemTypes As ItemTypeCollection = gzSession.Cache.CITypes.RawItemTypes
    Dim lstItems As New List(Of ItemType)
    Dim lstStacks As New List(Of ItemType)
    Dim colSelected As New ItemTypeCollection

    For Each zItemType As ItemType In zItemTypes
      ' A type counts as a child if this type is its container or is listed among its supplemental
      ' types; OrElse means a type matching both is still added once.
      If zItemType.ContainerTypeObjId = rItemType.ObjectID OrElse zItemType.SupplementalTypesObjIds.Contains(rItemType.ObjectID) Then
        colSelected.Add(zItemType)
      End If
    Next

    For Each zItemType As ItemType In colSelected
      ' Creatable types go into stacks, other non-branch types become nested containers, and
      ' non-creatable branch types are not shown.
      If zItemType.IsCreatable Then
        lstStacks.Add(zItemType)
      ElseIf zItemType.Category <> ItemType.CategoryType.Branch Then
        lstItems.Add(zItemType)
      End If
    Next


    Dim intWidth As Integer = INTERBOX_GAP
    'Add a control per stack
    If lstStacks.Count > 0 Then
      lstStacks.Sort()
      Dim lstThisStack As New List(Of ItemType)
      For i As Integer = 0 To lstStacks.Count - 1
        ' Starts a new stack every 15 entries: for 32 types the flushes at i = 15 and i = 30 give
        ' stacks of 15, 15 and then 2. The Count check skips an empty flush at i = 0.
        If i Mod 15 = 0 AndAlso lstThisStack.Count > 0 Then
          AddControl(New uc_ItemTypeStack(lstThisStack, mTypeHierarchy), intWidth)
          lstThisStack = New List(Of ItemType)
        End If
        lstThisStack.Add(lstStacks(i))
      Next
      ' Adds the final, possibly partial, stack.
      If lstThisStack.Count > 0 Then
        AddControl(New uc_ItemTypeStack(lstThisStack, mTypeHierarchy), intWidth)
      End If
    End If

    lstItems.Sort()

    'Add a control per type
    For Each zItemType As ItemType In lstItems
      ' Each child container builds its own children one level deeper, so the whole subtree is
      ' created here.
      AddControl(New uc_ItemTypeContainer(zItemType, rLevel + 1, mTypeHierarchy), intWidth)
    Next

    SetRequiredSize()
  End Sub

  Public Sub New(ByVal rLevel As Integer, ByVal rTypeHierarchy As uc_ItemTypeHierarchy)
    Me.New
    mTypeHierarchy = rTypeHierarchy

    SetBackColour(rLevel)

    lblName.ContextMenuStrip = rTypeHierarchy.ItemTypeContextMenu
    lblName.Text = "Supplemental Types"
    Dim colSupplementalTypes As List(Of ItemType) = gzSession.Cache.CITypes.GetItemTypesByCategory(ItemTypes.ItemTypeCategoryFlags.CustomerSpecific Or ItemTypes.ItemTypeCategoryFlags.SystemAndCustomerSpecific Or ItemTypes.ItemTypeCategoryFlags.Supplemental, Nothing, Nothing).ToList
    colSupplementalTypes.Sort()
    Dim ucStack As New uc_ItemTypeStack(colSupplementalTypes, mTypeHierarchy)
    Dim intWidth As Integer = INTERBOX_GAP
    AddControl(ucStack, intWidth)

    SetRequiredSize()
  End Sub

  Private Sub SetRequiredSize()
    Dim intMaxHeight As Integer = 0
    Dim intWidth As Integer = INTERBOX_GAP
    ' Width is the sum of each child's width plus a gap, starting from one gap: children 100 and
    ' 50 wide give 10 + 110 + 60 = 180.
    For Each zControl As Control In pnlItemTypes.ClientArea.Controls
      intWidth += zControl.Width + INTERBOX_GAP
      ' Stacks count at their own height, while nested containers get an extra gap below them.
      If TypeOf zControl Is uc_ItemTypeStack Then
        intMaxHeight = Math.Max(intMaxHeight, zControl.Height)
      Else
        intMaxHeight = Math.Max(intMaxHeight, zControl.Height + INTERBOX_GAP)
      End If
    Next
    Const MIN_CONTAINER_WIDTH As Integer = 130
    ' Never narrower than 130; height is the label plus the tallest child.
    Me.ClientSize = New Size(Math.Max(MIN_CONTAINER_WIDTH, intWidth), lblName.Height + intMaxHeight)
  End Sub

  Private Sub AddControl(ByVal rzControl As Control, ByRef rintLeftPos As Integer)
    rzControl.Top = 0
    rzControl.Left = rintLeftPos
    pnlItemTypes.ClientArea.Controls.Add(rzControl)
    ' ByRef so the caller's running position advances: a start of 10 and a width of 100 put the
    ' next control at 120.
    rintLeftPos += rzControl.Width + INTERBOX_GAP
  End Sub

  Private Sub SetBackColour(rLevel As Integer)
    ' The shade cycles every five levels: level 0 gives (31, 95, 127) and level 4 gives (55, 167,
    ' 223); level 5 repeats level 0.
    Dim intR As Integer = 31 + (rLevel Mod 5) * 6
    Dim intG As Integer = 95 + (rLevel Mod 5) * 18
    Dim intB As Integer = 127 + (rLevel Mod 5) * 24
    Normal_Backcolour = Color.FromArgb(intR, intG, intB)

    pnlItemTypes.Appearance.BackColor = Normal_Backcolour
    pnlItemTypes.Appearance.ForeColor = Normal_Forecolour
    pnlSeparator.BackColor = Normal_Backcolour
    ' State begins as Normal, so setting it to Selected first makes DeselectMe pass its check and
    ' apply the normal label colours.
    State = ItemTypeBoxState.Selected
    DeselectMe()
  End Sub

  Private Sub Container_MouseDown(sender As Object, e As System.EventArgs) Handles lblName.MouseDown
    Try
      ' The error is shown in the error display instead of escaping the event handler.
      mTypeHierarchy.ItemTypeMouseDown(Me)
    Catch ex As Exception
      Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
    End Try
  End Sub

  Private Sub Container_DoubleClick(sender As Object, e As System.EventArgs) Handles lblName.DoubleClick
    Try
      mTypeHierarchy.ItemTypeDoubleClicked(Me)
    Catch ex As Exception
      Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
    End Try
  End Sub

  Public ReadOnly Property ItemTypeId As String Implements IDisplayItemType.ItemTypeId
    Get
      Return mItemTypeId
    End Get
  End Property

#Region " Item Selection State "
  ''' <summary>
  ''' Resets this box and then, recursively, every box and stack beneath it.
  ''' </summary>
  Public Sub DeSelect() Implements IDisplayItemType.DeSelect
    DeselectMe()
    For Each zControl As Control In pnlItemTypes.ClientArea.Controls
      If TypeOf zControl Is uc_ItemTypeContainer Then
        CType(zControl, uc_ItemTypeContainer).DeSelect()
      ElseIf TypeOf zControl Is uc_ItemTypeStack Then
        CType(zControl, uc_ItemTypeStack).Deselect()
      End If
    Next
  End Sub

  Private Sub DeselectMe()
    If State <> ItemTypeBoxState.Normal Then
      lblName.Appearance.BackColor = Normal_Backcolour
      lblName.Appearance.ForeColor = Normal_Forecolour
      pnlBack.Appearance.BorderColor = Normal_Backcolour
      State = ItemTypeBoxState.Normal
    End If
  End Sub

  Public Sub Highlight() Implements IDisplayItemType.Highlight
    If State <> ItemTypeBoxState.Highlit Then
      lblName.Appearance.BackColor = Highlit_Backcolour
      lblName.Appearance.ForeColor = Highlit_Forecolour
      pnlBack.Appearance.BorderColor = Highlit_Backcolour
      State = ItemTypeBoxState.Highlit
    End If
  End Sub

  ''' <summary>
  ''' Depth-first, stopping at the first match, so only one box is highlighted even if an id
  ''' repeats.
  ''' </summary>
  Public Function Highlight(ByVal rItemTypeId As String) As Boolean
    If ItemTypeId = rItemTypeId Then
      Highlight()
      Return True
    Else
      For Each zControl As Control In pnlItemTypes.ClientArea.Controls
        If TypeOf zControl Is uc_ItemTypeContainer Then
          If CType(zControl, uc_ItemTypeContainer).Highlight(rItemTypeId) Then
            Return True
          End If
        ElseIf TypeOf zControl Is uc_ItemTypeStack Then
          If CType(zControl, uc_ItemTypeStack).Highlight(rItemTypeId) Then
            Return True
          End If
        End If
      Next
      Return False
    End If
  End Function

  Public Sub ShowSelected() Implements IDisplayItemType.ShowSelected
    If State <> ItemTypeBoxState.Selected Then
      lblName.Appearance.BackColor = Selected_Backcolour
      lblName.Appearance.ForeColor = Selected_Forecolour
      pnlBack.Appearance.BorderColor = Selected_Backcolour
      State = ItemTypeBoxState.Selected
    End If
  End Sub

  ''' <summary>
  ''' Returns the matching display so the caller can track it, or Nothing if no box in this subtree
  ''' matches.
  ''' </summary>
  Public Function ShowSelected(ByVal rItemTypeId As String) As IDisplayItemType
    If ItemTypeId = rItemTypeId Then
      ShowSelected()
      Return Me
    Else
      For Each zControl As Control In pnlItemTypes.ClientArea.Controls
        Dim zItemTypeDisplay As IDisplayItemType = Nothing
        If TypeOf zControl Is uc_ItemTypeContainer Then
          zItemTypeDisplay = CType(zControl, uc_ItemTypeContainer).ShowSelected(rItemTypeId)
        ElseIf TypeOf zControl Is uc_ItemTypeStack Then
          zItemTypeDisplay = CType(zControl, uc_ItemTypeStack).ShowSelected(rItemTypeId)
        End If
        If zItemTypeDisplay IsNot Nothing Then
          Return zItemTypeDisplay
        End If
      Next
    End If
    Return Nothing
  End Function
#End Region

End Class
