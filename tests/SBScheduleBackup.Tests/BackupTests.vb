' Runs the scheduled backup program's entry point in-process with \F (full) or \I (differential)
' and checks what it leaves behind: the set folders under the backup location, the registry values
' it writes back, the alert rows it queues, and whether its stripes restore through SMO into a
' second database, DVSBREAD. The fixture part seeds the database and writes the registry key the
' program reads. The tests then change single values of that key and put them back in Finally
' blocks, because every test shares that key and the Root folder. One test drives SMO's BACKUP and
' RESTORE directly, with no program run.
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Management.Common
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.Win32

Partial Public NotInheritable Class SqlServerFixture
    ''' <summary>
    ''' A new GUID makes the folder unique per process; being Shared, it lets the registry values
    ''' and the tests' paths name the same folders.
    ''' </summary>
    Public Shared Root As String = Path.Combine(Path.GetTempPath(), "h045-" & Guid.NewGuid.ToString("N"))

    ' The settings 014's setup and Backup tab write; the documents folder the program copies.
    Private Sub Seed(ByVal c As SqlConnection)
        ' Setup's rows (the administrator UR0001, the settings); the scheduled backup's alert switched on in E-mail
        ' Setup (every run, not only failures).
        RunScript(c, "DEFAULTEFORMS.sql")
        ' Runs after the script so it overrides whatever the script wrote; the first test counts
        ' two success alerts, one for each of its two runs.
        Exec(c, "UPDATE SERVERSETTINGS SET TAGVAL='True' WHERE TAGNAME='SCHDBKP'")
    End Sub

    Private Sub Started()
        Dim key As String = "Software\Melranex\DVSB\Server"
        SetRegistry(Registry.LocalMachine, key, "SQLInstanceName", "127.0.0.1," & Port)
        SetRegistry(Registry.LocalMachine, key, "DBName", "DVSB")
        SetRegistry(Registry.LocalMachine, key, "DBUser", "DVSBSA")
        ' Stored encrypted; "x" is the same password that the Restore helper gives the sa login.
        SetRegistry(Registry.LocalMachine, key, "SAPwd", GalbeRio.ModMain.EncryptString("x", "1m22vvv5"))
        SetRegistry(Registry.LocalMachine, key, "DVSBSa", GalbeRio.ModMain.EncryptString("x", "1m22vvv5"))
        SetRegistry(Registry.LocalMachine, key, "DocsLocation", Path.Combine(Root, "data"))
        SetRegistry(Registry.LocalMachine, key, "schBackupLocation", Path.Combine(Root, "backup"))
        ' The first test expects the full set's Full folder to hold two .bak stripes with this
        ' value.
        SetRegistry(Registry.LocalMachine, key, "SPLITSCHBACKUP", "2")
        SetRegistry(Registry.LocalMachine, key, "bkSets", "0")
        ' With "manual" here, the first \F run must leave "sch", which the first test asserts.
        SetRegistry(Registry.LocalMachine, key, "backupflag", "manual")
        ' One document, a.txt holding "first", which the first test expects to find copied into
        ' the set's Docs folder.
        Directory.CreateDirectory(Path.Combine(Root, "data", "Docs", "FD1"))
        Directory.CreateDirectory(Path.Combine(Root, "backup"))
        File.WriteAllText(Path.Combine(Root, "data", "Docs", "FD1", "a.txt"), "first")
    End Sub

End Class

