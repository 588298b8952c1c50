Imports DevExpress.XtraGrid.Views.Grid
Imports Server_Application

' The audit trail's results window names each event as the tab's Events list does, under readable captions.
<Collection("db")>
Public Class AuditEventNamesTests
    Public Sub New(fx As SqlServerFixture)
        Connect(fx)
    End Sub

    ' A file imported and deleted: Search on the Audit Trail tab lists its two rows as Imported and Deleted.
    <Fact>
    Public Sub TheResultsNameTheirEvents()
        SqlServerFixture.Scalar("DELETE FROM AUDITEVENT WHERE FILEID='FL00000880'; DELETE FROM CONTAINER WHERE FILEID='FL00000880'")
        SqlServerFixture.Scalar("INSERT INTO CONTAINER (FILEID,FILENAME) VALUES ('FL00000880','a0880.pdf')")
        SqlServerFixture.Scalar("INSERT INTO AUDITEVENT (FILEID,USERID,EVENT,EVENTTIME) VALUES ('FL00000880','UR0001',3,@p0),('FL00000880','UR0001',15,@p1)", Date.Now.AddMinutes(-1), Date.Now)
        Dim f As frmServer = Open("frmServer_trvLeft_Node10")
        M("objSerMan") = f
        Dim captions As New List(Of String), events As New List(Of String)
        Using b As New Boxes
            b.On(Of frmAuditNew)(Sub(a)
                                     ' the window's grid is made in code, without a name to find it by
                                     Dim gv As GridView = CType(GetType(frmAuditNew).GetProperty("gvAudit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(a), GridView)
                                     captions.AddRange(gv.Columns.Cast(Of DevExpress.XtraGrid.Columns.GridColumn).Select(Function(c) c.Caption))
                                     events.AddRange(Enumerable.Range(0, gv.RowCount).Where(Function(i) CStr(gv.GetRowCellValue(i, "FILEFOLDERNAME")) = "a0880.pdf").Select(Function(i) gv.GetRowCellDisplayText(i, "EVENT")))
                                     a.Close()
                                 End Sub)
            Click(f, "btnAuditQuery")
        End Using
        f.Dispose()
        Assert.Equal({"File or folder", "User name", "Date and time", "Event", "Remarks"}, captions)
        Assert.Equal({"Deleted", "Imported"}, events)
    End Sub
End Class
