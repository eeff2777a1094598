Option Explicit On
Option Strict On
Option Infer Off
Imports ZalvaRen.Cimera.Common
Public Class uc_FDI_CustomAction
    Inherits uc_FDI

    Public Sub New(ByVal rFdi As FormDisplayItem, ByVal rParentFdi As FormDisplayItem)
        MyBase.New(rFdi, rParentFdi)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        IconBox.Load(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "resources", "CustomAction.png"))
    End Sub
    Public Overrides Sub SetTitle()

        MyBase.SetTitle()

        'If Custom Action has no label then keyword in the Parent (the Custom Action prompt above Fdi in List 1
        'If not then "#I" keyword in Fdi (Custom Action title in List 1
        If lblTitle.Text <> "" Then Exit Sub
        ' Used only when the base rules give an empty title. Split always returns at least one
        ' element, so index 0 exists even when there is no "|".
        If Fdi.ControlFormat = "#I" Then
            lblTitle.Text = ParentFdi.ControlFormat.Split("|"c)(0)
        Else
            lblTitle.Text = Fdi.ControlFormat.Split("|"c)(0)
        End If


    End Sub

End Class
