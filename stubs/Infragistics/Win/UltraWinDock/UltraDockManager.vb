' Stands in for Infragistics.Win.UltraWinDock (UltraDockManager, dock area and control panes, the
' docking area, unpinned tab areas and the auto-hide fly-out): a side panel that is either pinned
' beside the host's content or folded into a tab that flies the panel out when clicked.
Imports System.ComponentModel
Imports Infragistics.Win

Namespace Win.UltraWinDock

    ''' <summary>
    ''' Only floating and left docking exist here; the library's DockedLocation also has
    ''' DockedRight, DockedTop and DockedBottom.
    ''' </summary>
    Public Enum DockedLocation
        Floating = 0
        DockedLeft
    End Enum

    Public Enum AnimationSpeed
        [Default] = 0
        Disabled
        Medium
    End Enum

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class PaneSettings
        Public Property Appearance As Appearance
        Public Property ActiveTabAppearance As Appearance
    End Class

    Public MustInherit Class DockablePaneBase
        Public Property Text As String = ""
        Public Property Size As Size
        Public ReadOnly Property Settings As New PaneSettings
        Friend Property Manager As UltraDockManager
    End Class

    Public Class DockableControlPane
        Inherits DockablePaneBase

        Private mblnPinned As Boolean = True

        Public Sub New(ByVal rzId As Guid, ByVal rzParentId As Guid, ByVal riIndex As Integer, ByVal rzAreaId As Guid, ByVal riAreaIndex As Integer)
            ' Only the id is kept: the parent id, both indexes and the area id are ignored here,
            ' as is the id given to DockAreaPane, while the library's panes keep them.
            Id = rzId
        End Sub

        Public ReadOnly Property Id As Guid

        Public Property Control As Control
        Public Property FlyoutSize As Size
        Public Property OriginalControlBounds As Rectangle
        Friend Property Area As DockAreaPane

        Public Property Pinned As Boolean
            Get
                Return mblnPinned
            End Get
            Set(ByVal value As Boolean)
                mblnPinned = value
                Manager?.ApplyState()
            End Set
        End Property
    End Class

    Public Class DockAreaPane
        Inherits DockablePaneBase

        Public Sub New(ByVal reLocation As DockedLocation, ByVal rzId As Guid)
            DockedLocation = reLocation
        End Sub

        Public ReadOnly Property DockedLocation As DockedLocation
        Public ReadOnly Property Panes As New DockablePanesCollection(Me)
    End Class

    Public Class DockablePanesCollection
        Inherits System.Collections.ObjectModel.Collection(Of DockablePaneBase)

        Private ReadOnly mzArea As DockAreaPane

        Friend Sub New(ByVal rzArea As DockAreaPane)
            mzArea = rzArea
        End Sub

        Public Sub AddRange(ByVal rzPanes As DockablePaneBase())
            For Each lzPane As DockablePaneBase In rzPanes
                Add(lzPane)
                If TypeOf lzPane Is DockableControlPane Then DirectCast(lzPane, DockableControlPane).Area = mzArea
            Next
        End Sub
    End Class

    Public Class DockAreasCollection
        Inherits System.Collections.ObjectModel.Collection(Of DockAreaPane)

        Public Sub AddRange(ByVal rzAreas As DockAreaPane())
            For Each lzArea As DockAreaPane In rzAreas
                Add(lzArea)
            Next
        End Sub
    End Class

    Public Class DockAreaControlBase
        Inherits Panel

        Private mzOwner As UltraDockManager

        Public Property Owner As UltraDockManager
            Get
                Return mzOwner
            End Get
            Set(ByVal value As UltraDockManager)
                mzOwner = value
                value?.Register(Me)
            End Set
        End Property
    End Class

    Public Class WindowDockingArea
        Inherits DockAreaControlBase
    End Class

    Public Class DockableWindow
        Inherits DockAreaControlBase
    End Class

    Public Class AutoHideControl
        Inherits DockAreaControlBase
    End Class

    Public Class UnpinnedTabArea
        Inherits DockAreaControlBase

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Owner Is Nothing OrElse Width = 0 OrElse Height = 0 Then Return
            Dim liY As Integer = 4
            For Each lzPane As DockableControlPane In Owner.ControlPanes.Where(Function(p) Not p.Pinned)
                Dim lzSize As Size = TextRenderer.MeasureText(lzPane.Text, Font)
                Dim lzRect As New Rectangle(2, liY, Width - 4, lzSize.Width + 12)
                e.Graphics.FillRectangle(SystemBrushes.ControlLight, lzRect)
                e.Graphics.DrawRectangle(SystemPens.ControlDark, lzRect)
                Dim lzState As Drawing2D.GraphicsState = e.Graphics.Save()
                e.Graphics.TranslateTransform(lzRect.Right - 4, lzRect.Y + 6)
                e.Graphics.RotateTransform(90)
                Using lzBrush As New SolidBrush(ForeColor)
                    e.Graphics.DrawString(lzPane.Text, Font, lzBrush, 0, 0)
                End Using
                e.Graphics.Restore(lzState)
                liY = lzRect.Bottom + 4
            Next
        End Sub

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            Owner?.ToggleFlyout()
        End Sub
    End Class

    Public Class UltraDockManager
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly mzAreas As New List(Of DockAreaControlBase)
        Private mblnVisible As Boolean = True
        Private mblnInitializing As Boolean

        Public Sub New(Optional ByVal rzContainer As IContainer = Nothing)
            rzContainer?.Add(Me)
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property DockAreas As New DockAreasCollection
        ''' <summary>
        ''' HostControl, AnimationSpeed, AutoHideDelay, the two appearances, UnpinnedTabStyle and
        ''' ShowCloseButton are only stored; the fly-out here shows or hides at once on a tab-area
        ''' click and never hides by itself, unlike the library's animated auto-hide.
        ''' </summary>
        Public Property HostControl As Control
        Public Property AnimationSpeed As AnimationSpeed
        Public Property AutoHideDelay As Integer
        Public Property SplitterBarAppearance As Appearance
        Public Property UnpinnedTabAreaAppearance As Appearance
        Public Property UnpinnedTabStyle As UltraWinTabs.TabStyle
        Public Property ShowCloseButton As Boolean = True

        Public ReadOnly Property ControlPanes As List(Of DockableControlPane)
            Get
                Return DockAreas.SelectMany(Function(a) a.Panes.OfType(Of DockableControlPane)).ToList
            End Get
        End Property

        Public Property Visible As Boolean
            Get
                Return mblnVisible
            End Get
            Set(ByVal value As Boolean)
                mblnVisible = value
                ApplyState()
            End Set
        End Property

        Friend Sub Register(ByVal rzArea As DockAreaControlBase)
            If Not mzAreas.Contains(rzArea) Then mzAreas.Add(rzArea)
        End Sub

        Public Sub PinAll()
            For Each lzPane As DockableControlPane In ControlPanes
                lzPane.Pinned = True
            Next
        End Sub

        Public Sub UnpinAll()
            For Each lzPane As DockableControlPane In ControlPanes
                lzPane.Pinned = False
            Next
        End Sub

        Private Function AreaOf(Of T As DockAreaControlBase)() As T
            Return mzAreas.OfType(Of T).FirstOrDefault
        End Function

        ''' <summary>Puts each pane's window in the docking area (pinned) or in the hidden fly-out (unpinned).</summary>
        Friend Sub ApplyState()
            If mblnInitializing Then Return
            Dim lzDocking As WindowDockingArea = AreaOf(Of WindowDockingArea)()
            Dim lzFlyout As AutoHideControl = AreaOf(Of AutoHideControl)()
            Dim lzWindow As DockableWindow = AreaOf(Of DockableWindow)()
            ' Only the first control pane is laid out, and its Pinned state decides for the whole
            ' manager, whereas the library places every pane of every dock area on its own.
            Dim lzPane As DockableControlPane = ControlPanes.FirstOrDefault
            If lzPane Is Nothing Then Return
            For Each lzPaneEach As DockableControlPane In ControlPanes
                lzPaneEach.Manager = Me
            Next
            If lzWindow IsNot Nothing AndAlso lzPane.Control IsNot Nothing AndAlso lzPane.Control.Parent IsNot lzWindow Then
                lzWindow.Controls.Add(lzPane.Control)
            End If
            If lzPane.Control IsNot Nothing Then lzPane.Control.Dock = DockStyle.Fill
            Dim liWidth As Integer = If(lzPane.Area IsNot Nothing AndAlso lzPane.Area.Size.Width > 0, lzPane.Area.Size.Width, If(lzPane.FlyoutSize.Width > 0, lzPane.FlyoutSize.Width, 160))
            If lzWindow IsNot Nothing Then lzWindow.Dock = DockStyle.Fill
            If lzPane.Pinned Then
                If lzDocking IsNot Nothing AndAlso lzWindow IsNot Nothing Then lzDocking.Controls.Add(lzWindow)
                If lzDocking IsNot Nothing Then
                    lzDocking.Width = liWidth
                    lzDocking.Visible = mblnVisible
                End If
                If lzFlyout IsNot Nothing Then lzFlyout.Visible = False
            Else
                If lzFlyout IsNot Nothing AndAlso lzWindow IsNot Nothing Then lzFlyout.Controls.Add(lzWindow)
                If lzDocking IsNot Nothing Then lzDocking.Visible = False
                If lzFlyout IsNot Nothing Then
                    lzFlyout.Visible = False
                    lzFlyout.Width = If(lzPane.FlyoutSize.Width > 0, lzPane.FlyoutSize.Width, liWidth)
                End If
            End If
            For Each lzTabs As UnpinnedTabArea In mzAreas.OfType(Of UnpinnedTabArea)
                Dim lblnHasTabs As Boolean = mblnVisible AndAlso Not lzPane.Pinned AndAlso lzTabs.Dock = DockStyle.Left
                lzTabs.Width = If(lblnHasTabs, 24, 0)
                lzTabs.Visible = lblnHasTabs
                lzTabs.Invalidate()
            Next
        End Sub

        ''' <summary>Shows or hides the fly-out of the unpinned pane beside its tab area.</summary>
        Friend Sub ToggleFlyout()
            Dim lzFlyout As AutoHideControl = AreaOf(Of AutoHideControl)()
            Dim lzTabs As UnpinnedTabArea = mzAreas.OfType(Of UnpinnedTabArea).FirstOrDefault(Function(a) a.Visible)
            If lzFlyout Is Nothing OrElse lzTabs Is Nothing Then Return
            lzFlyout.Visible = Not lzFlyout.Visible
            If lzFlyout.Visible Then
                lzFlyout.SetBounds(lzTabs.Right, lzTabs.Top, lzFlyout.Width, lzTabs.Height)
                lzFlyout.BringToFront()
            End If
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            mblnInitializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            mblnInitializing = False
            ApplyState()
        End Sub
    End Class

End Namespace
