' Stands in for Infragistics.Win.UltraWinStatusBar (UltraStatusBar, UltraStatusPanel, PanelSizingMode):
' a Windows Forms StatusStrip with one label per keyed panel.
Imports System.ComponentModel

Namespace Win.UltraWinStatusBar

    Public Enum PanelSizingMode
        [Default] = 0
        Automatic
        Spring
    End Enum

    Public Class UltraStatusPanel
        Private mstrText As String = ""
        Private miWidth As Integer = 100
        Private meSizingMode As PanelSizingMode

        Friend ReadOnly Property Label As New ToolStripStatusLabel With {.AutoSize = False, .TextAlign = ContentAlignment.MiddleLeft, .Width = 100}
        Public Property Key As String = ""

        Public Property Text As String
            Get
                Return mstrText
            End Get
            Set(ByVal value As String)
                mstrText = If(value, "")
                Label.Text = mstrText
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return miWidth
            End Get
            Set(ByVal value As Integer)
                miWidth = value
                Label.Width = value
            End Set
        End Property

        Public Property SizingMode As PanelSizingMode
            Get
                Return meSizingMode
            End Get
            Set(ByVal value As PanelSizingMode)
                meSizingMode = value
                Label.Spring = (value = PanelSizingMode.Spring)
                Label.AutoSize = (value = PanelSizingMode.Automatic)
            End Set
        End Property
    End Class

    Public Class UltraStatusPanelsCollection
        Inherits System.Collections.ObjectModel.Collection(Of UltraStatusPanel)

        Private ReadOnly mzBar As UltraStatusBar

        Friend Sub New(ByVal rzBar As UltraStatusBar)
            mzBar = rzBar
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal rstrKey As String) As UltraStatusPanel
            Get
                Return Me.First(Function(p) p.Key = rstrKey)
            End Get
        End Property

        Public Sub AddRange(ByVal rzPanels As UltraStatusPanel())
            For Each lzPanel As UltraStatusPanel In rzPanels
                Add(lzPanel)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal riIndex As Integer, ByVal rzItem As UltraStatusPanel)
            MyBase.InsertItem(riIndex, rzItem)
            mzBar.Items.Insert(riIndex, rzItem.Label)
        End Sub

        Protected Overrides Sub RemoveItem(ByVal riIndex As Integer)
            mzBar.Items.Remove(Me(riIndex).Label)
            MyBase.RemoveItem(riIndex)
        End Sub
    End Class

    Public Class UltraStatusBar
        Inherits StatusStrip
        Implements ISupportInitialize

        Private ReadOnly mzToolTip As New ToolTip

        Public Sub New()
            Panels = New UltraStatusPanelsCollection(Me)
            SizingGrip = False
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Panels As UltraStatusPanelsCollection
        Public Property UseMnemonic As Boolean = True

        ''' <summary>Text shown for a control of the form while the pointer rests on it.</summary>
        Public Sub SetStatusBarText(ByVal rzControl As Control, ByVal rstrText As String)
            ' Here the text shows as a tooltip on the control, whereas the library shows it in the
            ' status bar itself while the pointer is over the control.
            mzToolTip.SetToolTip(rzControl, rstrText)
        End Sub

        Private Sub Init() Implements ISupportInitialize.BeginInit, ISupportInitialize.EndInit
            PerformLayout()
        End Sub
    End Class

End Namespace
