' Stands in for Infragistics.Win.UltraWinEditors.UltraComboEditor: a combo box over a ValueList
' whose items carry a DataValue and a DisplayText.
Imports System.ComponentModel
Imports Infragistics.Win

Namespace Win.UltraWinEditors

    Public Class UltraComboEditor
        Inherits TextEditorControlBase

        Private WithEvents mzCombo As New ComboBox
        Private WithEvents mzValueList As New ValueList
        Private WithEvents mzItemAppearance As Appearance
        Private meDropDownStyle As DropDownStyle = DropDownStyle.Default
        Private meAutoCompleteMode As Win.AutoCompleteMode
        Private mblnFilling As Boolean
        Private mblnReadOnly As Boolean

        Public Event SelectionChanged As EventHandler
        Public Event SelectionChangeCommitted As EventHandler
        Public Event BeforeDropDown As CancelEventHandler
        Public Event AfterDropDown As EventHandler
        Public Event AfterCloseUp As EventHandler

        Public Sub New()
            mzCombo.IntegralHeight = False
            AttachInner()
            Size = New Size(144, 21)
        End Sub

        Protected Overrides ReadOnly Property InnerControl As Control
            Get
                Return mzCombo
            End Get
        End Property

        ' Sized to its content as the real editor (AutoSize): a docked or shrunk editor keeps the combo's height.
        Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As BoundsSpecified)
            MyBase.SetBoundsCore(x, y, width, mzCombo.PreferredSize.Height, specified)
        End Sub

        Public ReadOnly Property Editor As EmbeddableEditorBase
            Get
                Return New ComboEditor(mzCombo)
            End Get
        End Property

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Items As ValueListItemsCollection
            Get
                Return mzValueList.ValueListItems
            End Get
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property ValueList As ValueList
            Get
                Return mzValueList
            End Get
        End Property

        Public Property SortStyle As ValueListSortStyle
            Get
                Return mzValueList.SortStyle
            End Get
            Set(ByVal value As ValueListSortStyle)
                mzValueList.SortStyle = value
            End Set
        End Property

        Public Property MaxDropDownItems As Integer
            Get
                Return mzCombo.MaxDropDownItems
            End Get
            Set(ByVal value As Integer)
                mzCombo.MaxDropDownItems = Math.Max(1, Math.Min(100, value))
            End Set
        End Property

        Public Property DropDownStyle As DropDownStyle
            Get
                Return meDropDownStyle
            End Get
            Set(ByVal value As DropDownStyle)
                meDropDownStyle = value
                mzCombo.DropDownStyle = If(value = DropDownStyle.DropDownList, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            End Set
        End Property

        ''' <summary>
        ''' These are only stored, and nothing in this stub reads them: no most-recently-used items
        ''' are listed, and the drop-down button always shows, unlike the library's editor.
        ''' </summary>
        Public Property DropDownButtonDisplayStyle As ButtonDisplayStyle
        Public Property Nullable As Boolean = True
        Public Property LimitToList As Boolean
        Public Property MaxMRUItems As Integer
        Public Property AutoSuggestFilterMode As AutoSuggestFilterMode

        Public Property AutoCompleteMode As Win.AutoCompleteMode
            Get
                Return meAutoCompleteMode
            End Get
            Set(ByVal value As Win.AutoCompleteMode)
                meAutoCompleteMode = value
                Select Case value
                    Case Win.AutoCompleteMode.Append : mzCombo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
                    Case Win.AutoCompleteMode.Suggest : mzCombo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
                    Case Win.AutoCompleteMode.SuggestAppend : mzCombo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
                    Case Else : mzCombo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
                End Select
                If mzCombo.AutoCompleteMode <> System.Windows.Forms.AutoCompleteMode.None Then mzCombo.AutoCompleteSource = AutoCompleteSource.ListItems
            End Set
        End Property

        Public Property [ReadOnly] As Boolean
            Get
                Return mblnReadOnly
            End Get
            Set(ByVal value As Boolean)
                mblnReadOnly = value
                ' Read-only disables the inner combo box, so it greys out and cannot take focus,
                ' whereas the library's read-only editor stays enabled and only refuses changes.
                mzCombo.Enabled = Not value
            End Set
        End Property

        Public Property MaxLength As Integer
            Get
                Return mzCombo.MaxLength
            End Get
            Set(ByVal value As Integer)
                mzCombo.MaxLength = value
            End Set
        End Property

        Public Property HideSelection As Boolean = True

        Public ReadOnly Property ItemAppearance As Appearance
            Get
                If mzItemAppearance Is Nothing Then mzItemAppearance = New Appearance
                Return mzItemAppearance
            End Get
        End Property

        Private Sub mzItemAppearance_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles mzItemAppearance.Changed
            ' The item appearance is applied to the whole inner combo box, edit portion included,
            ' not only to the list items as in the library's editor.
            mzItemAppearance.ApplyTo(mzCombo)
        End Sub

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property DroppedDown As Boolean
            Get
                Return mzCombo.DroppedDown
            End Get
            Set(ByVal value As Boolean)
                mzCombo.DroppedDown = value
            End Set
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property SelectedItem As ValueListItem
            Get
                Return TryCast(mzCombo.SelectedItem, ValueListItem)
            End Get
            Set(ByVal value As ValueListItem)
                If value Is Nothing Then
                    mzCombo.SelectedIndex = -1
                Else
                    mzCombo.SelectedItem = value
                End If
            End Set
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property SelectedIndex As Integer
            Get
                Return mzCombo.SelectedIndex
            End Get
            Set(ByVal value As Integer)
                mzCombo.SelectedIndex = value
            End Set
        End Property

        ''' <summary>The DataValue of the selected item; with free text and no item, the text.</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property Value As Object
            Get
                Dim lzItem As ValueListItem = SelectedItem
                If lzItem IsNot Nothing Then Return lzItem.DataValue
                If mzCombo.DropDownStyle = ComboBoxStyle.DropDownList OrElse mzCombo.Text = "" Then Return Nothing
                Return mzCombo.Text
            End Get
            Set(ByVal value As Object)
                Dim lzItem As ValueListItem = mzValueList.FindByDataValue(value)
                If lzItem IsNot Nothing Then
                    mzCombo.SelectedItem = lzItem
                Else
                    mzCombo.SelectedIndex = -1
                    If mzCombo.DropDownStyle <> ComboBoxStyle.DropDownList Then mzCombo.Text = If(value Is Nothing OrElse IsDBNull(value), "", value.ToString)
                End If
            End Set
        End Property

        ''' <summary>Text that is no item's leaves no item selected, as Value does.</summary>
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                If mzCombo.FindStringExact(If(value, "")) < 0 Then mzCombo.SelectedIndex = -1
                MyBase.Text = value
            End Set
        End Property

        ''' <summary>Index of the item whose display text equals the string (case-insensitive), or -1.</summary>
        Public Function FindStringExact(ByVal rstrText As String) As Integer
            Return mzCombo.FindStringExact(rstrText)
        End Function

        Public Overloads Sub [Select](ByVal riStart As Integer, ByVal riLength As Integer)
            mzCombo.Select(riStart, riLength)
        End Sub

        ''' <summary>Empties the edit portion: no item selected and no text.</summary>
        Public Sub Clear()
            mzCombo.SelectedIndex = -1
            If mzCombo.DropDownStyle <> ComboBoxStyle.DropDownList Then mzCombo.Text = ""
        End Sub

        ''' <summary>Reloads the drop-down list from the value list.</summary>
        Public Sub RefreshList()
            Dim lzSelected As Object = mzCombo.SelectedItem
            mblnFilling = True
            Try
                mzCombo.BeginUpdate()
                mzCombo.Items.Clear()
                For Each lzItem As ValueListItem In mzValueList.ValueListItems
                    mzCombo.Items.Add(lzItem)
                Next
                mzCombo.EndUpdate()
                If lzSelected IsNot Nothing AndAlso mzCombo.Items.Contains(lzSelected) Then mzCombo.SelectedItem = lzSelected
            Finally
                mblnFilling = False
            End Try
            If mzCombo.SelectedItem IsNot lzSelected Then OnSelectionChanged()
        End Sub

        Private Sub mzValueList_ListChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mzValueList.ListChanged
            RefreshList()
        End Sub

        Private Sub OnSelectionChanged()
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
            OnValueChanged(EventArgs.Empty)
        End Sub

        Private Sub mzCombo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mzCombo.SelectedIndexChanged
            If Not mblnFilling Then OnSelectionChanged()
        End Sub

        Private Sub mzCombo_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles mzCombo.SelectionChangeCommitted
            RaiseEvent SelectionChangeCommitted(Me, e)
        End Sub

        Private Sub mzCombo_TextUpdate(ByVal sender As Object, ByVal e As EventArgs) Handles mzCombo.TextUpdate
            If mzCombo.SelectedIndex < 0 Then OnValueChanged(e)
        End Sub

        Private Sub mzCombo_DropDown(ByVal sender As Object, ByVal e As EventArgs) Handles mzCombo.DropDown
            Dim lzArgs As New CancelEventArgs
            RaiseEvent BeforeDropDown(Me, lzArgs)
            If lzArgs.Cancel Then
                ' A cancelled BeforeDropDown closes the list only after it has opened, through a
                ' posted call, so it can flash open; in the library a cancelled BeforeDropDown
                ' keeps it shut.
                BeginInvoke(New MethodInvoker(Sub() mzCombo.DroppedDown = False))
            Else
                RaiseEvent AfterDropDown(Me, e)
            End If
        End Sub

        Private Sub mzCombo_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles mzCombo.DropDownClosed
            RaiseEvent AfterCloseUp(Me, e)
        End Sub

        Private Sub mzCombo_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles mzCombo.Validating
            If LimitToList AndAlso mzCombo.Text <> "" AndAlso mzCombo.SelectedIndex < 0 Then
                Dim liIndex As Integer = mzCombo.FindStringExact(mzCombo.Text)
                If liIndex >= 0 Then mzCombo.SelectedIndex = liIndex Else e.Cancel = True
            End If
        End Sub

        Private Class ComboEditor
            Inherits EmbeddableEditorBase

            Private ReadOnly mzCombo As ComboBox

            Public Sub New(ByVal rzCombo As ComboBox)
                mzCombo = rzCombo
            End Sub

            Public Overrides ReadOnly Property SupportsSelectableText As Boolean
                Get
                    Return mzCombo.DropDownStyle <> ComboBoxStyle.DropDownList
                End Get
            End Property

            Public Overrides Property SelectionStart As Integer
                Get
                    Return mzCombo.SelectionStart
                End Get
                Set(ByVal value As Integer)
                    mzCombo.SelectionStart = value
                End Set
            End Property

            Public Overrides Property SelectionLength As Integer
                Get
                    Return mzCombo.SelectionLength
                End Get
                Set(ByVal value As Integer)
                    mzCombo.SelectionLength = value
                End Set
            End Property

            Public Overrides Property SelectedText As String
                Get
                    Return mzCombo.SelectedText
                End Get
                Set(ByVal value As String)
                    mzCombo.SelectedText = value
                End Set
            End Property

            Public Overrides ReadOnly Property TextLength As Integer
                Get
                    Return mzCombo.Text.Length
                End Get
            End Property
        End Class
    End Class

End Namespace
