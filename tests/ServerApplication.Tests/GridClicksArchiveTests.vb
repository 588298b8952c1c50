' Tests four mouse paths in the main window against a live database: the Archive button, the data
' export grid's task link, the certificates grid's tick box, and a double-click in the users grid.
' Each test inserts its own rows, raises protected Control events through reflection as a real
' click would, and then checks the database or the registered task. The constructor points both
' libraries' connection strings at the fixture and sets up the users that the grids list.
Imports System.Data.SqlClient
Imports System.Reflection
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports Microsoft.Win32.TaskScheduler
Imports Server_Application

' The main window's Archive button, the data export grid's Set task link, the certificates grid's tick box and the
' users grid's double-click, each clicked as a user clicks it.
<Collection("db")>
Public Class GridClicksArchiveTests
    ''' <summary>
    ''' One temp folder per test-class load, named by a GUID, so tasks registered here do not mix
    ''' with other runs.
    ''' </summary>
    Private Shared ReadOnly Tasks As String = Path.Combine(Path.GetTempPath(), "dvsb-tasks-" & Guid.NewGuid.ToString("N"))

    Public Sub New(fx As SqlServerFixture)
        Connect(fx)
        ' The connection string is set as well as calling Connect, so the archive and task code
        ' reads the same database as the test.
        JalraVex.mainmodule.ConnectionString = SqlServerFixture.ConnectionString
        GalbeRio.ModMain.show_error = False
        ' The variable is set before any TaskService is created in
        ' SetTaskLinkRegistersTheJobsDailyTask.
        Environment.SetEnvironmentVariable("TASKSCHEDULER_STANDIN_DIR", Tasks)
        ' Deleting both user ids before inserting them lets the constructor run for every test
        ' without key clashes.
        SqlServerFixture.Scalar("DELETE FROM USERMASTER WHERE USERID IN ('UR0001','UR0102'); INSERT INTO USERMASTER (USERID,USERNAME,FULLNAME,DELFLAG,ACTIVE,AUTHENTICATION,READONLYUSER) VALUES ('UR0001','ADMIN','Administrator','1',1,0,0),('UR0102','jane','Jane Doe','1',1,0,0)")
    End Sub

    <Fact>
    Public Sub ArchiveMovesTheOldFilesOfAPolicyToItsFolder()
        SqlServerFixture.Scalar("DELETE FROM ARC_POLICY; DELETE FROM CONTAINER WHERE FILEID IN ('FL00000911','FL00000912'); DELETE FROM PROFILE WHERE PROFILEID='PR0911'; INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PR0911','Invoices')")
        ' Both files share a folder and profile and differ only in creation date, so the
        ' assertions show that the policy picks by age.
        SqlServerFixture.Scalar("INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,PROFID,FILECREATEDDATE,FILEDELETEFLAG) VALUES ('FL00000911','old.pdf','FD00000901','PR0911','2001-01-01','N'),('FL00000912','new.pdf','FD00000901','PR0911',GETDATE(),'N')")
        SqlServerFixture.Scalar("INSERT INTO ARC_POLICY (AID,POLICYNAME,POLICYTYPE,DELETEOPTION,DURATION,DURATIONUNIT,BASEDON,APPLIEDTO,LOCATION) VALUES (911,'Old invoices',0,0,1,2,0,'PR0911','FD00000911')")
        Dim f As New frmServer
        f.Show()
        ' OnClick is protected, so it is invoked through reflection; this raises Click exactly as
        ' a mouse click would.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Boxes.Find(Of Control)(f, "cmdArchive"), {EventArgs.Empty})
        Assert.Equal("FD00000911", CStr(SqlServerFixture.Scalar("SELECT FOLDERID FROM CONTAINER WHERE FILEID='FL00000911'")))
        Assert.Equal("FD00000901", CStr(SqlServerFixture.Scalar("SELECT FOLDERID FROM CONTAINER WHERE FILEID='FL00000912'")))
        f.Dispose()
        ' The cleanup repeats the opening deletes, so later tests start without this policy or
        ' these files.
        SqlServerFixture.Scalar("DELETE FROM ARC_POLICY; DELETE FROM CONTAINER WHERE FILEID IN ('FL00000911','FL00000912'); DELETE FROM PROFILE WHERE PROFILEID='PR0911'")
    End Sub

    <Fact>
    Public Sub SetTaskLinkRegistersTheJobsDailyTask()
        SqlServerFixture.Scalar("DELETE FROM EXP_DATAEXPORTJOBS WHERE JOBID=911; INSERT INTO EXP_DATAEXPORTJOBS (JOBID,JOBNAME,SOURCE,EXPORTTO,VERSIONING) VALUES (911,'Linked copy','DV','/tmp',0)")
        Dim f As frmServer = Open("frmServer_trvLeft_Node32")
        Dim gd As GridControl = Boxes.Find(Of GridControl)(f, "gdDataExport")
        ' The row is found by job name, not position, so other jobs in the table do not shift it.
        Dim row As Integer = Rows(CType(gd.MainView, GridView), "JOBNAME").IndexOf("Linked copy")
        ClickCell(gd, row, "TASK")
        ' The cell click is expected to have placed a link editor inside the grid's DataGridView,
        ' and the first one found there is taken.
        Dim link As DevExpress.XtraEditors.HyperLinkEdit = gd.Controls.OfType(Of DataGridView)().First.Controls.OfType(Of DevExpress.XtraEditors.HyperLinkEdit)().First
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(link.Controls(0), {EventArgs.Empty})
        Using ts As New TaskService
            ' The task is looked up by a fixed prefix plus the job name, and its first action must
            ' pass the job id 911 as its only argument; the Using block disposes the TaskService.
            Assert.Equal("911", CType(ts.GetTask("MelranexDataExport_Linked copy").Definition.Actions(0), ExecAction).Arguments)
        End Using
        f.Dispose()
    End Sub

    <Fact>
    Public Sub CertificateTickedByMouseIsRevoked()
        SqlServerFixture.Scalar("DELETE FROM CERTIFICATES WHERE CRID='CR0911'; INSERT INTO CERTIFICATES (CRID,USERID,CRTNO,COMMONNAME,STATUS) VALUES ('CR0911','UR0102','11','Jane Doe',0)")
        Dim f As frmServer = Open("frmServer_trvLeft_Node42")
        Dim gd As GridControl = Boxes.Find(Of GridControl)(f, "gdDigCert_Current")
        ' The row is located by common name before the SELECT cell is clicked, so the tick lands
        ' on this certificate whatever the sort order.
        ClickCell(gd, Rows(CType(gd.MainView, GridView), "COMMONNAME").IndexOf("Jane Doe"), "SELECT")
        Using b As New Boxes(DialogResult.Yes)
            Click(f, "btnRevokeCert")
        End Using
        ' The status starts at 0 in the inserted row, so reading 2 shows that the revoke wrote
        ' this row.
        Assert.Equal(2, CInt(SqlServerFixture.Scalar("SELECT STATUS FROM CERTIFICATES WHERE CRID='CR0911'")))
        f.Dispose()
    End Sub

    ' A double-click below the users' rows opens no user; one on jane's row opens her in the user dialog.
    <Fact>
    Public Sub ADoubleClickBelowTheRowsOpensNothing()
        Dim f As frmServer = Open("frmServer_trvLeft_Node4")
        Dim gd As GridControl = Boxes.Find(Of GridControl)(f, "gdUsers")
        Dim d As DataGridView = gd.Controls.OfType(Of DataGridView)().First
        ' The cell rectangle is taken from the USERNAME column of the row the view lists for the
        ' inserted user.
        Dim cell As System.Drawing.Rectangle = d.GetCellDisplayRectangle(d.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.DataPropertyName = "USERNAME").Index, Rows(CType(gd.MainView, GridView), "USERNAME").IndexOf("jane"), False)
        Dim opened As New List(Of String)
        Using b As New Boxes
            b.On(Of FrmDVnewuser)(Sub(u)
                                      opened.Add(Boxes.Find(Of DevExpress.XtraEditors.TextEdit)(u, "txtUser").Text)
                                      ' Cancel closes the user dialog without saving, so each
                                      ' opening only records the name it showed.
                                      u.DialogResult = DialogResult.Cancel
                                  End Sub)
            ' The first y is 10 pixels below the last row's bottom, for example 210 when that row
            ' ends at 200; the second is 5 pixels inside the user's cell.
            For Each y As Integer In {d.GetRowDisplayRectangle(d.RowCount - 1, False).Bottom + 10, cell.Y + 5}
                ' The events follow the order Windows gives a double-click: down, up, down,
                ' double-click, up.
                For Each m As String In {"OnMouseDown", "OnMouseUp", "OnMouseDown", "OnDoubleClick", "OnMouseUp"}
                    GetType(Control).GetMethod(m, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(d, {New MouseEventArgs(MouseButtons.Left, 2, cell.X + 5, y, 0)})
                Next
            Next
        End Using
        ' Exactly one name is expected: the click below the rows opens nothing, and the one on the
        ' row opens that user.
        Assert.Equal({"jane"}, opened)
        f.Dispose()
    End Sub
End Class
