' Stands in for Infragistics.Win.UltraWinEditors.TextEditorControlBase, EditorButton and its events:
' the frame of an editor control, here a container around one Windows Forms control plus buttons.
Imports System.ComponentModel
Imports Infragistics.Win

Namespace Win.UltraWinEditors

    Public MustInherit Class TextEditorControlBase
        Inherits UserControl
        Implements ISupportInitialize, IInputHost

        Private WithEvents mzAppearance As Appearance
        Private meBorderStyle As UIElementBorderStyle
        Private ReadOnly mzButtonsRight As New EditorButtonsCollection(Me, DockStyle.Right)

        Public Event ValueChanged As EventHandler
        Public Event EditorButtonClick As EditorButtonEventHandler

        Protected MustOverride ReadOnly Property InnerControl As Control

        ''' <summary>Puts the inner control first in Controls and routes its input to this control.</summary>
        Protected Sub AttachInner()
            InnerControl.Dock = DockStyle.Fill
            ' Set before Add: an inner NumericUpDown would otherwise read its colour from this control, which reads it back (Mono).
            InnerControl.ForeColor = SystemColors.WindowText
            Controls.Add(InnerControl)
            ForwardInput(InnerControl, Me)
            AddHandler InnerControl.TextChanged, Sub(s, e) OnTextChanged(e)
        End Sub

        ' A value set while the designer initialises the control (between BeginInit and EndInit)
        ' raises no ValueChanged.
        Private mblnInitialising As Boolean

        Protected Overridable Sub OnValueChanged(ByVal e As EventArgs)
            If Not mblnInitialising Then RaiseEvent ValueChanged(Me, e)
        End Sub

        Public Property Appearance As Appearance
            Get
                If mzAppearance Is Nothing Then mzAppearance = New Appearance
                Return mzAppearance
            End Get
            Set(ByVal value As Appearance)
                mzAppearance = value
                ApplyAppearance()
            End Set
        End Property

        Private Sub mzAppearance_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles mzAppearance.Changed
            ApplyAppearance()
        End Sub

        Protected Overridable Sub ApplyAppearance()
            If mzAppearance Is Nothing Then Return
            mzAppearance.ApplyTo(InnerControl)
        End Sub

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Overrides Property Text As String
            Get
                Return InnerControl.Text
            End Get
            Set(ByVal value As String)
                InnerControl.Text = value
            End Set
        End Property

        Public Overrides Property BackColor As Color
            Get
                Return InnerControl.BackColor
            End Get
            Set(ByVal value As Color)
                Try
                    InnerControl.BackColor = value
                Catch ex As ArgumentException
                    ' If the inner control rejects the colour, for example a translucent one on a
                    ' control that cannot show a transparent back, the colour is set fully opaque,
                    ' whereas the library's editor can alpha-blend it.
                    InnerControl.BackColor = Color.FromArgb(255, value)
                End Try
            End Set
        End Property

        Public Overrides Property ForeColor As Color
            Get
                Return InnerControl.ForeColor
            End Get
            Set(ByVal value As Color)
                InnerControl.ForeColor = value
            End Set
        End Property

        Public Shadows Property BorderStyle As UIElementBorderStyle
            Get
                Return meBorderStyle
            End Get
            Set(ByVal value As UIElementBorderStyle)
                meBorderStyle = value
                ' Only an inner TextBoxBase takes the border, so for the combo box, picker and
                ' spin box of these stubs the value is kept but changes nothing on screen, unlike
                ' the library's editors, which draw it.
                If TypeOf InnerControl Is TextBoxBase Then DirectCast(InnerControl, TextBoxBase).BorderStyle = ToBorderStyle(value, System.Windows.Forms.BorderStyle.Fixed3D)
            End Set
        End Property

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property ButtonsRight As EditorButtonsCollection
            Get
                Return mzButtonsRight
            End Get
        End Property

        Friend Sub OnEditorButtonClick(ByVal rzButton As EditorButton)
            RaiseEvent EditorButtonClick(Me, New EditorButtonEventArgs(rzButton))
        End Sub

        ''' <summary>
        ''' These are only stored, and nothing in this stub reads them: an empty editor shows no
        ''' NullText, and the others change neither drawing nor editing as they do in the library's
        ''' editors.
        ''' </summary>
        Public Property ButtonStyle As UIElementButtonStyle
        Public Property UseOsThemes As DefaultableBoolean
        Public Property UseAppStyling As Boolean = True
        Public Property AlwaysInEditMode As Boolean
        Public Property AlphaBlendMode As AlphaBlendMode
        Public Property NullText As String = ""

        Public Property TextRenderingMode As TextRenderingMode

        Protected Overrides Sub OnContextMenuStripChanged(ByVal e As EventArgs)
            MyBase.OnContextMenuStripChanged(e)
            InnerControl.ContextMenuStrip = ContextMenuStrip
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            InnerControl.Focus()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            mblnInitialising = True
            SuspendLayout()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            mblnInitialising = False
            ResumeLayout()
        End Sub

        Private Sub RaiseKeyDown(ByVal e As KeyEventArgs) Implements IInputHost.RaiseKeyDown
            OnKeyDown(e)
        End Sub

        Private Sub RaiseKeyUp(ByVal e As KeyEventArgs) Implements IInputHost.RaiseKeyUp
            OnKeyUp(e)
        End Sub

        Private Sub RaiseKeyPress(ByVal e As KeyPressEventArgs) Implements IInputHost.RaiseKeyPress
            OnKeyPress(e)
        End Sub

        Private Sub RaiseMouse(ByVal riKind As Integer, ByVal rzInner As Control, ByVal e As MouseEventArgs) Implements IInputHost.RaiseMouse
            ' Mono raises a right-button release when the inner box's menu ends, after its form may have disposed it.
            If rzInner.IsDisposed Then Return
            Dim lzArgs As MouseEventArgs = MoveMouse(rzInner, Me, e)
            Select Case riKind
                Case 0 : OnMouseDown(lzArgs)
                Case 1 : OnMouseUp(lzArgs)
                Case 2 : OnMouseMove(lzArgs)
                Case 3 : OnMouseClick(lzArgs)
                Case 4 : OnMouseDoubleClick(lzArgs)
                Case 5 : OnMouseWheel(lzArgs)
            End Select
        End Sub

        Private Sub RaiseSimple(ByVal riKind As Integer, ByVal e As EventArgs) Implements IInputHost.RaiseSimple
            Select Case riKind
                Case 0 : OnMouseEnter(e)
                Case 1 : OnMouseLeave(e)
                Case 2 : OnMouseHover(e)
                Case 3 : OnClick(e)
                Case 4 : OnDoubleClick(e)
            End Select
        End Sub
    End Class

    Public Class EditorButton
        Private mstrText As String = ""

        Public Sub New(Optional ByVal rstrKey As String = Nothing)
            Key = rstrKey
        End Sub

        Public Property Key As String
        Friend Property ButtonControl As Button

        Public Property Text As String
            Get
                Return mstrText
            End Get
            Set(ByVal value As String)
                mstrText = value
                If ButtonControl IsNot Nothing Then
                    ButtonControl.Text = value
                    ButtonControl.Width = Math.Max(20, TextRenderer.MeasureText(value, ButtonControl.Font).Width + 12)
                End If
            End Set
        End Property
    End Class

    Public Class EditorButtonsCollection
        Inherits System.Collections.ObjectModel.Collection(Of EditorButton)

        Private ReadOnly mzOwner As TextEditorControlBase
        Private ReadOnly meDock As DockStyle

        Friend Sub New(ByVal rzOwner As TextEditorControlBase, ByVal reDock As DockStyle)
            mzOwner = rzOwner
            meDock = reDock
        End Sub

        Protected Overrides Sub InsertItem(ByVal riIndex As Integer, ByVal rzItem As EditorButton)
            MyBase.InsertItem(riIndex, rzItem)
            Dim lzButton As New Button With {.Text = rzItem.Text, .Dock = meDock, .TabStop = False,
                .Width = Math.Max(20, TextRenderer.MeasureText(rzItem.Text, mzOwner.Font).Width + 12)}
            rzItem.ButtonControl = lzButton
            AddHandler lzButton.Click, Sub(s, e) mzOwner.OnEditorButtonClick(rzItem)
            mzOwner.Controls.Add(lzButton)
        End Sub

        Protected Overrides Sub RemoveItem(ByVal riIndex As Integer)
            Dim lzButton As Button = Item(riIndex).ButtonControl
            MyBase.RemoveItem(riIndex)
            If lzButton IsNot Nothing Then
                mzOwner.Controls.Remove(lzButton)
                lzButton.Dispose()
            End If
        End Sub
    End Class

    Public Class EditorButtonEventArgs
        Inherits EventArgs

        Public Sub New(ByVal rzButton As EditorButton)
            Button = rzButton
        End Sub

        Public ReadOnly Property Button As EditorButton
    End Class

    Public Delegate Sub EditorButtonEventHandler(ByVal sender As Object, ByVal e As EditorButtonEventArgs)

End Namespace