<Collection("db")>
Public Class BackupTests
    Private ReadOnly db As SqlServerFixture

    Public Sub New(ByVal db As SqlServerFixture)
        Me.db = db
    End Sub

    ' dvScheduleBackup.exe's start, as the scheduled task runs it with \F or \I.
    Private Shared Sub Run(ByVal arg As String)
        ' Loads the program's module by assembly-qualified name, throwing if it is missing, and
        ' invokes its Shared main with a one-element argument array, as the command line would
        ' pass it; an exception inside main reaches the caller wrapped in a
        ' TargetInvocationException.
        Type.GetType("SBScheduleBackup.main_module, dvScheduleBackup", True).GetMethod("main").Invoke(Nothing, New Object() {New String() {arg}})
    End Sub

    Private Shared Function Setting(ByVal name As String) As String
        ' Returns Nothing when the value is absent, which is why the last test writes an empty
        ' string back in place of a missing set path.
        Return CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue(name))
    End Function

    Private Shared Sub Restore(ByVal files As IEnumerable(Of String), ByVal noRecovery As Boolean)
        Dim srv As New Server(New ServerConnection("127.0.0.1," & SqlServerFixture.Port, "sa", "x"))
        ' Every restore goes into DVSBREAD and replaces it, so the helper can run again after an
        ' earlier restore; NoRecovery leaves the database restoring so that a differential can be
        ' applied next.
        Dim rs As New Restore With {.Database = "DVSBREAD", .NoRecovery = noRecovery, .ReplaceDatabase = True}
        ' All given files become devices of one restore and are read as a single striped set.
        For Each f As String In files
            rs.Devices.Add(New BackupDeviceItem(f, DeviceType.File))
        Next
        rs.SqlRestore(srv)
    End Sub

    <Fact>
    Public Sub FullBackupIsReadBackAndRotatedThenTheIncrementalKeptEachWithItsAlert()
        Dim backup As String = Path.Combine(SqlServerFixture.Root, "backup")
        ' An older set: with bkSets 0 the next full backup drops it.
        Dim oldSet As String = Path.Combine(backup, "Melranex backup 01-Jan-2020 10.00")
        Directory.CreateDirectory(Path.Combine(oldSet, "Full"))
        ' Waits just over a second before the run, so it does not start within the same second as
        ' the run before it.
        Threading.Thread.Sleep(1100)
        Run("\F")
        Assert.False(Directory.Exists(oldSet))
        ' The program records the folder of the set it made in scheduleBackupLocation, which is
        ' separate from schBackupLocation, the root it backs up into.
        Dim fullSet As String = Setting("scheduleBackupLocation")
        Assert.Equal("sch", Setting("backupflag"))
        Dim stripes As String() = Directory.GetFiles(Path.Combine(fullSet, "Full"), "*.bak")
        Assert.Equal(2, stripes.Length)
        Assert.Equal("first", File.ReadAllText(Path.Combine(fullSet, "Docs", "FD1", "a.txt")))
        ' Read back as 014's Restore tab does: every stripe of the set, in any order.
        Restore(stripes.Reverse(), False)
        Assert.Equal(1, CInt(ReadBack("SELECT COUNT(*) FROM USERMASTER WHERE USERID='UR0001'")))

        ' The differential goes into the full backup's set.
        Threading.Thread.Sleep(1100)
        Run("\I")
        ' lastIncrementalfolderpath must point inside the full set made above, so this half
        ' depends on the \F run of the same test.
        Assert.StartsWith(fullSet & "\Increment backup ", Setting("lastIncrementalfolderpath"))
        Assert.Single(Directory.GetDirectories(fullSet, "Increment backup *"))
        ' The subject is read from the program's own resources, so the count does not depend on
        ' the wording.
        Dim subject As String = New Resources.ResourceManager("SBScheduleBackup.Resources", Type.GetType("SBScheduleBackup.main_module, dvScheduleBackup").Assembly).GetString("EmailSubjectSuccess")
        Assert.Equal(2, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM EMAILALERTQUEUE WHERE EMAILSUBJECT=@p0", subject)))
    End Sub

    <Fact>
    Public Sub DifferentialNeedsAFullBackupAndIsReadBackAfterIt()
        ' The SQL Server stand-in's BACKUP and RESTORE as SMO sends them (045 relies on the first message).
        Dim dir As String = Path.Combine(SqlServerFixture.Root, "smo")
        Directory.CreateDirectory(dir)
        Dim srv As New Server(New ServerConnection("127.0.0.1," & SqlServerFixture.Port, "sa", "x"))
        SqlServerFixture.Scalar("CREATE DATABASE DIFFSRC")
        Dim diff As New Backup With {.Database = "DIFFSRC", .Incremental = True}
        diff.Devices.Add(New BackupDeviceItem(Path.Combine(dir, "d.bak"), DeviceType.File))
        Assert.Contains("because a current database backup does not exist", Assert.ThrowsAny(Of Exception)(Sub() diff.SqlBackup(srv)).Message)
        Dim full As New Backup With {.Database = "DIFFSRC"}
        full.Devices.Add(New BackupDeviceItem(Path.Combine(dir, "f.bak"), DeviceType.File))
        full.SqlBackup(srv)
        Using c As New SqlConnection(New SqlConnectionStringBuilder(SqlServerFixture.ConnectionString) With {.InitialCatalog = "DIFFSRC"}.ConnectionString)
            c.Open()
            SqlServerFixture.Exec(c, "CREATE TABLE T (N INT)")
            SqlServerFixture.Exec(c, "INSERT INTO T VALUES (7)")
        End Using
        ' Taken after T was created and filled, so only this differential carries the row.
        diff.SqlBackup(srv)
        ' A differential alone is refused; after the full restored WITH NORECOVERY it brings the later change.
        Assert.ThrowsAny(Of Exception)(Sub() Restore({Path.Combine(dir, "d.bak")}, False))
        Restore({Path.Combine(dir, "f.bak")}, True)
        Restore({Path.Combine(dir, "d.bak")}, False)
        ' DVSBREAD now holds the full backup with the differential applied on top of it.
        Assert.Equal(7, CInt(ReadBack("SELECT N FROM T")))
    End Sub

    Private Shared Function ReadBack(ByVal sql As String) As Object
        Using c As New SqlConnection(New SqlConnectionStringBuilder(SqlServerFixture.ConnectionString) With {.InitialCatalog = "DVSBREAD"}.ConnectionString)
            c.Open()
            ' ExecuteScalar returns the first column of the first row; each call opens and closes
            ' its own connection.
            Return New SqlCommand(sql, c).ExecuteScalar()
        End Using
    End Function

    <Fact>
    Public Sub BackupToAFolderThatCannotBeMadeRecordsNoSet()
        ' The backup location lies under a file, so the set's folder cannot be made.
        Dim blocker As String = Path.Combine(SqlServerFixture.Root, "blocker")
        ' A plain file named blocker, so no folder path beneath it can be created.
        File.WriteAllText(blocker, "")
        Dim before As String = Setting("scheduleBackupLocation")
        db.SetRegistry(Registry.LocalMachine, "Software\Melranex\DVSB\Server", "schBackupLocation", Path.Combine(blocker, "backup"))
        Try
            Run("\F")
        Finally
            db.SetRegistry(Registry.LocalMachine, "Software\Melranex\DVSB\Server", "schBackupLocation", Path.Combine(SqlServerFixture.Root, "backup"))
        End Try
        Assert.Equal(before, Setting("scheduleBackupLocation"))
        Assert.False(File.Exists(Path.Combine(blocker, "backup")))
    End Sub

    <Fact>
    Public Sub DifferentialWhoseFullBackupFailsKeepsTheLastSet()
        ' The last set recorded; the flag "manual" makes the differential run take a full backup first, and that
        ' backup's folder cannot be made.
        Dim key As String = "Software\Melranex\DVSB\Server"
        Dim lastSet As String = Path.Combine(SqlServerFixture.Root, "sets", "Melranex backup 02-Feb-2021 10.00")
        Directory.CreateDirectory(Path.Combine(lastSet, "Full"))
        Dim blocker As String = Path.Combine(SqlServerFixture.Root, "blocker2")
        File.WriteAllText(blocker, "")
        Dim before As String() = {Setting("scheduleBackupLocation"), Setting("backupflag")}
        db.SetRegistry(Registry.LocalMachine, key, "scheduleBackupLocation", lastSet)
        db.SetRegistry(Registry.LocalMachine, key, "backupflag", "manual")
        db.SetRegistry(Registry.LocalMachine, key, "schBackupLocation", Path.Combine(blocker, "backup"))
        Try
            Run("\I")
        Finally
            db.SetRegistry(Registry.LocalMachine, key, "schBackupLocation", Path.Combine(SqlServerFixture.Root, "backup"))
            ' before(0) is Nothing if the value was absent, in which case an empty string is
            ' written instead.
            db.SetRegistry(Registry.LocalMachine, key, "scheduleBackupLocation", If(before(0), ""))
            db.SetRegistry(Registry.LocalMachine, key, "backupflag", before(1))
        End Try
        ' The failed run must not have removed the full backup of the last recorded set.
        Assert.True(Directory.Exists(Path.Combine(lastSet, "Full")))
    End Sub
End Class
