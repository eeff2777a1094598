' Shows a query's symbolics in a single-select list and lets the user create, edit and delete them
' against a cloned working collection. Load keeps the passed collection as a baseline, clones it,
' and builds one tagged row per symbolic through LoadList and BuildListViewItem. Create, edit and
' delete change the list rows and the working collection together, both keyed by symbolic name.
' IsSymbolicsChanged compares the baseline with the working copy, and Load must run before any
' editing method because they all use the clone.
Imports ZalvaRen.Cimera.Common

Public Class QuerySymbolicListView
    Inherits CimeraListView

#Region "Events"

    Public Event SymbolicSelected()

    Public Event NoSymbolicSelected()

#End Region

#Region "Member Variables"
    ''' <summary>
    ''' Baseline collection from Load, read only by IsSymbolicsChanged.
    ''' </summary>
    Private mzOriginalSymbolics As QuerySymbolicCollection

    ''' <summary>
    ''' Working clone that the edit methods change and Symbolics returns; Nothing until Load has
    ''' run.
    ''' </summary>
    Private mzSymbolics As QuerySymbolicCollection

#End Region

#Region " Constructor "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        MultiSelect = False
    End Sub

#End Region

#Region " Methods "

    Public Sub Load(ByRef rzSymbolics As QuerySymbolicCollection)
        Items.Clear()
        Columns.Clear()

        Columns.Add("Name")
        Columns.Add("Type")
        Columns.Add("User Prompt")
        Columns.Add("Item Type")
        Columns.Add("Context Menu?")
        Columns.Add("Where criteria")

        SetFilterColumn("Name", "Symbolic")

        mzOriginalSymbolics = rzSymbolics
        mzSymbolics = rzSymbolics.Clone
        LoadList(mzSymbolics)
        RebuildFromAllItems()
    End Sub

    Private Sub LoadList(ByRef rzSymbolics As QuerySymbolicCollection)
        AllItems = New CimeraListViewItemCollection

        If rzSymbolics IsNot Nothing Then
            For Each lzSymbolic As QuerySymbolic In rzSymbolics
                ' Each row is keyed by the symbolic's name, the same key DeleteSymbolic later
                ' removes by.
                AllItems.Add(BuildListViewItem(lzSymbolic), lzSymbolic.Name)
            Next
        End If
    End Sub

    Private Function BuildListViewItem(ByRef rzSymbolic As QuerySymbolic) As ListViewItem
        Dim lzItem As ListViewItem

        'build the listview item
        lzItem = New ListViewItem(rzSymbolic.Name)
        lzItem.SubItems.Add(rzSymbolic.Type.GetDescription())
        lzItem.SubItems.Add(rzSymbolic.UserPrompt.TruncateWithEllipses(100))
        ' Only Item and ItemVersion symbolics fill the last three columns; other types get empty
        ' cells so every row still has six.
        If rzSymbolic.Type = QuerySymbolic.SymbolicType.Item Or rzSymbolic.Type = QuerySymbolic.SymbolicType.ItemVersion Then
            ' Shows the cached type name when the id is known, otherwise the raw id.
            If CimeraGlobal.gzSession.Cache.CITypes.Exists(rzSymbolic.GetItemTypeId) Then
                lzItem.SubItems.Add(CimeraGlobal.gzSession.Cache.CITypes(rzSymbolic.GetItemTypeId).Name)
            Else
                lzItem.SubItems.Add(rzSymbolic.GetItemTypeId)
            End If
            lzItem.SubItems.Add(rzSymbolic.IsContextMenuEnabled)
            lzItem.SubItems.Add(rzSymbolic.WhereCondition.TruncateWithEllipses(100))
        Else
            lzItem.SubItems.Add("")
            lzItem.SubItems.Add("")
            lzItem.SubItems.Add("")
        End If

        'tag the item with the symbolic
        lzItem.Tag = rzSymbolic


        ' The Tag set above holds the symbolic, so a caller can read it back from a selected row.
        Return lzItem
    End Function

    ''' <summary>
    ''' MultiSelect is False, so this reports either no selection or exactly one selected row.
    ''' </summary>
    Private Sub UserListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles MyBase.SelectedIndexChanged
        Try
            If SelectedItems.Count = 0 Then
                RaiseEvent NoSymbolicSelected()
            Else
                RaiseEvent SymbolicSelected()
            End If

        Catch lzEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzEx))
        End Try
    End Sub

    Friend Sub CreateSymbolic()
        Dim lzSymbolic As QuerySymbolic = Nothing

        ' The editor gets Nothing to fill in and the names already in use; the new symbolic is
        ' added only on OK.
        If Form_QuerySymbolicEditor.DisplayModal(lzSymbolic, mzSymbolics.KeyList) = DialogResult.OK Then
            AddSymbolic(lzSymbolic)
        End If
    End Sub

    Private Sub AddSymbolic(rzNewSymbolic As QuerySymbolic)
        ' The row and the collection entry are added together so both stay in step under the same
        ' name.
        AddItem(BuildListViewItem(rzNewSymbolic), rzNewSymbolic.Name)
        mzSymbolics.Add(rzNewSymbolic)
    End Sub

    Friend Sub DeleteSymbolic(rzSymbolic As QuerySymbolic)
        RemoveItem(rzSymbolic.Name)
        mzSymbolics.Remove(rzSymbolic.Name)
    End Sub

    Friend Sub EditSymbolic(rzSymbolic As QuerySymbolic)
        ' Editing a clone means Cancel leaves the existing row and collection entry untouched.
        Dim lzQuerySymbolic As QuerySymbolic = rzSymbolic.Clone

        If Form_QuerySymbolicEditor.DisplayModal(lzQuerySymbolic, mzSymbolics.KeyList) = DialogResult.OK Then
            ' Removing under the old name and adding under the new one also covers a renamed
            ' symbolic.
            DeleteSymbolic(rzSymbolic)
            AddSymbolic(lzQuerySymbolic)
        End If
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property Symbolics As QuerySymbolicCollection
        Get
            Return mzSymbolics
        End Get
    End Property

#End Region

#Region "Methods"

    Public Function IsSymbolicsChanged() As Boolean
        ' True when the working copy differs from the collection given to Load.
        Return mzOriginalSymbolics.IsChanged(mzSymbolics)
    End Function

#End Region

End Class
