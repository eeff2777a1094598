Imports ZalvaRen.Cimera.Common

''' <summary>
''' Designer tile for a display item that shows a valid link (or related items or a label). Without
''' a label, the tile is titled by the link it shows.
''' </summary>
Public Class uc_FDI_ValidLink
    Inherits uc_FDI

    Public Sub New(ByVal rFdi As FormDisplayItem, ByVal rParentFdi As FormDisplayItem)
        MyBase.New(rFdi, rParentFdi)
        InitializeComponent()
    End Sub

    Public Overrides Sub SetTitle()
        MyBase.SetTitle()
        If lblTitle.Text <> "" Then Exit Sub
        lblTitle.Text = gzSession.Cache.ResolveObjectReferences(gzSession.Cache.ToString(Fdi.ObjectID)).Replace("&", "&&")
    End Sub

End Class
