Imports System.IO
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls

''' <summary>Base of the data job tests: loads a CSV made for the run through the data loader.</summary>
Public MustInherit Class DataJobsTest
    Inherits GuiTest

    ''' <summary>Loads workflow group Support, user jdoe (a Member of it) and Server items srv-a, srv-b owned by Support/jdoe; returns the items.</summary>
    Protected Function LoadServers() As LiveObjects
        Dim lstrBucket As String = gzSession.Cache.Buckets.Item(1).Name
        Dim lstrFile As String = Path.Combine(mstrDir, "servers.csv")
        File.WriteAllText(lstrFile, String.Join(vbCrLf, "$$ROLE", "Member", "$$GROUP", "Support,True", "$$USER", "jdoe,John,Doe,jdoe@example.org,False,True,False,pw1,Member|Support",
            "$$ITEM,Server", "FLD:A$CINAME,FLD:O$CIBUCKET,FLD:O$CIOWNER", "srv-a," & lstrBucket & ",Support/jdoe", "srv-b," & lstrBucket & ",Support/jdoe"))
        Dim lzLog As New TextBoxMessageLog(New TextBox, 50)
        Call New DataLoader(New Csv(lstrFile)).LoadData(lzLog, False, False)
        Dim lzCIs As New LiveObjects
        For Each lstrId As String In {"CI:1", "CI:2"}
            lzCIs.Add(ReadCI(lstrId))
        Next
        Return lzCIs
    End Function

    Protected Shared Function ReadCI(rstrId As String) As CIObject
        Dim lzCI As CIObject = Nothing
        Dim lzErr As New ErrorInfo
        Assert.True(gzSession.GetCI(rstrId, lzCI, lzErr) <= RC_WARNING, lzErr.ToString)
        Return lzCI
    End Function
End Class
