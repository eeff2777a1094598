Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls
Imports ZalvaRen.Cimera.UI
Imports Infragistics.Win.Misc

''' <summary>
''' The modeller's admin forms for buckets and statuses: an object created through its form, then
''' changed through it, against the starter database.
''' </summary>
Public Class AdminFormTests
    Inherits GuiTest

    Private Shared Sub OK(rzForm As Form)
        Part(Of UltraButton)(rzForm, "cmdOK").PerformClick()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub BucketIsCreatedAndChangedThroughItsForm()
        OpenMain()
        Dim lzForm As Form_Admin_Bucket = Form_Admin_Bucket.DisplayAdd()
        Part(Of Control)(lzForm, "txtObjID").Text = " sales "
        Part(Of Control)(lzForm, "txtName").Text = "Sales"
        OK(lzForm)
        Assert.Empty(ErrorsShown)
        Assert.Equal("Sales", gzSession.Cache.Buckets("BKT:SALES").Name)

        lzForm = Form_Admin_Bucket.Display("BKT:SALES", Form_Admin_Bucket.Mode.eUpdate)
        Part(Of Control)(lzForm, "txtDescription").Text = "sales servers"
        OK(lzForm)
        Assert.Empty(ErrorsShown)
        Assert.Equal("sales servers", gzSession.Cache.Buckets("BKT:SALES").Description)
    End Sub

    <Fact>
    Public Sub StatusIsCreatedAndChangedThroughItsForm()
        OpenMain()
        Form_Admin_Status.DisplayAdd()
        Dim lzForm As Form_Admin_Status = Application.OpenForms.OfType(Of Form_Admin_Status).Single
        Part(Of Control)(lzForm, "txtObjID").Text = "draft"
        Part(Of Control)(lzForm, "txtName").Text = "Draft"
        OK(lzForm)
        Assert.Empty(ErrorsShown)
        Assert.Equal("Draft", gzSession.Cache.Statuses("STA:DRAFT").Name)

        Form_Admin_Status.Display("STA:DRAFT", Form_Admin_Status.Mode.eUpdate)
        lzForm = Application.OpenForms.OfType(Of Form_Admin_Status).Single
        Part(Of Infragistics.Win.UltraWinEditors.UltraCheckEditor)(lzForm, "chkFinal").Checked = True
        OK(lzForm)
        Assert.Empty(ErrorsShown)
        Assert.True(gzSession.Cache.Statuses("STA:DRAFT").IsFinal)
    End Sub

End Class
