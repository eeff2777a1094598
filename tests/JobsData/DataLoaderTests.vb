Imports System.IO
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls

''' <summary>
''' The data loader (JOBS.md job 54): Data Loader form, validate and load of a CSV made for the run.
''' </summary>
Public Class DataLoaderTests
    Inherits GuiTest

    Private Function RunLoader(rstrCsv As String, rblnValidate As Boolean) As String
        Dim lstrFile As String = Path.Combine(mstrDir, "load.csv")
        File.WriteAllText(lstrFile, rstrCsv)
        Form_DataLoader.Display()
        Dim lzForm As Form_DataLoader = Application.OpenForms.OfType(Of Form_DataLoader).Single
        Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(lzForm, "cboLogLevel").SelectedIndex = 0
        Part(Of TextBox)(lzForm, "txtFilepath").Text = lstrFile
        Part(Of Infragistics.Win.Misc.UltraButton)(lzForm, If(rblnValidate, "cmdValidate", "cmdLoad")).PerformClick()
        Return Part(Of TextBox)(lzForm, "txtMessages").Text
    End Function

    Private Function Bucket() As String
        Return gzSession.Cache.Buckets.Item(1).Name
    End Function

    <Fact>
    Public Sub LoadCreatesRoleGroupUserAndItems()
        LogOn()
        Dim lstrLog As String = RunLoader(String.Join(vbCrLf,
            "$$ROLE", "Tester,,Role made for the run",
            "$$GROUP", "Testers,False,Group made for the run",
            "$$USER", "jdoe,John,Doe,jdoe@example.org,False,True,False,pw1,Tester|Testers",
            "$$ITEM,Server", "FLD:A$CINAME,FLD:O$CIBUCKET,FLD:O$CIOWNER", "srv-a," & Bucket() & ",jdoe", "srv-b," & Bucket() & ",jdoe"), False)
        Assert.Contains("> LOAD SUCCEEDED", lstrLog)
        Assert.Empty(ErrorsShown)
        Assert.NotNull(gzSession.Cache.Users.FindByUserid("jdoe"))
    End Sub

    <Fact>
    Public Sub ValidateReportsTheBadRowByLine()
        LogOn()
        Dim lstrLog As String = RunLoader(String.Join(vbCrLf,
            "$$USER", "jdoe,John,Doe,jdoe@example.org,False,True,False,pw1",
            "kdoe,Kate,Doe,kdoe@example.org,maybe,True,False,pw2"), True)
        Assert.Contains("000003 kdoe,Kate,Doe,kdoe@example.org,maybe,True,False,pw2" & vbCrLf & "> Invalid value 'maybe' in column 5", lstrLog)
        Assert.Contains("> VALIDATION FAILED", lstrLog)
    End Sub
End Class
