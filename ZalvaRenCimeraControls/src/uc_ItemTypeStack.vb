' A user control that stacks one uc_ItemTypeBox for each item type and sizes itself to fit them.
' It lets callers clear, highlight or select boxes by item-type id.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.CommonGUI

Public Class uc_ItemTypeStack

    Dim mTypeHierarchy As uc_ItemTypeHierarchy

#Region "Construction / Disposal"
    Private Sub New()
        Me.InitializeComponent()

    End Sub

    Public Sub New(ByVal rzItemTypes As List(Of ItemType), ByVal rTypeHierarchy As uc_ItemTypeHierarchy)
        Me.New()

        mTypeHierarchy = rTypeHierarchy

        ' Every child must be a uc_ItemTypeBox, because the methods below cast each control to
        ' that type.
        Me.Controls.ClearAndDispose

        Me.ClientSize = New Size(0, 0)

        ' The list is sorted by ItemType's own ordering and then reversed, which yields descending
        ' order.
        rzItemTypes.Sort()
        rzItemTypes.Reverse()

        For Each t In rzItemTypes
            Dim tbx As New uc_ItemTypeBox(t, mTypeHierarchy)
            ' The width follows the box width, and the height grows by each box's height. For
            ' example, three 40-pixel boxes give a height of 120.
            Me.ClientSize = New Size(tbx.Width, Me.ClientSize.Height + tbx.Height)
            Me.Controls.Add(tbx)
        Next

    End Sub

#End Region

#Region "Event Handlers"

#End Region

#Region "Functions & Subs"
    Public Sub Deselect()
        For Each t In Me.Controls
            CType(t, uc_ItemTypeBox).DeSelect()
        Next

    End Sub

    ''' <summary>
    ''' Only the first box with a matching id is highlit; returns False when no box matches.
    ''' </summary>
    Public Function Highlight(ByVal rItemTypeId As String) As Boolean
        For Each t In Me.Controls
            Dim tpb = CType(t, uc_ItemTypeBox)
            If tpb.ItemTypeId = rItemTypeId Then
                tpb.Highlight()
                Return True
            End If

        Next

        Return False
    End Function

    ''' <summary>
    ''' Returns the box that was selected, or Nothing when no id matches.
    ''' </summary>
    Public Function ShowSelected(ByVal rItemTypeId As String) As IDisplayItemType
        For Each t As uc_ItemTypeBox In Me.Controls
            If t.ItemTypeId = rItemTypeId Then
                t.ShowSelected()
                Return t
            End If
        Next

        Return Nothing
    End Function
#End Region


End Class
