' Lays out several form display items side by side in one auto-sized row, with one FieldControl
' per column. Each FieldControl registers itself with the section as it is built. Its
' RequiredWidth fixes the absolute width of its column. The sum of those widths becomes this
' panel's RequiredWidth.
Imports ZalvaRen.Cimera.Common

Public Class MultipleFieldControl
    Inherits TableLayoutPanel

    Private mRequiredWidth As Integer

    Public Sub New(ByVal rFdiList As List(Of FormDisplayItem), ByVal rSection As FormSection, ByVal rItemDisplayInfo As ItemDisplayInfo, ByVal rSectionControl As UserControl_ItemDisplaySection)
        Me.AutoSize = True

        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink

        ' Ensure only one row
        Me.RowCount = 1
        Me.RowStyles.Clear()
        Me.RowStyles.Add(New RowStyle(SizeType.AutoSize))

        ' Ensure correct number of columns
        Me.ColumnCount = rFdiList.Count

        ' Clear the columns
        Me.ColumnStyles.Clear()

        Me.Margin = New Padding(0)

        mRequiredWidth = 0

        For lIdx As Integer = 0 To rFdiList.Count - 1

            Dim lFc As New FieldControl(rFdiList(lIdx), rSection, rItemDisplayInfo, rSectionControl)

            ' Set the column style to the required width
            Me.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, lFc.RequiredWidth))

            mRequiredWidth += lFc.RequiredWidth
            ' Docked to the top so each field stretches across its fixed-width column.
            lFc.Dock = DockStyle.Top

            Me.Controls.Add(lFc, lIdx, 0)

        Next
    End Sub

    Public ReadOnly Property RequiredWidth As Integer
        Get
            Return mRequiredWidth
        End Get
    End Property

End Class
