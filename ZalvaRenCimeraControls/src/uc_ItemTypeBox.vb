' A user control that shows one item type's name in a label whose colours reflect one of three
' states: normal, highlit or selected. Mouse-down and double-click on the label are passed to the
' owning hierarchy control, which decides what they mean. The label also takes the hierarchy's
' item-type context menu. Highlight, ShowSelected and DeSelect each repaint the label only when
' State changes, then record the new state.
Imports ZalvaRen.Cimera.Common

Public Class uc_ItemTypeBox
    Implements IDisplayItemType

    ''' <summary>
    ''' The three colour methods compare against this value to skip repainting, so it must match the
    ''' colours the label actually shows.
    ''' </summary>
    Public State As ItemTypeBoxState = ItemTypeBoxState.Normal

    Dim mTypeHierarchy As uc_ItemTypeHierarchy

    Dim mItemTypeId As String

    ''' <summary>
    ''' Colour sets for each state; a change here appears only at the box's next state change.
    ''' </summary>
    Public Normal_Backcolour As Color = Color.FromArgb(222, 235, 246)
    Public Normal_Forecolour As Color = Color.Black
    Public Normal_Bordercolour As Color = Color.White
    Public Highlit_Backcolour As Color = Color.Red
    Public Highlit_Forecolour As Color = Color.White
    Public Highlit_Bordercolour As Color = Color.Red
    Public Selected_Forecolour As Color = Color.White
    Public Selected_Backcolour As Color = Color.Black
    Public Selected_Bordercolour As Color = Color.Black

    Public Const DEFAULT_HEIGHT = 30
    Public Const DEFAULT_WIDTH = 120
    Public Const BOTTOM_PADDING = 10

    ''' <summary>
    ''' Shared set-up, called only through the public constructor below.
    ''' </summary>
    Private Sub New()
        InitializeComponent()

        Me.Dock = DockStyle.Top
        Me.Height = 40
        Me.Width = DEFAULT_WIDTH

    End Sub

    ''' <summary>
    ''' The hierarchy is kept so label events can be reported back to it, and the type's ObjectID is
    ''' kept so a stack can later find this box by id.
    ''' </summary>
    Public Sub New(ByVal rItemType As ItemType, ByVal rTypeHierarchy As uc_ItemTypeHierarchy)
        Me.New()

        mTypeHierarchy = rTypeHierarchy

        lblName.Text = rItemType.Name
        lblName.ContextMenuStrip = rTypeHierarchy.ItemTypeContextMenu

        Me.ToolTip1.SetToolTip(lblName, rItemType.Description)

        mItemTypeId = rItemType.ObjectID

    End Sub

#Region "Event Handlers"
    ''' <summary>
    ''' Errors from the hierarchy are shown in the error form here rather than escaping the event
    ''' handler.
    ''' </summary>
    Private Sub lblName_MouseDown(sender As Object, e As EventArgs) Handles lblName.MouseDown
        Try

            mTypeHierarchy.ItemTypeMouseDown(Me)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    Private Sub lblName_DoubleClick(sender As Object, e As EventArgs) Handles lblName.DoubleClick
        Try

            mTypeHierarchy.ItemTypeDoubleClicked(Me)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub
#End Region

#Region "Functions & Subs"
    ''' <summary>
    ''' Read by uc_ItemTypeStack to find the box matching a given id.
    ''' </summary>
    Public ReadOnly Property ItemTypeId As String Implements IDisplayItemType.ItemTypeId
        Get
            Return mItemTypeId
        End Get

    End Property

    ''' <summary>
    ''' Does nothing if the box is already highlit.
    ''' </summary>
    Public Sub Highlight() Implements IDisplayItemType.Highlight
        If Me.State <> ItemTypeBoxState.Highlit Then
            lblName.Appearance.BackColor = Highlit_Backcolour
            lblName.Appearance.ForeColor = Highlit_Forecolour
            lblName.Appearance.BorderColor = Highlit_Bordercolour
            Me.State = ItemTypeBoxState.Highlit
        End If
    End Sub

    Public Sub ShowSelected() Implements IDisplayItemType.ShowSelected
        If Me.State <> ItemTypeBoxState.Selected Then
            lblName.Appearance.BackColor = Selected_Backcolour
            lblName.Appearance.ForeColor = Selected_Forecolour
            lblName.Appearance.BorderColor = Selected_Bordercolour
            Me.State = ItemTypeBoxState.Selected
        End If
    End Sub

    ''' <summary>
    ''' Restores the normal colours from either the highlit or the selected state.
    ''' </summary>
    Public Sub DeSelect() Implements IDisplayItemType.DeSelect
        If Me.State <> ItemTypeBoxState.Normal Then
            lblName.Appearance.BackColor = Normal_Backcolour
            lblName.Appearance.ForeColor = Normal_Forecolour
            lblName.Appearance.BorderColor = Normal_Bordercolour
            Me.State = ItemTypeBoxState.Normal
        End If
    End Sub
#End Region

End Class
