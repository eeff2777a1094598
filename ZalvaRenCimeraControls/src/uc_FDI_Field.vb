Option Explicit On
Option Strict On
Option Infer Off
Imports ZalvaRen.Cimera.Common
Public Class uc_FDI_Field
    Inherits uc_FDI

    Public FieldRule As FieldRule
    Public FieldDef As FieldDef

    Public Sub New(rFdi As FormDisplayItem, rParentFdi As FormDisplayItem)
        MyBase.New(rFdi, rParentFdi)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        IconBox.Load(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "resources", "Attribute.png"))
    End Sub

    Public Overrides Sub SetTitle()

        MyBase.SetTitle()

        ' FieldDef must be set before this runs. The match is case-insensitive after trimming:
        ' "amount " for AMOUNT stays as it is, and "Total due" becomes "Total due (AMOUNT)".
        If lblTitle.Text.Trim.ToUpper <> FieldDef.Name.ToUpper Then
            'add field name to title when there is a prompt so user can identify field
            lblTitle.Text += " (" & FieldDef.Name & ")"
        End If

    End Sub

End Class
