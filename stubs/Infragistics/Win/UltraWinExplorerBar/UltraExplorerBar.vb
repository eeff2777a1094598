' Stands in for Infragistics.Win.UltraWinExplorerBar (UltraExplorerBar, groups, items, container
' controls, settings, ItemClick): a vertical bar of group headers, each opening onto its items or
' onto a container of controls.
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinScrollBar

Namespace Win.UltraWinExplorerBar

    Public Enum GroupStyle
        [Default] = 0
        ControlContainer
    End Enum

    Public Enum ItemSortType
        [Default] = 0
        Ascending
    End Enum

    Public Enum ItemDragStyle
        [Default] = 0
        Enabled
    End Enum

    Public Enum ItemHotTrackStyle
        [Default] = 0
        ItemTextColorAndAppearance
    End Enum

    Public Enum UltraExplorerBarStyle
        [Default] = 0
        Listbar
        OutlookNavigationPane
    End Enum

    Public Enum UltraExplorerBarViewStyle
        [Default] = 0
        VisualStudio2005
    End Enum

    Public Enum AnimationSpeed
        [Default] = 0
        Medium
    End Enum

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class AppearancesHolder
        Public Property Appearance As Appearance
        Public Property HeaderAppearance As Appearance
        Public Property ActiveHeaderAppearance As Appearance
        Public Property NavigationPaneHeaderAppearance As Appearance
        Public Property SelectedAppearance As Appearance

        Friend Sub New()
            Appearance = New Appearance
        End Sub
    End Class

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class GroupSettings
        Public Property Style As GroupStyle
        Public Property ContainerHeight As Integer = -1
        Public Property ItemSort As ItemSortType
        ''' <summary>
        ''' These drag, drop and edit settings, and the matching ones in ItemSettings, are stored
        ''' only: this stub offers no dragging, dropping or in-place editing, which Infragistics
        ''' provides when they are enabled.
        ''' </summary>
        Public Property AllowDrag As DefaultableBoolean
        Public Property AllowEdit As DefaultableBoolean
        Public Property AllowItemDrop As DefaultableBoolean
        Public Property AllowItemUncheck As DefaultableBoolean
        Public Property UseDefaultImage As DefaultableBoolean
        Public Property BorderStyleItemArea As UIElementBorderStyle
        Public ReadOnly Property AppearancesSmall As New AppearancesHolder
        Public ReadOnly Property AppearancesLarge As New AppearancesHolder
    End Class

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class ItemSettings
        Public Property AllowDragCopy As ItemDragStyle
        Public Property AllowDragMove As ItemDragStyle
        Public Property AllowEdit As DefaultableBoolean
        Public Property HotTrackBorderStyle As UIElementBorderStyle
        Public Property HotTrackStyle As ItemHotTrackStyle
        Public Property Indent As Integer = -1
        Public Property UseDefaultImage As DefaultableBoolean
        Public ReadOnly Property AppearancesSmall As New AppearancesHolder
        Public ReadOnly Property AppearancesLarge As New AppearancesHolder
    End Class

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class Margins
        Public Property Left As Integer
        Public Property Right As Integer
        Public Property Top As Integer
        Public Property Bottom As Integer
        Public Property Split As Integer
    End Class

    Public Class UltraExplorerBarContainerControl
        Inherits Panel
    End Class

    Public Class UltraExplorerBarItem
        Public Sub New(Optional ByVal rstrKey As String = "")
            Key = rstrKey
        End Sub

        Public Property Key As String = ""
        ''' <summary>
        ''' Changing Text or ToolTipText after the item is in a bar does not redraw its button in
        ''' this stub, because no rebuild is requested, unlike Infragistics, which shows the new
        ''' text.
        ''' </summary>
        Public Property Text As String = ""
        Public Property Tag As Object
        Public Property ToolTipText As String = ""
        Public ReadOnly Property Settings As New ItemSettings
    End Class

    Public Class UltraExplorerBarGroup
        Implements IDisposable

        Private mblnExpanded As Boolean = True
        Private mstrText As String = ""
        Private mzContainer As UltraExplorerBarContainerControl

        Public Sub New()
            Items = New UltraExplorerBarItemsCollection(Me)
        End Sub

        Public Sub New(ByVal rstrKey As String)
            Me.New()
            Key = rstrKey
        End Sub

        Friend Property Bar As UltraExplorerBar
        Public Property Key As String = ""
        Public Property Tag As Object
        Public ReadOnly Property Items As UltraExplorerBarItemsCollection
        Public ReadOnly Property Settings As New GroupSettings

        Public Property Text As String
            Get
                Return mstrText
            End Get
            Set(ByVal value As String)
                mstrText = If(value, "")
                Bar?.RebuildLater()
            End Set
        End Property

        Public Property Container As UltraExplorerBarContainerControl
            Get
                Return mzContainer
            End Get
            Set(ByVal value As UltraExplorerBarContainerControl)
                mzContainer = value
                Bar?.RebuildLater()
            End Set
        End Property

        Public Property Expanded As Boolean
            Get
                Return mblnExpanded
            End Get
            Set(ByVal value As Boolean)
                mblnExpanded = value
                Bar?.PerformLayout()
            End Set
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            Bar?.Groups.Remove(Me)
            mzContainer?.Dispose()
        End Sub
    End Class

    Public Class UltraExplorerBarItemsCollection
        Inherits System.Collections.ObjectModel.Collection(Of UltraExplorerBarItem)

        Private ReadOnly mzGroup As UltraExplorerBarGroup

        Friend Sub New(ByVal rzGroup As UltraExplorerBarGroup)
            mzGroup = rzGroup
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal rstrKey As String) As UltraExplorerBarItem
            Get
                Return Me.First(Function(i) i.Key = rstrKey)
            End Get
        End Property

        Public Function Exists(ByVal rstrKey As String) As Boolean
            Return Me.Any(Function(i) i.Key = rstrKey)
        End Function

        Public Sub AddRange(ByVal rzItems As UltraExplorerBarItem())
            For Each lzItem As UltraExplorerBarItem In rzItems
                Add(lzItem)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal riIndex As Integer, ByVal rzItem As UltraExplorerBarItem)
            If mzGroup.Settings.ItemSort = ItemSortType.Ascending Then
                riIndex = Me.TakeWhile(Function(i) String.Compare(i.Text, rzItem.Text, StringComparison.CurrentCultureIgnoreCase) <= 0).Count
            End If
            MyBase.InsertItem(riIndex, rzItem)
            mzGroup.Bar?.RebuildLater()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal riIndex As Integer)
            MyBase.RemoveItem(riIndex)
            mzGroup.Bar?.RebuildLater()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            mzGroup.Bar?.RebuildLater()
        End Sub
    End Class

    Public Class UltraExplorerBarGroupsCollection
        Implements IEnumerable

        Private ReadOnly mzBar As UltraExplorerBar
        Private ReadOnly mzList As New List(Of UltraExplorerBarGroup)

        Friend Sub New(ByVal rzBar As UltraExplorerBar)
            mzBar = rzBar
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mzList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal riIndex As Integer) As UltraExplorerBarGroup
            Get
                Return mzList(riIndex)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal rstrKey As String) As UltraExplorerBarGroup
            Get
                Return mzList.First(Function(g) g.Key = rstrKey)
            End Get
        End Property

        Public Function Exists(ByVal rstrKey As String) As Boolean
            Return mzList.Any(Function(g) g.Key = rstrKey)
        End Function

        Public Function Add(ByVal rzGroup As UltraExplorerBarGroup) As UltraExplorerBarGroup
            mzList.Add(rzGroup)
            rzGroup.Bar = mzBar
            mzBar.RebuildLater()
            Return rzGroup
        End Function

        Public Function Add(ByVal rstrKey As String, ByVal rstrText As String) As UltraExplorerBarGroup
            Return Add(New UltraExplorerBarGroup(rstrKey) With {.Text = rstrText})
        End Function

        Public Sub AddRange(ByVal rzGroups As UltraExplorerBarGroup())
            For Each lzGroup As UltraExplorerBarGroup In rzGroups
                Add(lzGroup)
            Next
        End Sub

        Public Sub Remove(ByVal rzGroup As UltraExplorerBarGroup)
            If mzList.Remove(rzGroup) Then
                rzGroup.Bar = Nothing
                If rzGroup.Container IsNot Nothing Then mzBar.Controls.Remove(rzGroup.Container)
                mzBar.RebuildLater()
            End If
        End Sub

        Public Sub Clear()
            For Each lzGroup As UltraExplorerBarGroup In mzList.ToArray
                Remove(lzGroup)
            Next
        End Sub

        Public Sub Sort(ByVal rzComparer As IComparer)
            mzList.Sort(Function(a, b) rzComparer.Compare(a, b))
            mzBar.RebuildLater()
        End Sub

        Public Function GetEnumerator() As UltraExplorerBarGroupEnumerator
            Return New UltraExplorerBarGroupEnumerator(mzList.ToArray)
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

        Public Class UltraExplorerBarGroupEnumerator
            Implements IEnumerator

            Private ReadOnly mzGroups As UltraExplorerBarGroup()
            Private miIndex As Integer = -1

            Friend Sub New(ByVal rzGroups As UltraExplorerBarGroup())
                mzGroups = rzGroups
            End Sub

            Public ReadOnly Property Current As UltraExplorerBarGroup
                Get
                    Return mzGroups(miIndex)
                End Get
            End Property

            Private ReadOnly Property Current1 As Object Implements IEnumerator.Current
                Get
                    Return Current
                End Get
            End Property

            Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
                miIndex += 1
                Return miIndex < mzGroups.Length
            End Function

            Public Sub Reset() Implements IEnumerator.Reset
                miIndex = -1
            End Sub
        End Class
    End Class

    Public Class ItemEventArgs
        Inherits EventArgs

        Public Sub New(ByVal rzItem As UltraExplorerBarItem)
            Item = rzItem
        End Sub

        Public ReadOnly Property Item As UltraExplorerBarItem
    End Class

    Public Class CancelableContextMenuInitializingEventArgs
        Inherits CancelEventArgs

        Public Sub New(ByVal rzMenu As ContextMenuStrip)
            ContextMenu = rzMenu
        End Sub

        Public ReadOnly Property ContextMenu As ContextMenuStrip
    End Class

    Public Delegate Sub ItemClickEventHandler(ByVal sender As Object, ByVal e As ItemEventArgs)
    Public Delegate Sub CancelableContextMenuInitializingEventHandler(ByVal sender As Object, ByVal e As CancelableContextMenuInitializingEventArgs)

    Public Class UltraExplorerBar
        Inherits Panel
        Implements ISupportInitialize

        Private Const HeaderHeight As Integer = 24
        Private Const ItemHeight As Integer = 22
        Private WithEvents mzAppearance As Appearance
        Private mzSelectedGroup As UltraExplorerBarGroup
        Private mblnRebuildPending As Boolean
        Private meBorderStyle As UIElementBorderStyle
        Private ReadOnly mzParts As New List(Of Control)
        Private ReadOnly mzToolTip As New ToolTip

        Public Event ItemClick As ItemClickEventHandler
        Public Event ContextMenuInitializing As CancelableContextMenuInitializingEventHandler

        Public Sub New()
            Groups = New UltraExplorerBarGroupsCollection(Me)
            AutoScroll = True
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Groups As UltraExplorerBarGroupsCollection
        Public ReadOnly Property GroupSettings As New GroupSettings
        Public ReadOnly Property ItemSettings As New ItemSettings
        Public ReadOnly Property Margins As New Margins
        ''' <summary>
        ''' The look settings ViewStyle, ScrollBarLook, UseOsThemes and UseAppStyling are stored but
        ''' never read, so headers are always plain flat buttons in this stub, unlike Infragistics,
        ''' which renders according to them.
        ''' </summary>
        Public Property ScrollBarLook As ScrollBarLook
        Public Property Style As UltraExplorerBarStyle
        Public Property ViewStyle As UltraExplorerBarViewStyle
        Public Property UseOsThemes As DefaultableBoolean
        Public Property UseAppStyling As Boolean = True
        ''' <summary>
        ''' Stored only, so groups open and close at once in this stub, unlike Infragistics, which
        ''' animates expanding and collapsing when this is set.
        ''' </summary>
        Public Property AnimationEnabled As Boolean
        Public Property AnimationSpeed As AnimationSpeed
        Public Property ColumnSpacing As Integer
        Public Property GroupSpacing As Integer
        Public Property NavigationAllowGroupReorder As Boolean
        Public Property NavigationOverflowButtonAreaVisible As Boolean
        Public Property NavigationSplitterAppearance As Appearance
        Public Property ShowDefaultContextMenu As Boolean = True

        Public Property Appearance As Appearance
            Get
                If mzAppearance Is Nothing Then mzAppearance = New Appearance
                Return mzAppearance
            End Get
            Set(ByVal value As Appearance)
                mzAppearance = value
                mzAppearance?.ApplyTo(Me)
            End Set
        End Property

        Private Sub mzAppearance_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles mzAppearance.Changed
            mzAppearance.ApplyTo(Me)
        End Sub

        Public Shadows Property BorderStyle As UIElementBorderStyle
            Get
                Return meBorderStyle
            End Get
            Set(ByVal value As UIElementBorderStyle)
                meBorderStyle = value
                MyBase.BorderStyle = ToBorderStyle(value, System.Windows.Forms.BorderStyle.None)
            End Set
        End Property

        ''' <summary>The open group of a navigation pane (only it shows its items).</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property SelectedGroup As UltraExplorerBarGroup
            Get
                If mzSelectedGroup Is Nothing OrElse mzSelectedGroup.Bar IsNot Me Then
                    mzSelectedGroup = If(Groups.Count > 0, Groups(0), Nothing)
                End If
                Return mzSelectedGroup
            End Get
            Set(ByVal value As UltraExplorerBarGroup)
                mzSelectedGroup = value
                PerformLayout()
            End Set
        End Property

        Private ReadOnly Property IsNavigationPane As Boolean
            Get
                ' Listbar and OutlookNavigationPane are treated alike here: only the selected
                ' group is open and headers stay in list order, while Infragistics draws the
                ' navigation pane with its group buttons gathered below the open group's contents.
                Return Style = UltraExplorerBarStyle.OutlookNavigationPane OrElse Style = UltraExplorerBarStyle.Listbar
            End Get
        End Property

        Friend Sub RebuildLater()
            If mblnRebuildPending Then Return
            mblnRebuildPending = True
            If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf Rebuild)) Else Rebuild()
        End Sub

        ''' <summary>Recreates the header and item buttons from the groups.</summary>
        Private Sub Rebuild()
            mblnRebuildPending = False
            SuspendLayout()
            For Each lzPart As Control In mzParts
                Controls.Remove(lzPart)
                lzPart.Dispose()
            Next
            mzParts.Clear()
            For Each lzGroup As UltraExplorerBarGroup In Groups
                Dim lzThisGroup As UltraExplorerBarGroup = lzGroup
                Dim lzHeader As New Button With {.Text = lzGroup.Text, .FlatStyle = FlatStyle.Flat, .TextAlign = ContentAlignment.MiddleLeft,
                    .Tag = lzGroup, .TabStop = False, .BackColor = SystemColors.ControlLight}
                ' Only the bar's small header appearance is applied, to every header, and each
                ' group's own Settings appearances are ignored in this stub, unlike Infragistics,
                ' where group settings take precedence over the bar's.
                Dim lzHeaderLook As Appearance = GroupSettings.AppearancesSmall.HeaderAppearance
                If lzHeaderLook IsNot Nothing Then lzHeaderLook.ApplyTo(lzHeader)
                AddHandler lzHeader.Click, Sub(s, e) OnHeaderClick(lzThisGroup)
                mzParts.Add(lzHeader)
                Controls.Add(lzHeader)
                If lzGroup.Container IsNot Nothing Then
                    If Not Controls.Contains(lzGroup.Container) Then Controls.Add(lzGroup.Container)
                    If lzGroup.Settings.ContainerHeight > 0 Then lzGroup.Container.Height = lzGroup.Settings.ContainerHeight
                    ' The height is applied to the container once and the setting is then reset to
                    ' -1, so reading ContainerHeight back gives -1 in this stub, unlike
                    ' Infragistics, where the setting keeps its value.
                    lzGroup.Settings.ContainerHeight = -1
                End If
                For Each lzItem As UltraExplorerBarItem In lzGroup.Items
                    Dim lzThisItem As UltraExplorerBarItem = lzItem
                    Dim lzButton As New Button With {.Text = lzItem.Text, .FlatStyle = FlatStyle.Flat, .TextAlign = ContentAlignment.MiddleLeft,
                        .Tag = lzGroup, .TextImageRelation = TextImageRelation.ImageBeforeText, .ImageAlign = ContentAlignment.MiddleLeft, .TabStop = False}
                    lzButton.FlatAppearance.BorderSize = 0
                    Dim lzImage As Image = If(lzItem.Settings.AppearancesSmall.Appearance.GetImage(Nothing), ItemSettings.AppearancesSmall.Appearance.GetImage(Nothing))
                    lzButton.Image = lzImage
                    If lzItem.ToolTipText <> "" Then mzToolTip.SetToolTip(lzButton, lzItem.ToolTipText)
                    AddHandler lzButton.Click, Sub(s, e) RaiseEvent ItemClick(Me, New ItemEventArgs(lzThisItem))
                    mzParts.Add(lzButton)
                    Controls.Add(lzButton)
                Next
            Next
            ResumeLayout()
            PerformLayout()
        End Sub

        Private Sub OnHeaderClick(ByVal rzGroup As UltraExplorerBarGroup)
            If IsNavigationPane Then
                SelectedGroup = rzGroup
            Else
                rzGroup.Expanded = Not rzGroup.Expanded
            End If
        End Sub

        Private Function IsOpen(ByVal rzGroup As UltraExplorerBarGroup) As Boolean
            If IsNavigationPane Then Return rzGroup Is SelectedGroup
            Return rzGroup.Expanded
        End Function

        Protected Overrides Sub OnLayout(ByVal levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            If mblnRebuildPending Then Return
            Dim liWidth As Integer = ClientSize.Width - Margins.Left - Margins.Right
            Dim liY As Integer = Margins.Top + AutoScrollPosition.Y
            Dim liX As Integer = Margins.Left + AutoScrollPosition.X
            Dim liPart As Integer = 0
            For Each lzGroup As UltraExplorerBarGroup In Groups
                If liPart >= mzParts.Count Then Exit For
                Dim lblnOpen As Boolean = IsOpen(lzGroup)
                mzParts(liPart).Bounds = New Rectangle(liX, liY, liWidth, HeaderHeight)
                liPart += 1
                liY += HeaderHeight
                If lzGroup.Container IsNot Nothing Then
                    lzGroup.Container.Visible = lblnOpen
                    If lblnOpen Then
                        lzGroup.Container.SetBounds(liX, liY, liWidth, lzGroup.Container.Height)
                        liY += lzGroup.Container.Height
                    End If
                End If
                For liItem As Integer = 0 To lzGroup.Items.Count - 1
                    If liPart >= mzParts.Count Then Exit For
                    mzParts(liPart).Visible = lblnOpen
                    If lblnOpen Then
                        ' Only the bar's Indent is used here, with -1 counted as zero; each item's
                        ' own Settings.Indent is ignored in this stub, unlike Infragistics, where
                        ' item settings override the bar's.
                        mzParts(liPart).Bounds = New Rectangle(liX + Math.Max(0, ItemSettings.Indent), liY, liWidth - Math.Max(0, ItemSettings.Indent), ItemHeight)
                        liY += ItemHeight
                    End If
                    liPart += 1
                Next
                liY += GroupSpacing
            Next
            AutoScrollMinSize = New Size(0, liY - AutoScrollPosition.Y + Margins.Bottom)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If e.Button <> MouseButtons.Right OrElse Not ShowDefaultContextMenu Then Return
            Dim lzMenu As New ContextMenuStrip
            lzMenu.Items.Add("Expand All", Nothing, Sub(s, a) SetAllExpanded(True))
            lzMenu.Items.Add("Collapse All", Nothing, Sub(s, a) SetAllExpanded(False))
            Dim lzArgs As New CancelableContextMenuInitializingEventArgs(lzMenu)
            RaiseEvent ContextMenuInitializing(Me, lzArgs)
            If lzArgs.Cancel Then lzMenu.Dispose() Else lzMenu.Show(Me, e.Location)
        End Sub

        Private Sub SetAllExpanded(ByVal rblnExpanded As Boolean)
            For Each lzGroup As UltraExplorerBarGroup In Groups
                lzGroup.Expanded = rblnExpanded
            Next
        End Sub

        Private Sub Init() Implements ISupportInitialize.BeginInit, ISupportInitialize.EndInit
            Rebuild()
        End Sub
    End Class

End Namespace
