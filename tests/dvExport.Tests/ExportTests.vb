Imports System.Data.SqlClient
Imports System.Reflection
Imports DBOperation

Partial Public NotInheritable Class SqlServerFixture
    Public Shared Root As String = Path.Combine(Path.GetTempPath(), "h040-" & Guid.NewGuid.ToString("N"))

    ' A folder with a file that has a version, a subfolder with a file, a file named without an extension that has one too, and export jobs
    ' of that folder and of a deleted one, as 014's Export tab stores them.
    Private Sub Seed(ByVal c As SqlConnection)
        Directory.CreateDirectory(Path.Combine(Root, "out"))
        Exec(c, "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER,FOLDERDELETEFLAG) VALUES ('FD00000001','Contracts','0','N'),('FD00000002','Gone','0','Y'),('FD00000003','2020','FD00000001','N')")
        Exec(c, "INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,FILECREATEDDATE,FILEMODIFIEDDATE,FILEACCESSEDDATE,DOCUMENT) VALUES ('FL00000001','a.txt','FD00000001','2024-05-01','2024-05-02','2024-05-03',@p0),('FL00000002','notes','FD00000001','2024-05-01','2024-05-02','2024-05-03',@p1),('FL00000003','b.txt','FD00000003','2024-05-01','2024-05-02','2024-05-03',@p1)",
             Text.Encoding.ASCII.GetBytes("current"), Text.Encoding.ASCII.GetBytes("n"))
        Exec(c, "INSERT INTO FILEVERSION (FILEID,VERSION,FILECREATEDATE,DOCUMENT) VALUES ('FL0000000100003',3,'2024-04-01',@p0),('FL0000000200001',1,'2024-04-01',@p0)", Text.Encoding.ASCII.GetBytes("old"))
        Exec(c, "INSERT INTO EXP_DATAEXPORTJOBS (JOBID,JOBNAME,SOURCE,EXPORTTO,VERSIONING,LASTFILEMODTIME) VALUES (1,'Contracts','FD00000001',@p0,1,'2020-01-01'),(2,'Gone','FD00000002',@p0,1,'2020-01-01')", Path.Combine(Root, "out"))
    End Sub

    ' The server's settings as setup stores them (the password encrypted).
    Private Sub Started()
        For Each v As String() In {({"SQLInstanceName", "127.0.0.1," & Port}), ({"DBName", "DVSB"}), ({"DVSBSa", GalbeRio.ModMain.EncryptString("x", "1m22vvv5")})}
            SetRegistry(Microsoft.Win32.Registry.LocalMachine, "Software\Melranex\DVSB\Server", v(0), v(1))
        Next
    End Sub
End Class

<Collection("db")>
Public Class ExportTests
    Private Shared ReadOnly M As Type = Type.GetType("dvExport.main_module, dvExport", True)

    ' dvExport.exe <JobId>, as the job's task runs it.
    Private Shared Function RunJob(ByVal jobId As Integer) As DataTable
        M.GetMethod("main").Invoke(Nothing, New Object() {New String() {CStr(jobId)}})
        Return CType(M.GetField("dtExportFail", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic).GetValue(Nothing), DataTable)
    End Function

    <Fact>
    Public Sub ExportCopiesFilesAndVersionsAndListsTheFailed()
        Dim out As String = Path.Combine(SqlServerFixture.Root, "out")
        RunJob(1)
        Assert.Equal("current", File.ReadAllText(Path.Combine(out, "a.txt")))
        Assert.Equal("old", File.ReadAllText(Path.Combine(out, "a_v3.txt")))
        Assert.Equal(New Date(2024, 5, 2), File.GetLastWriteTime(Path.Combine(out, "a.txt")))
        ' A document in a folder below the source keeps its place under the export folder.
        Assert.Equal("n", File.ReadAllText(Path.Combine(out, "2020", "b.txt")))
        ' A name without an extension cannot take a version suffix: the file is listed as failed.
        Assert.Equal({"FILEPATH", "Contracts\notes"}, File.ReadAllLines(Path.Combine(out, "Failed_Exports.csv")))
        Assert.True(CDate(SqlServerFixture.Scalar("SELECT LASTFILEMODTIME FROM EXP_DATAEXPORTJOBS WHERE JOBID=1")) > New Date(2020, 1, 2))
        ' The next run takes only what changed since.
        File.Delete(Path.Combine(out, "a.txt"))
        Assert.Equal(0, RunJob(1).Rows.Count)
        Assert.False(File.Exists(Path.Combine(out, "a.txt")))
    End Sub

    <Fact>
    Public Sub ExportOfADeletedFolderCopiesNothing()
        RunJob(2)
        Assert.Equal(New Date(2020, 1, 1), CDate(SqlServerFixture.Scalar("SELECT LASTFILEMODTIME FROM EXP_DATAEXPORTJOBS WHERE JOBID=2")))
        Assert.Contains("Source folder not found", File.ReadAllText(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Melranex", "DataExport_Gone_Log.log")))
    End Sub
End Class
