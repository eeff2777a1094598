' Stands in for Infragistics.Win.UltraWinTabControl (UltraTabControl, UltraTabStripControl, UltraTab,
' UltraTabPageControl, UltraTabSharedControlsPage, the selected-tab events) and UltraWinTabs.TabStyle:
' a row of drawn tabs over the page of the selected tab.
Imports System.ComponentModel
Imports Infragistics.Win

Namespace Win.UltraWinTabs

    Public Enum TabStyle
        [Default] = 0
        Flat
    End Enum

End Namespace

Namespace Win.UltraWinTabControl

    Public MustInherit Class UltraTabControlBase
        Inherits Control
        Implements ISupportInitialize

        Private Const HeaderHeight As Integer = 22
        Private ReadOnly mzTabs As UltraTabsCollection
        Private mzSelectedTab As UltraTab
        Private mzSharedControlsPage As UltraTabSharedControlsPage
        Private mzHotTab As UltraTab
        Private mblnInitializing As Boolean
        Private WithEvents mzTabHeaderAreaAppearance As Appearance

        Public Event SelectedTabChanging As SelectedTabChangingEventHandler
        Public Event SelectedTabChanged As SelectedTabChangedEventHandler

        Protected Sub New()
            mzTabs = New UltraTabsCollection(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Tabs As UltraTabsCollection
            Get
                Return mzTabs
            End Get
        End Property

        Public Property SharedControlsPage As UltraTabSharedControlsPage
            Get
                Return mzSharedControlsPage
            End Get
            Set(ByVal value As UltraTabSharedControlsPage)
                mzSharedControlsPage = value
                If value IsNot Nothing AndAlso Not Controls.Contains(value) Then Controls.Add(value)
                PerformLayout()
            End Set
        End Property

        Public ReadOnly Property SharedControls As Control.ControlCollection
            Get
                If mzSharedControlsPage Is Nothing Then SharedControlsPage = New UltraTabSharedControlsPage
                Return mzSharedControlsPage.Controls
            End Get
        End Property

        Public Property TabHeaderAreaAppearance As Appearance
            Get
                If mzTabHeaderAreaAppearance Is Nothing Then mzTabHeaderAreaAppearance = New Appearance
                Return mzTabHeaderAreaAppearance
            End Get
            Set(ByVal value As Appearance)
                mzTabHeaderAreaAppearance = value
                Invalidate()
            End Set
        End Property

        Private Sub mzTabHeaderAreaAppearance_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles mzTabHeaderAreaAppearance.Changed
            Invalidate()
        End Sub

        Public Property BackColorInternal As Color
            Get
                Return BackColor
            End Get
            Set(ByVal value As Color)
                BackColor = value
            End Set
        End Property

        Public Property UseHotTracking As DefaultableBoolean
        ''' <summary>
        ''' AllowTabMoving, ShowTabListButton and Style are stored only. Tabs cannot be dragged, no
        ''' tab list button is drawn, and every style paints the same, unlike the library control,
        ''' where these change behaviour and look.
        ''' </summary>
        Public Property AllowTabMoving As Boolean
        Public Property ShowTabListButton As DefaultableBoolean
        Public Property Style As UltraWinTabs.TabStyle

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property SelectedTab As UltraTab
            Get
                Return mzSelectedTab
            End Get
            Set(ByVal value As UltraTab)
                SelectTab(value)
            End Set
        End Property

        ''' <summary>Makes the tab current unless a SelectedTabChanging handler cancels; False when cancelled.</summary>
        Friend Function SelectTab(ByVal rzTab As UltraTab) As Boolean
            If rzTab Is mzSelectedTab Then Return True
            If rzTab IsNot Nothing AndAlso Not mblnInitializing Then
                Dim lzArgs As New SelectedTabChangingEventArgs(rzTab)
                RaiseEvent SelectedTabChanging(Me, lzArgs)
                If lzArgs.Cancel Then Return False
            End If
            mzSelectedTab = rzTab
            ShowSelectedPage()
            Invalidate()
            If Not mblnInitializing Then RaiseEvent SelectedTabChanged(Me, New SelectedTabChangedEventArgs(rzTab))
            Return True
        End Function

        Friend Sub OnTabsChanged()
            If mzSelectedTab IsNot Nothing AndAlso (mzSelectedTab.Control IsNot Me OrElse Not mzSelectedTab.Visible) Then mzSelectedTab = Nothing
            If mzSelectedTab Is Nothing Then
                Dim lzFirst As UltraTab = mzTabs.FirstOrDefault(Function(t) t.Visible)
                If lzFirst IsNot Nothing Then SelectTab(lzFirst) Else ShowSelectedPage()
            Else
                ShowSelectedPage()
            End If
            Invalidate()
        End Sub

        Private Sub ShowSelectedPage()
            For Each lzTab As UltraTab In mzTabs
                If lzTab.TabPage IsNot Nothing AndAlso lzTab IsNot mzSelectedTab Then lzTab.TabPage.Visible = False
            Next
            If mzSelectedTab?.TabPage IsNot Nothing Then
                If Not Controls.Contains(mzSelectedTab.TabPage) Then Controls.Add(mzSelectedTab.TabPage)
                mzSelectedTab.TabPage.Visible = True
                mzSelectedTab.TabPage.BringToFront()
            End If
            PerformLayout()
        End Sub

        Protected ReadOnly Property PageBounds As Rectangle
            Get
                Return New Rectangle(1, HeaderHeight + 1, Math.Max(0, Width - 2), Math.Max(0, Height - HeaderHeight - 2))
            End Get
        End Property

        Protected Overrides Sub OnLayout(ByVal levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            For Each lzChild As Control In Controls
                If TypeOf lzChild Is UltraTabPageControl Then lzChild.Bounds = PageBounds
            Next
        End Sub

        ''' <summary>
        ''' Headers sit in a single row of fixed height, one after another from the left, and are
        ''' cut off past the right edge; no scroll buttons or extra rows appear as they can in the
        ''' library control.
        ''' </summary>
        Private Function HeaderRects() As List(Of KeyValuePair(Of UltraTab, Rectangle))
            Dim lzRects As New List(Of KeyValuePair(Of UltraTab, Rectangle))
            Dim liX As Integer = 2
            Using lzGraphics As Graphics = CreateGraphics()
                For Each lzTab As UltraTab In mzTabs
                    If Not lzTab.Visible Then Continue For
                    Dim liWidth As Integer = TextRenderer.MeasureText(lzGraphics, lzTab.Text, Font).Width + 16
                    lzRects.Add(New KeyValuePair(Of UltraTab, Rectangle)(lzTab, New Rectangle(liX, 2, liWidth, HeaderHeight - 1)))
                    liX += liWidth
                Next
            End Using
            Return lzRects
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim lzHeaderBack As Color = If(mzTabHeaderAreaAppearance IsNot Nothing AndAlso Not mzTabHeaderAreaAppearance.BackColor.IsEmpty, mzTabHeaderAreaAppearance.BackColor, BackColor)
            Using lzBrush As New SolidBrush(lzHeaderBack)
                e.Graphics.FillRectangle(lzBrush, 0, 0, Width, HeaderHeight)
            End Using
            e.Graphics.DrawRectangle(SystemPens.ControlDark, 0, HeaderHeight, Width - 1, Height - HeaderHeight - 1)
            For Each lzPair As KeyValuePair(Of UltraTab, Rectangle) In HeaderRects()
                Dim lzRect As Rectangle = lzPair.Value
                Dim lblnSelected As Boolean = lzPair.Key Is mzSelectedTab
                If Not lblnSelected Then lzRect = New Rectangle(lzRect.X, lzRect.Y + 2, lzRect.Width, lzRect.Height - 2)
                Dim lzBack As Color = If(lblnSelected, SystemColors.Window, If(lzPair.Key Is mzHotTab AndAlso UseHotTracking = DefaultableBoolean.True, SystemColors.ControlLight, SystemColors.Control))
                If lzPair.Key.HasAppearance AndAlso Not lzPair.Key.Appearance.BackColor.IsEmpty Then lzBack = lzPair.Key.Appearance.BackColor
                Using lzBrush As New SolidBrush(lzBack)
                    e.Graphics.FillRectangle(lzBrush, lzRect)
                End Using
                e.Graphics.DrawRectangle(SystemPens.ControlDark, lzRect.X, lzRect.Y, lzRect.Width - 1, lzRect.Height)
                If lblnSelected Then e.Graphics.DrawLine(SystemPens.Window, lzRect.X + 1, HeaderHeight, lzRect.Right - 2, HeaderHeight)
                Dim lzFore As Color = If(lzPair.Key.HasAppearance AndAlso Not lzPair.Key.Appearance.ForeColor.IsEmpty, lzPair.Key.Appearance.ForeColor, ForeColor)
                TextRenderer.DrawText(e.Graphics, lzPair.Key.Text, Font, lzRect, If(Enabled, lzFore, SystemColors.GrayText), TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine)
            Next
        End Sub

        Private Function TabAt(ByVal rzPoint As Point) As UltraTab
            If rzPoint.Y > HeaderHeight Then Return Nothing
            For Each lzPair As KeyValuePair(Of UltraTab, Rectangle) In HeaderRects()
                If lzPair.Value.Contains(rzPoint) Then Return lzPair.Key
            Next
            Return Nothing
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Dim lzTab As UltraTab = TabAt(e.Location)
            If lzTab IsNot Nothing AndAlso lzTab.Enabled AndAlso e.Button = MouseButtons.Left Then
                SelectTab(lzTab)
                Focus()
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim lzTab As UltraTab = TabAt(e.Location)
            If lzTab IsNot mzHotTab Then
                mzHotTab = lzTab
                Invalidate(New Rectangle(0, 0, Width, HeaderHeight + 1))
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            mzHotTab = Nothing
            Invalidate(New Rectangle(0, 0, Width, HeaderHeight + 1))
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Return keyData = Keys.Left OrElse keyData = Keys.Right OrElse MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            Dim lzVisible As List(Of UltraTab) = mzTabs.Where(Function(t) t.Visible AndAlso t.Enabled).ToList
            Dim liIndex As Integer = lzVisible.IndexOf(mzSelectedTab)
            If e.KeyCode = Keys.Right AndAlso liIndex < lzVisible.Count - 1 Then SelectTab(lzVisible(liIndex + 1))
            If e.KeyCode = Keys.Left AndAlso liIndex > 0 Then SelectTab(lzVisible(liIndex - 1))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            mblnInitializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            mblnInitializing = False
            OnTabsChanged()
        End Sub
    End Class

    Public Class UltraTabControl
        Inherits UltraTabControlBase

        Public Sub New()
            Size = New Size(200, 100)
        End Sub
    End Class

    Public Class UltraTabStripControl
        Inherits UltraTabControlBase

        Protected Overrides Sub OnLayout(ByVal levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            If SharedControlsPage IsNot Nothing Then
                SharedControlsPage.Bounds = PageBounds
                SharedControlsPage.Visible = True
            End If
        End Sub
    End Class

    Public Class UltraTabPageControl
        Inherits Panel

        Public Sub New()
            Visible = False
        End Sub

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property Tab As UltraTab
    End Class

    Public Class UltraTabSharedControlsPage
        Inherits UltraTabPageControl
    End Class

    Public Class UltraTab
        Private mstrText As String = ""
        Private mblnVisible As Boolean = True
        Private mzTabPage As UltraTabPageControl
        Private mzAppearance As Appearance

        Public Sub New(Optional ByVal rstrKey As String = "")
            Key = rstrKey
        End Sub

        Friend Property Control As UltraTabControlBase
        Public Property Key As String = ""
        Public Property Tag As Object
        Public Property Enabled As Boolean = True

        Public Property Text As String
            Get
                Return mstrText
            End Get
            Set(ByVal value As String)
                mstrText = If(value, "")
                Control?.Invalidate()
            End Set
        End Property

        Public Property TabPage As UltraTabPageControl
            Get
                Return mzTabPage
            End Get
            Set(ByVal value As UltraTabPageControl)
                mzTabPage = value
                If value IsNot Nothing Then value.Tab = Me
                Control?.OnTabsChanged()
            End Set
        End Property

        Public Property Appearance As Appearance
            Get
                If mzAppearance Is Nothing Then mzAppearance = New Appearance
                Return mzAppearance
            End Get
            Set(ByVal value As Appearance)
                mzAppearance = value
                Control?.Invalidate()
            End Set
        End Property

        Friend ReadOnly Property HasAppearance As Boolean
            Get
                Return mzAppearance IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property Index As Integer
            Get
                If Control Is Nothing Then Return -1
                Return Control.Tabs.IndexOf(Me)
            End Get
        End Property

        Public Property Visible As Boolean
            Get
                Return mblnVisible
            End Get
            Set(ByVal value As Boolean)
                mblnVisible = value
                Control?.OnTabsChanged()
            End Set
        End Property

        Public Property Selected As Boolean
            Get
                Return Control IsNot Nothing AndAlso Control.SelectedTab Is Me
            End Get
            Set(ByVal value As Boolean)
                If value AndAlso Control IsNot Nothing Then Control.SelectTab(Me)
            End Set
        End Property
    End Class

    Public Class UltraTabsCollection
        Inherits System.Collections.ObjectModel.Collection(Of UltraTab)

        Private ReadOnly mzOwner As UltraTabControlBase

        Friend Sub New(ByVal rzOwner As UltraTabControlBase)
            mzOwner = rzOwner
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal rstrKey As String) As UltraTab
            Get
                Dim lzTab As UltraTab = Me.FirstOrDefault(Function(t) String.Equals(t.Key, rstrKey, StringComparison.OrdinalIgnoreCase))
                If lzTab Is Nothing Then Throw New ArgumentException("No tab has the key " & rstrKey)
                Return lzTab
            End Get
        End Property

        Public Function Exists(ByVal rstrKey As String) As Boolean
            Return Me.Any(Function(t) String.Equals(t.Key, rstrKey, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Overloads Function Add(ByVal rstrKey As String, ByVal rstrText As String) As UltraTab
            Dim lzTab As New UltraTab(rstrKey) With {.Text = rstrText}
            Add(lzTab)
            Return lzTab
        End Function

        Public Overloads Function Insert(ByVal riIndex As Integer, ByVal rstrKey As String, ByVal rstrText As String) As UltraTab
            Dim lzTab As New UltraTab(rstrKey) With {.Text = rstrText}
            Insert(riIndex, lzTab)
            Return lzTab
        End Function

        Public Sub AddRange(ByVal rzTabs As UltraTab())
            For Each lzTab As UltraTab In rzTabs
                Add(lzTab)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal riIndex As Integer, ByVal rzItem As UltraTab)
            MyBase.InsertItem(riIndex, rzItem)
            rzItem.Control = mzOwner
            If TypeOf mzOwner Is UltraTabControl AndAlso rzItem.TabPage Is Nothing Then rzItem.TabPage = New UltraTabPageControl
            mzOwner.OnTabsChanged()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal riIndex As Integer)
            Dim lzTab As UltraTab = Me(riIndex)
            MyBase.RemoveItem(riIndex)
            lzTab.Control = Nothing
            If lzTab.TabPage IsNot Nothing Then lzTab.TabPage.Visible = False
            mzOwner.OnTabsChanged()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each lzTab As UltraTab In Me
                lzTab.Control = Nothing
                If lzTab.TabPage IsNot Nothing Then lzTab.TabPage.Visible = False
            Next
            MyBase.ClearItems()
            mzOwner.OnTabsChanged()
        End Sub
    End Class

    Public Class SelectedTabChangingEventArgs
        Inherits CancelEventArgs

        Public Sub New(ByVal rzTab As UltraTab)
            Tab = rzTab
        End Sub

        Public ReadOnly Property Tab As UltraTab
    End Class

    Public Class SelectedTabChangedEventArgs
        Inherits EventArgs

        Public Sub New(ByVal rzTab As UltraTab)
            Tab = rzTab
        End Sub

        Public ReadOnly Property Tab As UltraTab
    End Class

    Public Delegate Sub SelectedTabChangingEventHandler(ByVal sender As Object, ByVal e As SelectedTabChangingEventArgs)
    Public Delegate Sub SelectedTabChangedEventHandler(ByVal sender As Object, ByVal e As SelectedTabChangedEventArgs)

End Namespace
