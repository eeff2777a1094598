' Stands in for Infragistics.Win.UltraWinToolbars (UltraToolbarsManager, UltraToolbar, ButtonTool,
' tool properties, dock areas, ToolClick): toolbars shown as Windows Forms ToolStrips in the dock
' areas of the container the manager docks within.
Imports System.ComponentModel
Imports Infragistics.Win

Namespace Win.UltraWinToolbars

    Public Enum DockedPosition
        Top = 0
        Bottom
        Left
        Right
    End Enum

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class AppearancesSmall
        Public Property Appearance As Appearance
    End Class

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class SharedProps
        Private mstrCaption As String = ""
        Private mblnVisible As Boolean = True
        Private mblnEnabled As Boolean = True

        Friend Event Changed As EventHandler

        Public ReadOnly Property AppearancesSmall As New AppearancesSmall
        ''' <summary>
        ''' Changing ToolTipText raises no Changed event, so unlike Infragistics a button that is
        ''' already shown keeps its old tooltip until the dock areas are built again.
        ''' </summary>
        Public Property ToolTipText As String = ""

        Public Property Caption As String
            Get
                Return mstrCaption
            End Get
            Set(ByVal value As String)
                mstrCaption = If(value, "")
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return mblnVisible
            End Get
            Set(ByVal value As Boolean)
                mblnVisible = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return mblnEnabled
            End Get
            Set(ByVal value As Boolean)
                mblnEnabled = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
    End Class

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class InstanceProps
        Public ReadOnly Property AppearancesSmall As New AppearancesSmall
    End Class

    Public MustInherit Class ToolBase
        Private ReadOnly mzSharedProps As New SharedProps

        Protected Sub New(ByVal rstrKey As String)
            Key = rstrKey
        End Sub

        Public ReadOnly Property Key As String
        Public ReadOnly Property InstanceProps As New InstanceProps
        Friend Property Manager As UltraToolbarsManager

        ''' <summary>The properties shared by every instance of the tool: those of the manager's root tool.</summary>
        Public ReadOnly Property SharedProps As SharedProps
            Get
                Dim lzRoot As ToolBase = Manager?.RootTool(Key)
                If lzRoot IsNot Nothing AndAlso lzRoot IsNot Me Then Return lzRoot.SharedProps
                Return mzSharedProps
            End Get
        End Property
    End Class

    Public Class ButtonTool
        Inherits ToolBase

        Public Sub New(ByVal rstrKey As String)
            MyBase.New(rstrKey)
        End Sub
    End Class

    Public Class ToolsCollection
        Inherits System.Collections.ObjectModel.Collection(Of ToolBase)

        Default Public Overloads ReadOnly Property Item(ByVal rstrKey As String) As ToolBase
            Get
                Return Me.First(Function(t) t.Key = rstrKey)
            End Get
        End Property

        Public Function Exists(ByVal rstrKey As String) As Boolean
            Return Me.Any(Function(t) t.Key = rstrKey)
        End Function

        Public Sub AddRange(ByVal rzTools As ToolBase())
            For Each lzTool As ToolBase In rzTools
                Add(lzTool)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' These settings are only stored: toolbars here can never be docked elsewhere, hidden or
    ''' customized by the user, whatever the settings say, unlike Infragistics toolbars.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class ToolbarSettings
        Public Property AllowCustomize As DefaultableBoolean
        Public Property AllowDockBottom As DefaultableBoolean
        Public Property AllowDockLeft As DefaultableBoolean
        Public Property AllowDockRight As DefaultableBoolean
        Public Property AllowHiding As DefaultableBoolean
        Public Property Appearance As Appearance
    End Class

    Public Class UltraToolbar
        Public Sub New(ByVal rstrKey As String)
            Key = rstrKey
        End Sub

        Public ReadOnly Property Key As String
        Public Property Text As String = ""
        Public Property DockedColumn As Integer
        Public Property DockedRow As Integer
        Public Property DockedPosition As DockedPosition = DockedPosition.Top
        Public ReadOnly Property Settings As New ToolbarSettings
        Public ReadOnly Property Tools As New ToolsCollection
    End Class

    Public Class UltraToolbarsCollection
        Inherits System.Collections.ObjectModel.Collection(Of UltraToolbar)

        Default Public Overloads ReadOnly Property Item(ByVal rstrKey As String) As UltraToolbar
            Get
                Return Me.First(Function(t) t.Key = rstrKey)
            End Get
        End Property

        Public Sub AddRange(ByVal rzToolbars As UltraToolbar())
            For Each lzToolbar As UltraToolbar In rzToolbars
                Add(lzToolbar)
            Next
        End Sub
    End Class

    Public Class ToolClickEventArgs
        Inherits EventArgs

        Public Sub New(ByVal rzTool As ToolBase)
            Tool = rzTool
        End Sub

        Public ReadOnly Property Tool As ToolBase
    End Class

    Public Delegate Sub ToolClickEventHandler(ByVal sender As Object, ByVal e As ToolClickEventArgs)

    Public Class UltraToolbarsDockArea
        Inherits Panel

        Private mzManager As UltraToolbarsManager
        Private meDockedPosition As DockedPosition

        Public Property DockedPosition As DockedPosition
            Get
                Return meDockedPosition
            End Get
            Set(ByVal value As DockedPosition)
                meDockedPosition = value
                Dock = {DockStyle.Top, DockStyle.Bottom, DockStyle.Left, DockStyle.Right, DockStyle.None}(value)
            End Set
        End Property

        Public Property ToolbarsManager As UltraToolbarsManager
            Get
                Return mzManager
            End Get
            Set(ByVal value As UltraToolbarsManager)
                mzManager = value
                value?.Register(Me)
            End Set
        End Property

        ''' <summary>Shows the manager's toolbars docked at this position, one ToolStrip per toolbar row.</summary>
        Friend Sub Build()
            SuspendLayout()
            For Each lzOld As Control In Controls.OfType(Of ToolStrip).ToArray
                Controls.Remove(lzOld)
                lzOld.Dispose()
            Next
            Dim lzBars As List(Of UltraToolbar) = mzManager.Toolbars.Where(Function(t) t.DockedPosition = meDockedPosition).OrderByDescending(Function(t) t.DockedRow).ThenByDescending(Function(t) t.DockedColumn).ToList
            Dim liSize As Integer = 0
            For Each lzBar As UltraToolbar In lzBars
                Dim lzStrip As New ToolStrip With {.Dock = If(Dock = DockStyle.Left OrElse Dock = DockStyle.Right, Dock, DockStyle.Top), .GripStyle = ToolStripGripStyle.Hidden, .Text = lzBar.Text}
                If lzBar.Settings.Appearance IsNot Nothing AndAlso Not lzBar.Settings.Appearance.BackColor.IsEmpty Then lzStrip.BackColor = lzBar.Settings.Appearance.BackColor
                For Each lzTool As ToolBase In lzBar.Tools
                    lzStrip.Items.Add(mzManager.CreateItem(lzTool))
                Next
                Controls.Add(lzStrip)
                liSize += If(lzStrip.Dock = DockStyle.Top, lzStrip.PreferredSize.Height, lzStrip.PreferredSize.Width)
            Next
            If Dock = DockStyle.Top OrElse Dock = DockStyle.Bottom Then Height = liSize Else Width = liSize
            ResumeLayout()
        End Sub
    End Class

    Public Class UltraToolbarsManager
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly mzDockAreas As New List(Of UltraToolbarsDockArea)
        Private ReadOnly mzTools As New ToolsCollection
        Private mblnInitializing As Boolean
        Private ReadOnly mzItems As New List(Of KeyValuePair(Of ToolBase, ToolStripItem))

        Public Event ToolClick As ToolClickEventHandler

        Public Sub New(Optional ByVal rzContainer As IContainer = Nothing)
            rzContainer?.Add(Me)
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Tools As ToolsCollection
            Get
                Return mzTools
            End Get
        End Property

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Toolbars As New UltraToolbarsCollection
        ''' <summary>
        ''' These five properties are stored but read nowhere here. For example, the manager's
        ''' Appearance does not color the toolbars as it does in Infragistics.
        ''' </summary>
        Public Property AlwaysShowMenusExpanded As DefaultableBoolean
        Public Property Appearance As Appearance
        Public Property DesignerFlags As Integer
        Public Property DockWithinContainer As Control
        Public Property ShowFullMenusDelay As Integer

        Friend Function RootTool(ByVal rstrKey As String) As ToolBase
            Return mzTools.FirstOrDefault(Function(t) t.Key = rstrKey)
        End Function

        Friend Sub Register(ByVal rzArea As UltraToolbarsDockArea)
            If Not mzDockAreas.Contains(rzArea) Then mzDockAreas.Add(rzArea)
            If Not mblnInitializing Then rzArea.Build()
        End Sub

        ''' <summary>
        ''' Every tool, whatever its class, becomes a plain ToolStripButton here, whereas
        ''' Infragistics shows each tool type in its own way.
        ''' </summary>
        Friend Function CreateItem(ByVal rzTool As ToolBase) As ToolStripItem
            rzTool.Manager = Me
            Dim lzButton As New ToolStripButton With {.DisplayStyle = ToolStripItemDisplayStyle.Image}
            AddHandler lzButton.Click, Sub(s, e) RaiseEvent ToolClick(Me, New ToolClickEventArgs(rzTool))
            mzItems.Add(New KeyValuePair(Of ToolBase, ToolStripItem)(rzTool, lzButton))
            RemoveHandler rzTool.SharedProps.Changed, AddressOf SharedProps_Changed
            AddHandler rzTool.SharedProps.Changed, AddressOf SharedProps_Changed
            UpdateItem(rzTool, lzButton)
            Return lzButton
        End Function

        Private Sub UpdateItem(ByVal rzTool As ToolBase, ByVal rzItem As ToolStripItem)
            Dim lzShared As SharedProps = rzTool.SharedProps
            rzItem.Text = lzShared.Caption
            rzItem.ToolTipText = If(lzShared.ToolTipText <> "", lzShared.ToolTipText, lzShared.Caption)
            rzItem.Visible = lzShared.Visible
            rzItem.Enabled = lzShared.Enabled
            Dim lzLook As Appearance = If(rzTool.InstanceProps.AppearancesSmall.Appearance, lzShared.AppearancesSmall.Appearance)
            rzItem.Image = lzLook?.GetImage(Nothing)
            rzItem.DisplayStyle = If(rzItem.Image Is Nothing, ToolStripItemDisplayStyle.Text, ToolStripItemDisplayStyle.Image)
        End Sub

        Private Sub SharedProps_Changed(ByVal sender As Object, ByVal e As EventArgs)
            For Each lzPair As KeyValuePair(Of ToolBase, ToolStripItem) In mzItems
                If lzPair.Key.SharedProps Is sender Then UpdateItem(lzPair.Key, lzPair.Value)
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            mblnInitializing = True
        End Sub

        ''' <summary>
        ''' Toolbars or tools added after EndInit only appear when a dock area registers again. In
        ''' Infragistics they show at once.
        ''' </summary>
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            mblnInitializing = False
            mzItems.Clear()
            For Each lzArea As UltraToolbarsDockArea In mzDockAreas
                lzArea.Build()
            Next
        End Sub
    End Class

End Namespace
