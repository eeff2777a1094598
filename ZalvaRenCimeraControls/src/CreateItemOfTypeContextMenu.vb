' Builds a context menu with a create entry and a query entry for one item type in one bucket. The
' constructor adds both entries in a fixed order, then BuildMenu stores the IDs, labels the create
' entry with the type's cached name and hands the IDs to the query entry. The click handler later
' reads the stored IDs.
Imports ZalvaRen.Cimera.Common

Public Class CreateItemOfTypeContextMenu
    Inherits CimeraContextMenu

    ''' <summary>
    ''' List of keys for things placed in context
    ''' </summary>
    Public Const ITEM_CREATECI As Integer = 0
    Public Const ITEM_QUERY As Integer = 1

    Private mstrItemTypeID As String
    Private mstrBucketID As String

    Public Sub New(rstrBucketID As String, rstrItemTypeID As String)
        MyBase.New()
        ' BuildMenu reaches these entries as Items(0) and Items(1), so this add order must be
        ' kept.
        Me.Items.Add(New ToolStripMenuItem("Create new xxx", Nothing, New EventHandler(AddressOf CreateItemOfType_MenuItem_CreateCI)))
        Me.Items.Add(New MenuItem_QueryType("Simple query"))
        '
        BuildMenu(rstrBucketID, rstrItemTypeID)
    End Sub

    Private Sub BuildMenu(rstrBucketID As String, rstrItemTypeID As String)
        Dim lITem As ItemType
        '
        mstrBucketID = rstrBucketID
        mstrItemTypeID = rstrItemTypeID
        ClearMenu()
        ' With an empty type ID, neither entry is relabelled or shown here.
        If rstrItemTypeID <> "" Then
            lITem = gzSession.Cache.CITypes.Item(rstrItemTypeID)
            Me.Items(0).Text = "Create new " & lITem.Name
            Me.Items(0).Visible = True
            Me.Items(1).Visible = True
            With CType(Me.Items(1), MenuItem_QueryType)
                .Bucket = rstrBucketID
                .CIType = rstrItemTypeID
            End With
        End If
    End Sub

    Protected Sub CreateItemOfType_MenuItem_CreateCI(sender As System.Object, e As System.EventArgs)
        Try
            CimeraCommonFunctions.CreateCI(mstrBucketID, mstrItemTypeID, New ContextList(New Context(Me)))
        Catch lex As Exception
            ' The error is shown to the user instead of leaving the click handler.
            Form_ErrorDisplay.Display(CIM001(lex))
        End Try

    End Sub

End Class
