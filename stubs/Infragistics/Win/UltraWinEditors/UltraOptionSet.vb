' Stands in for Infragistics.Win.UltraWinEditors.UltraOptionSet: a row of option buttons, one per
' ValueListItem, whose Value is the DataValue of the checked one.
Imports System.ComponentModel
Imports Infragistics.Win

Namespace Win.UltraWinEditors

    Public Class UltraOptionSet
        Inherits Panel
        Implements ISupportInitialize

        Private WithEvents mzValueList As New ValueList
        Private WithEvents mzAppearance As Appearance
        Private WithEvents mzItemAppearance As Appearance
        Private ReadOnly mzButtons As New List(Of RadioButton)
        Private miCheckedIndex As Integer = -1
        Private miItemSpacingVertical As Integer
        Private meBorderStyle As UIElementBorderStyle

        Public Event ValueChanged As EventHandler

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Items As ValueListItemsCollection
            Get
                Return mzValueList.ValueListItems
            End Get
        End Property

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

        Public Property ItemAppearance As Appearance
            Get
                If mzItemAppearance Is Nothing Then mzItemAppearance = New Appearance
                Return mzItemAppearance
            End Get
            Set(ByVal value As Appearance)
                mzItemAppearance = value
                BuildButtons()
            End Set
        End Property

        Private Sub mzAppearance_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles mzAppearance.Changed
            mzAppearance.ApplyTo(Me)
        End Sub

        Private Sub mzItemAppearance_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles mzItemAppearance.Changed
            BuildButtons()
        End Sub

        Public Property BackColorInternal As Color
            Get
                Return BackColor
            End Get
            Set(ByVal value As Color)
                BackColor = value
            End Set
        End Property

        Public Shadows Property BorderStyle As UIElementBorderStyle
            Get
                Return meBorderStyle
            End Get
            Set(ByVal value As UIElementBorderStyle)
                meBorderStyle = value
                MyBase.BorderStyle = ToBorderStyle(value, System.Windows.Forms.BorderStyle.None)
            End Set
        End Property

        ''' <summary>
        ''' Stored but never read in this stub, so the buttons keep the standard look whatever it
        ''' holds, unlike Infragistics, where it switches the control to flat drawing.
        ''' </summary>
        Public Property UseFlatMode As DefaultableBoolean

        Public Property ItemSpacingVertical As Integer
            Get
                Return miItemSpacingVertical
            End Get
            Set(ByVal value As Integer)
                miItemSpacingVertical = value
                PerformLayout()
            End Set
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property CheckedIndex As Integer
            Get
                Return miCheckedIndex
            End Get
            Set(ByVal value As Integer)
                If value < -1 OrElse value >= Items.Count Then value = -1
                If value = miCheckedIndex Then Return
                miCheckedIndex = value
                For liIndex As Integer = 0 To mzButtons.Count - 1
                    mzButtons(liIndex).Checked = (liIndex = value)
                Next
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property CheckedItem As ValueListItem
            Get
                If miCheckedIndex < 0 Then Return Nothing
                Return Items(miCheckedIndex)
            End Get
            Set(ByVal value As ValueListItem)
                CheckedIndex = Items.IndexOf(value)
            End Set
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property Value As Object
            Get
                Return CheckedItem?.DataValue
            End Get
            Set(ByVal value As Object)
                CheckedItem = mzValueList.FindByDataValue(value)
            End Set
        End Property

        Private Sub mzValueList_ListChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mzValueList.ListChanged
            BuildButtons()
        End Sub

        Private Sub BuildButtons()
            SuspendLayout()
            For Each lzButton As RadioButton In mzButtons
                Controls.Remove(lzButton)
                lzButton.Dispose()
            Next
            mzButtons.Clear()
            If miCheckedIndex >= Items.Count Then miCheckedIndex = -1
            For liIndex As Integer = 0 To Items.Count - 1
                Dim liThis As Integer = liIndex
                Dim lzButton As New RadioButton With {.Text = Items(liIndex).DisplayText, .AutoSize = True, .AutoCheck = False,
                    .Checked = (liIndex = miCheckedIndex), .Margin = Padding.Empty, .RightToLeft = RightToLeft}
                If mzItemAppearance IsNot Nothing Then mzItemAppearance.ApplyTo(lzButton)
                AddHandler lzButton.Click, Sub(s, e) CheckedIndex = liThis
                AddHandler lzButton.Enter, Sub(s, e) OnEnter(e)
                AddHandler lzButton.KeyPress, Sub(s, e) OnKeyPress(e)
                AddHandler lzButton.MouseEnter, Sub(s, e) OnMouseEnter(e)
                AddHandler lzButton.MouseHover, Sub(s, e) OnMouseHover(e)
                mzButtons.Add(lzButton)
                Controls.Add(lzButton)
            Next
            ResumeLayout()
        End Sub

        Protected Overrides Sub OnLayout(ByVal levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            Dim liX As Integer = 0, liY As Integer = 0, liRowHeight As Integer = 0
            For Each lzButton As RadioButton In mzButtons
                Dim lzText As Size = TextRenderer.MeasureText(lzButton.Text, lzButton.Font)
                Dim lzSize As New Size(lzText.Width + 20, Math.Max(lzText.Height, 16))
                lzButton.AutoSize = False
                lzButton.Size = lzSize
                If liX > 0 AndAlso liX + lzSize.Width > ClientSize.Width Then
                    liX = 0
                    liY += liRowHeight + miItemSpacingVertical
                    liRowHeight = 0
                End If
                lzButton.Location = New Point(liX, liY)
                liX += lzSize.Width + 4
                liRowHeight = Math.Max(liRowHeight, lzSize.Height)
            Next
        End Sub

        Private Sub Init() Implements ISupportInitialize.BeginInit, ISupportInitialize.EndInit
            PerformLayout()
        End Sub
    End Class

End Namespace
