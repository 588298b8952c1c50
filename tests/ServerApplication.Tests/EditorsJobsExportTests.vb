' Drives the server application's main window as a user would. Each test opens the window on a
' tree node found by its resource caption, clicks the tab's buttons, and fills the dialogs that
' open through Boxes handlers registered per form type. It then checks the tab's grid, the
' database tables and the scheduled tasks. The constructor runs before every test, pointing the
' application's Shared module fields at the test database and reseeding the rows the tests use.
' Grid, Column and Focus read grid rows by field and select one by value, and Message gives the
' application's own text for a message tag. Each test removes the jobs, forms and tasks it added,
' because the collection's tests share one database.
Imports System.Data.SqlClient
Imports System.Reflection
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports Microsoft.Win32.TaskScheduler
Imports Server_Application

' The e-mail jobs, e-forms, data export, certificate and e-mail log tabs of the main window: their dialogs opened
' from the tab as a user opens them, saved to the database and shown again in the tab's grid.
<Collection("db")>
Public Class EditorsJobsExportTests
    ''' <summary>
    ''' Resolved by name from the application's assembly; its fields and its Message method are then
    ''' reached through reflection.
    ''' </summary>
    Private Shared ReadOnly MainModule As Type = GetType(frmServer).Assembly.GetType("Server_Application.MainModule")
    ''' <summary>
    ''' Shared, so every test instance in one run uses the same folder; the GUID keeps runs apart.
    ''' </summary>
    Private Shared ReadOnly Tasks As String = Path.Combine(Path.GetTempPath(), "dvsb-tasks-" & Guid.NewGuid.ToString("N"))

    ''' <summary>
    ''' xUnit makes a new instance per test, so this runs before every test: it sets up the
    ''' application's Shared state as a login would and reseeds the rows the tests rely on.
    ''' </summary>
    Public Sub New(fx As SqlServerFixture)
        ' StartTests makes the database anew: no pooled connection of the old one is taken again
        SqlConnection.ClearAllPools()
        ' Sets the connection string, the database object built on it, and the current user, the
        ' administrator UR0001 seeded below.
        MainModule.GetField("connectionString").SetValue(Nothing, SqlServerFixture.ConnectionString)
        MainModule.GetField("objDB").SetValue(Nothing, New DBOperation.clsSQLDBOperation(SqlServerFixture.ConnectionString))
        MainModule.GetField("strUserId").SetValue(Nothing, "UR0001")
        JalraVex.mainmodule.ConnectionString = SqlServerFixture.ConnectionString
        GalbeRio.ModMain.show_error = False
        ' Set before any window is made, and pointed at this run's own folder.
        Environment.SetEnvironmentVariable("TASKSCHEDULER_STANDIN_DIR", Tasks)
        ' the settings the main window reads as it is made
        fx.SetRegistry(Microsoft.Win32.Registry.LocalMachine, "Software\Melranex\DVSB\Server", "SQLInstanceName", "127.0.0.1," & SqlServerFixture.Port)
        fx.SetRegistry(Microsoft.Win32.Registry.LocalMachine, "Software\Melranex\DVSB\Server", "DBName", "DVSB")
        Using c As New SqlConnection(SqlServerFixture.ConnectionString)
            c.Open()
            ' Each seed row is deleted before it is inserted, so the constructor can run again
            ' before every test without key clashes. UR0102 is the second user whose certificate
            ' is revoked, and PR0901 with its single DATE index is the e-mail jobs' profile.
            ' FD00000901 is the folder the vault dialog hands back. ROOTNODE's value "Repository"
            ' is what the export grid shows as the source for the vault root DV.
            For Each sql As String In {
                "DELETE FROM USERMASTER WHERE USERID IN ('UR0001','UR0102')",
                "INSERT INTO USERMASTER (USERID,USERNAME,FULLNAME,EMAIL,DELFLAG,ACTIVE,AUTHENTICATION,READONLYUSER) VALUES ('UR0001','ADMIN','Administrator','admin@corp.example','1',1,0,0),('UR0102','jane','Jane Doe','jane@corp.example','1',1,0,0)",
                "DELETE FROM PROFILE WHERE PROFILEID='PR0901'", "INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PR0901','Contracts')",
                "DELETE FROM PROPERTIES WHERE PROPERTYID='PP0901'", "INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PP0901','Expiry','DATE')",
                "DELETE FROM PROFILEPROPERTIES WHERE PROFILEID='PR0901'", "INSERT INTO PROFILEPROPERTIES (PROFILEID,PROPERTYID,SEQUENCE) VALUES ('PR0901','PP0901',1)",
                "DELETE FROM FOLDERSTRUCTURE WHERE FOLDERID='FD00000901'", "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME) VALUES ('FD00000901','Legal')",
                "DELETE FROM SERVERSETTINGS WHERE TAGNAME IN ('SMTPUSERNAME','ROOTNODE')", "INSERT INTO SERVERSETTINGS (TAGNAME,TAGVAL,TAGCATEGORY) VALUES ('SMTPUSERNAME','dms@corp.example',0),('ROOTNODE','Repository',0)"}
                ' All statements run in order on the one open connection.
                SqlServerFixture.Exec(c, sql)
            Next
        End Using
    End Sub

    Private Shared Function Message(ByVal tag As String) As String
        ' Invokes the application's Shared Message with the tag, so expected message box texts
        ' follow the application's own wording.
        Return CStr(MainModule.GetMethod("Message").Invoke(Nothing, {tag}))
    End Function

    ' The main window with the tree node of the given resource name chosen.
    Private Shared Function Open(ByVal node As String) As frmServer
        Dim f As New frmServer
        ' Shown before the node is chosen, so the window and its controls exist when the tree is
        ' searched.
        f.Show()
        ' The caption is the value of the resource property with the given name, read by
        ' reflection as a non-public Shared property.
        Dim caption As String = CStr(GetType(frmServer).Assembly.GetType("Server_Application.My.Resources.Resources").GetProperty(node, BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing))
        Dim tree As DevExpress.XtraTreeList.TreeList = Boxes.Find(Of DevExpress.XtraTreeList.TreeList)(f, "trvleft")
        ' First throws if no node's first column equals the caption; focusing the node is what
        ' brings up the tab the test then drives.
        tree.SetFocusedNode(tree.GetNodeList().First(Function(n) CStr(n.GetValue(0)) = caption))
        Return f
    End Function

    Private Shared Function Grid(ByVal f As Control, ByVal name As String) As GridView
        Return CType(Boxes.Find(Of GridControl)(f, name).MainView, GridView)
    End Function

    Private Shared Function Column(ByVal gv As GridView, ByVal field As String) As List(Of String)
        ' Reads the field for row handles 0 to RowCount-1, so a value's position in the list is
        ' also its row handle.
        Return Enumerable.Range(0, gv.RowCount).Select(Function(i) CStr(gv.GetRowCellValue(i, field))).ToList
    End Function

    Private Shared Sub Focus(ByVal gv As GridView, ByVal field As String, ByVal value As String)
        ' IndexOf picks the first row holding the value, and that position is used directly as the
        ' focused row handle.
        gv.FocusedRowHandle = Column(gv, field).IndexOf(value)
    End Sub

    Private Shared Sub Click(ByVal f As Control, ByVal name As String)
        Boxes.Find(Of SimpleButton)(f, name).PerformClick()
    End Sub

    Private Shared Function TaskExists(ByVal name As String) As Boolean
        Using ts As New TaskService
            ' GetTask returns Nothing when no task has that name; the service is opened and
            ' disposed for each check.
            Return ts.GetTask(name) IsNot Nothing
        End Using
    End Function

    ' Backup: the full backup's schedule registers its task running dvScheduleBackup.exe \F; Cancel removes it.
    <Fact>
    Public Sub FullBackupIsScheduledAndRemoved()
        Dim f As frmServer = Open("frmServer_trvLeft_Node19")
        ' The click handlers are invoked by reflection with the window as sender; Cancel's handler
        ' must remove the task that the full backup's handler registered.
        GetType(frmServer).GetMethod("btnFullbackup_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f, EventArgs.Empty})
        Using ts As New TaskService
            Dim act As ExecAction = CType(ts.GetTask("MelranexSB Full Backup").Definition.Actions(0), ExecAction)
            ' The action's path ends in a closing quote, so the stored path is quoted.
            Assert.EndsWith("dvScheduleBackup.exe""", act.Path)
            Assert.Equal("\F", act.Arguments)
        End Using
        GetType(frmServer).GetMethod("btnCancelMain_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f, EventArgs.Empty})
        Assert.False(TaskExists("MelranexSB Full Backup"))
        f.Dispose()
    End Sub

    ' An e-mail job's task runs as the system account, so it also runs while no user is logged on.
    <Fact>
    Public Sub EmailJobTaskRunsAsTheSystemAccount()
        Dim f As frmServer = Open("frmServer_trvLeft_Node38")
        Using b As New Boxes
            ' Add Folder opens the vault dialog from inside the job dialog, and this handler
            ' answers OK with FD00000901 as the picked folder.
            b.On(Of OpenVault.frmOpenvault)(Sub(v)
                                                v.arrIDPath.Add("FD00000901")
                                                v.arrNamePath.Add("DV\Legal")
                                                v.DialogResult = DialogResult.OK
                                            End Sub)
            b.On(Of frmAutoEmail)(Sub(d)
                                      Boxes.Find(Of TextEdit)(d, "txtJobName").Text = "Renewal notice"
                                      Click(d, "btnAddFolder")
                                      Boxes.Find(Of ComboBoxEdit)(d, "cmbApplyToFolder").SelectedIndex = 0
                                      Boxes.Find(Of LookUpEdit)(d, "cmbRuleProfile").EditValue = "PR0901"
                                      Click(d, "btnNext")
                                      Boxes.Find(Of TextEdit)(d, "txtTo").Text = "legal@corp.example"
                                      Click(d, "btnSave")
                                  End Sub)
            Click(f, "btnNewRule")
        End Using
        Using ts As New TaskService
            Dim p As TaskPrincipal = ts.GetTask("Melranex Email Job - Renewal notice").Definition.Principal
            Assert.Equal("SYSTEM", p.UserId)
            Assert.Equal(TaskLogonType.ServiceAccount, p.LogonType)
        End Using
        Dim gv As GridView = Grid(f, "gdEmailSetupConfig")
        Focus(gv, "JOBNAME", "Renewal notice")
        ' The job is deleted at the end with the confirmation answered Yes, so neither its row nor
        ' its task outlives the test.
        Using b As New Boxes(DialogResult.Yes)
            Click(f, "btnDeleteRule")
        End Using
        f.Dispose()
    End Sub

    <Fact>
    Public Sub EmailJobIsAddedEditedAndDeletedWithItsTask()
        Dim f As frmServer = Open("frmServer_trvLeft_Node38")
        Using b As New Boxes
            b.On(Of OpenVault.frmOpenvault)(Sub(v)
                                                v.arrIDPath.Add("FD00000901")
                                                v.arrNamePath.Add("DV\Legal")
                                                v.DialogResult = DialogResult.OK
                                            End Sub)
            b.On(Of frmAutoEmail)(Sub(d)
                                      Boxes.Find(Of TextEdit)(d, "txtJobName").Text = "Contract expiry"
                                      Click(d, "btnAddFolder")
                                      Boxes.Find(Of ComboBoxEdit)(d, "cmbApplyToFolder").SelectedIndex = 0
                                      Boxes.Find(Of LookUpEdit)(d, "cmbRuleProfile").EditValue = "PR0901"
                                      Click(d, "btnNext")
                                      Boxes.Find(Of TextEdit)(d, "txtTo").Text = "legal@corp.example"
                                      Click(d, "btnSave")
                                  End Sub)
            Click(f, "btnNewRule")
            ' Exactly one message box shows during the save, with the AES5 text.
            Assert.Equal({Message("AES5")}, b.Texts)
        End Using
        Dim gv As GridView = Grid(f, "gdEmailSetupConfig")
        Assert.Contains("Contract expiry", Column(gv, "JOBNAME"))
        Assert.True(TaskExists("Melranex Email Job - Contract expiry"))

        Focus(gv, "JOBNAME", "Contract expiry")
        Using b As New Boxes
            ' The edit dialog opens on the focused row, and only the job's name changes.
            b.On(Of frmAutoEmail)(Sub(d)
                                      Boxes.Find(Of TextEdit)(d, "txtJobName").Text = "Lease expiry"
                                      Click(d, "btnNext")
                                      Click(d, "btnSave")
                                  End Sub)
            Click(f, "btnEditRule")
        End Using
        Assert.Equal(1, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM EMAILJOBCONFIGURATION WHERE JOBNAME='Lease expiry' AND EMAILTO='legal@corp.example'")))
        ' Renaming drops the task under the old job name and registers one under the new name.
        Assert.False(TaskExists("Melranex Email Job - Contract expiry"))
        Assert.True(TaskExists("Melranex Email Job - Lease expiry"))

        Focus(gv, "JOBNAME", "Lease expiry")
        ' Boxes answers Yes to the delete confirmation; the grid, the table and the task must all
        ' lose the job.
        Using b As New Boxes(DialogResult.Yes)
            Click(f, "btnDeleteRule")
        End Using
        Assert.DoesNotContain("Lease expiry", Column(gv, "JOBNAME"))
        Assert.Equal(0, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM EMAILJOBCONFIGURATION WHERE JOBNAME='Lease expiry'")))
        Assert.False(TaskExists("Melranex Email Job - Lease expiry"))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub EFormIsAddedEditedAndDeleted()
        Dim f As frmServer = Open("frmServer_trvLeft_Node46")
        ' The designer steps shared by add and edit. The form gets its name, and a label field is
        ' optionally dropped onto the design grid by invoking its drop handler with a data object
        ' holding the label item. The form is then saved through the final save handler. On add,
        ' the drop opens frmItems, whose handler names the field Reason.
        Dim design As Action(Of frmEForms, String, Boolean) =
            Sub(d, name, field)
                Dim ctl As dvEForms.dvEForms = Boxes.Find(Of dvEForms.dvEForms)(d, "DvEForms1")
                ctl.Controls.Find("txtFname", True)(0).Text = name
                If field Then
                    Dim label As Object = GetType(dvEForms.dvEForms).GetProperty("nbiLabel", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ctl)
                    GetType(dvEForms.dvEForms).GetMethod("GridControl2_DragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {ctl, New DragEventArgs(New DataObject(label), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move)})
                End If
                GetType(dvEForms.dvEForms).GetMethod("btnFinalSave_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {ctl, EventArgs.Empty})
            End Sub
        Using b As New Boxes
            b.On(Of Global.dvEForms.frmItems)(Sub(d)
                                           d.Controls.Find("txtFieldName", True)(0).Text = "Reason"
                                           Click(d, "SimpleButton1")
                                       End Sub)
            ' The version dialog gets version 1 on add and version 2 on edit.
            b.On(Of Global.dvEForms.frmVersion)(Sub(d)
                                             d.Controls.Find("txtVersionNo", True)(0).Text = "1"
                                             Click(d, "btnOK")
                                         End Sub)
            b.On(Of frmEForms)(Sub(d) design(d, "Leave request", True))
            Click(f, "btnAddEForm")
        End Using
        Dim gv As GridView = Grid(f, "gdEForms")
        Assert.Contains("Leave request", Column(gv, "FORMNAME"))

        Focus(gv, "FORMNAME", "Leave request")
        Using b As New Boxes
            b.On(Of Global.dvEForms.frmVersion)(Sub(d)
                                                    d.Controls.Find("txtVersionNo", True)(0).Text = "2"
                                                    Click(d, "btnOK")
                                                End Sub)
            b.On(Of frmEForms)(Sub(d) design(d, "Holiday request", False))
            Click(f, "btnEditEForm")
        End Using
        ' Exactly one form name ends in " request" after the edit, so the edit renamed the form
        ' rather than adding a second one.
        Assert.Equal({"Holiday request"}, Column(gv, "FORMNAME").Where(Function(n) n.EndsWith(" request")))

        Focus(gv, "FORMNAME", "Holiday request")
        ' FORMID is read before the delete, while the row is still in the grid.
        Dim id As String = CStr(gv.GetFocusedRowCellValue("FORMID"))
        Using b As New Boxes(DialogResult.Yes)
            Click(f, "btnDeleteEForm")
        End Using
        Assert.DoesNotContain("Holiday request", Column(gv, "FORMNAME"))
        ' The sum is zero only when both the form's master row and all of its version rows are
        ' gone.
        Assert.Equal(0, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM EFORM_MASTER WHERE FORMID=@p0", id)) + CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM EFORM_VERSIONS WHERE FORMID=@p0", id)))
        f.Dispose()
    End Sub

    ' The export dialog's fields as a user fills them: the name, the vault root picked in the repository dialog, a folder.
    Private Shared Sub FillExport(ByVal d As frmDataExportEntry, ByVal name As String, ByVal target As String)
        Boxes.Find(Of TextEdit)(d, "txtJobName").Text = name
        Dim src As ButtonEdit = Boxes.Find(Of ButtonEdit)(d, "btnSourceDataExport")
        ' Pressing the source box's first button opens the vault dialog, whose handler in the
        ' calling test returns the root DV.
        src.PerformClick(src.Properties.Buttons(0))
        Boxes.Find(Of ButtonEdit)(d, "btnExportToDataExport").Text = target
    End Sub

    <Fact>
    Public Sub DataExportJobIsAddedScheduledRenamedAndDeleted()
        ' A new folder for each run; the saved job must record its full path as EXPORTTO.
        Dim target As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "dvsb-export-" & Guid.NewGuid.ToString("N"))).FullName
        Dim f As frmServer = Open("frmServer_trvLeft_Node32")
        Using b As New Boxes
            b.On(Of OpenVault.frmOpenvault)(Sub(v)
                                                v.arrIDPath.Add("DV")
                                                v.arrNamePath.Add("DV")
                                                v.DialogResult = DialogResult.OK
                                            End Sub)
            b.On(Of frmDataExportEntry)(Sub(d)
                                            FillExport(d, "Nightly copy", target)
                                            Click(d, "btnSave")
                                        End Sub)
            Click(f, "btnNewDataExport")
        End Using
        Dim gv As GridView = Grid(f, "gdDataExport")
        Assert.Contains("Nightly copy", Column(gv, "JOBNAME"))
        ' The vault root DV is shown as "Repository", the ROOTNODE value seeded in the
        ' constructor.
        Assert.Equal("Repository", gv.GetRowCellDisplayText(Column(gv, "JOBNAME").IndexOf("Nightly copy"), "SOURCE"))
        Assert.Equal(target, CStr(SqlServerFixture.Scalar("SELECT EXPORTTO FROM EXP_DATAEXPORTJOBS WHERE JOBNAME='Nightly copy'")))
        Assert.True(TaskExists("MelranexDataExport_Nightly copy"))

        Focus(gv, "JOBNAME", "Nightly copy")
        ' With the job focused, deleting its schedule removes the task, and setting it registers
        ' the task again under the same name.
        Click(f, "cmdDeleteExpSchedule")
        Assert.False(TaskExists("MelranexDataExport_Nightly copy"))
        Click(f, "cmdSetExpSchedule")
        Assert.True(TaskExists("MelranexDataExport_Nightly copy"))

        Using b As New Boxes
            b.On(Of frmDataExportEntry)(Sub(d)
                                            Boxes.Find(Of TextEdit)(d, "txtJobName").Text = "Weekly copy"
                                            Click(d, "btnSave")
                                            If d.Visible Then d.Close()
                                        End Sub)
            ' Renaming through the edit dialog moves the task to the new name.
            Click(f, "btnEditDataExport")
        End Using
        Assert.Contains("Weekly copy", Column(gv, "JOBNAME"))
        Assert.True(TaskExists("MelranexDataExport_Weekly copy"))
        Assert.False(TaskExists("MelranexDataExport_Nightly copy"))

        Focus(gv, "JOBNAME", "Weekly copy")
        Using b As New Boxes(DialogResult.Yes)
            ' The delete is done from inside the edit dialog, and the Yes answer confirms it.
            b.On(Of frmDataExportEntry)(Sub(d) Click(d, "btnDeleteDataExport"))
            Click(f, "btnEditDataExport")
        End Using
        Assert.DoesNotContain("Weekly copy", Column(gv, "JOBNAME"))
        Assert.False(TaskExists("MelranexDataExport_Weekly copy"))
        f.Dispose()
    End Sub

    ' A data export job renamed in letter case only keeps its scheduled task (task names ignore case).
    <Fact>
    Public Sub DataExportJobRenamedInCaseKeepsItsTask()
        Dim target As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "dvsb-export-" & Guid.NewGuid.ToString("N"))).FullName
        Dim f As frmServer = Open("frmServer_trvLeft_Node32")
        Using b As New Boxes
            b.On(Of OpenVault.frmOpenvault)(Sub(v)
                                                v.arrIDPath.Add("DV")
                                                v.arrNamePath.Add("DV")
                                                v.DialogResult = DialogResult.OK
                                            End Sub)
            b.On(Of frmDataExportEntry)(Sub(d)
                                            FillExport(d, "Monthly copy", target)
                                            Click(d, "btnSave")
                                        End Sub)
            Click(f, "btnNewDataExport")
        End Using
        Dim gv As GridView = Grid(f, "gdDataExport")
        Focus(gv, "JOBNAME", "Monthly copy")
        Using b As New Boxes
            b.On(Of frmDataExportEntry)(Sub(d)
                                            Boxes.Find(Of TextEdit)(d, "txtJobName").Text = "MONTHLY copy"
                                            Click(d, "btnSave")
                                            If d.Visible Then d.Close()
                                        End Sub)
            ' Only the letter case of the name changes; the task must still be found under the new
            ' spelling.
            Click(f, "btnEditDataExport")
        End Using
        Assert.Contains("MONTHLY copy", Column(gv, "JOBNAME"))
        Assert.True(TaskExists("MelranexDataExport_MONTHLY copy"))
        Focus(gv, "JOBNAME", "MONTHLY copy")
        ' The job is removed at the end, with the confirmation answered Yes.
        Using b As New Boxes(DialogResult.Yes)
            b.On(Of frmDataExportEntry)(Sub(d) Click(d, "btnDeleteDataExport"))
            Click(f, "btnEditDataExport")
        End Using
        f.Dispose()
    End Sub

    <Fact>
    Public Sub DataExportDialogRefusesAnEmptyOrTakenNameAndAnEmptySource()
        ' A job named Taken is seeded under JOBID 901; it is deleted first so the seed can run
        ' again.
        SqlServerFixture.Scalar("DELETE FROM EXP_DATAEXPORTJOBS WHERE JOBID=901; INSERT INTO EXP_DATAEXPORTJOBS (JOBID,JOBNAME,SOURCE,EXPORTTO,VERSIONING) VALUES (901,'Taken','DV','/tmp',0)")
        Dim f As frmServer = Open("frmServer_trvLeft_Node32")
        ' Each case types a name, saves, cancels, and expects exactly one message. An empty name
        ' gives EJ1. "TAKEN" gives EJ2 against the seeded Taken, so the name check ignores letter
        ' case. A fresh name with no source picked gives EJ4.
        For Each c As String() In {({"", "EJ1"}), ({"TAKEN", "EJ2"}), ({"Fresh", "EJ4"})}
            Using b As New Boxes
                b.On(Of frmDataExportEntry)(Sub(d)
                                                Boxes.Find(Of TextEdit)(d, "txtJobName").Text = c(0)
                                                Click(d, "btnSave")
                                                Click(d, "btnCancel")
                                            End Sub)
                Click(f, "btnNewDataExport")
                Assert.Equal({Message(c(1))}, b.Texts)
            End Using
        Next
        ' None of the refused saves stored a row.
        Assert.Equal(0, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM EXP_DATAEXPORTJOBS WHERE JOBNAME='Fresh'")))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub TickedCertificateIsRevokedAndListedWithTheRevoked()
        ' Two current certificates with STATUS 0, one for the second user and one for the
        ' administrator.
        SqlServerFixture.Scalar("DELETE FROM CERTIFICATES WHERE CRID IN ('CR0901','CR0902'); INSERT INTO CERTIFICATES (CRID,USERID,CRTNO,COMMONNAME,STATUS) VALUES ('CR0901','UR0102','01','Jane Doe',0),('CR0902','UR0001','02','Administrator',0)")
        Dim f As frmServer = Open("frmServer_trvLeft_Node42")
        Dim gv As GridView = Grid(f, "gdDigCert_Current")
        ' Ticks the SELECT cell of the second user's row; only ticked rows are revoked, so the
        ' administrator's certificate stays listed.
        gv.SetRowCellValue(Column(gv, "COMMONNAME").IndexOf("Jane Doe"), "SELECT", True)
        Using b As New Boxes(DialogResult.Yes)
            Click(f, "btnRevokeCert")
        End Using
        Assert.Equal({"Administrator"}, Column(gv, "COMMONNAME"))
        ' The revoked row's STATUS becomes 2, and the window opened on the next node lists it
        ' among the expired and revoked certificates.
        Assert.Equal(2, CInt(SqlServerFixture.Scalar("SELECT STATUS FROM CERTIFICATES WHERE CRID='CR0901'")))
        f.Dispose()
        f = Open("frmServer_trvLeft_Node43")
        Assert.Contains("Jane Doe", Column(Grid(f, "gdDigCert_ExpRvk"), "COMMONNAME"))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub NewCertificateNeedsAUser()
        Dim f As frmServer = Open("frmServer_trvLeft_Node42")
        Using b As New Boxes
            b.On(Of frmAddDigCert)(Sub(d)
                                       Click(d, "btncreate")
                                       d.Close()
                                   End Sub)
            Click(f, "btnnewcertificate")
            ' Create with no user chosen gives exactly one message, SG1, after which the handler
            ' closes the dialog.
            Assert.Equal({Message("SG1")}, b.Texts)
        End Using
        f.Dispose()
    End Sub

    ' The dialog writes the company CA's key beside the program for openssl; cancelled, it leaves no key there.
    <Fact>
    Public Sub ACancelledNewCertificateLeavesNoCAKeyInTheProgramFolder()
        ' Beside the program (Application.StartupPath) is here the test host's folder: DVCERTS is made there for the run.
        Dim certs As String = Path.Combine(Application.StartupPath, "DVCERTS")
        ' own records whether the test created DVCERTS, so the Finally deletes the folder only in
        ' that case.
        Dim own As Boolean = Not Directory.Exists(certs)
        If own Then Directory.CreateDirectory(certs)
        ' A company CA certificate row under UR0000, with the test's own ca.crt as its file and a
        ' short key as DOTKEY, for the dialog to write out.
        SqlServerFixture.Scalar("DELETE FROM CERTIFICATES WHERE CRID='CR9464001'; INSERT INTO CERTIFICATES (CRID,USERID,CRTNO,CRTFILE,COMMONNAME,DOTKEY,STATUS) VALUES ('CR9464001','UR0000','9464001',@p0,'Company DS CA',@p1,0)",
                                File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DVCERTS", "ca.crt")), Text.Encoding.ASCII.GetBytes("company key"))
        Try
            Dim f As frmServer = Open("frmServer_trvLeft_Node42")
            Dim written As Boolean
            Using b As New Boxes
                b.On(Of frmAddDigCert)(Sub(d)
                                           ' Checked while the dialog is open: the key file must
                                           ' exist by then.
                                           written = File.Exists(Path.Combine(certs, "CoCA.key"))
                                           Click(d, "btncancel")
                                       End Sub)
                Click(f, "btnnewcertificate")
            End Using
            f.Dispose()
            Assert.True(written)
            ' After Cancel, the key file must be gone.
            Assert.False(File.Exists(Path.Combine(certs, "CoCA.key")))
        Finally
            SqlServerFixture.Scalar("DELETE FROM CERTIFICATES WHERE CRID='CR9464001'")
            If own Then Directory.Delete(certs, True)
        End Try
    End Sub

    <Fact>
    Public Sub FailedEmailsBeforeTheChosenDayArePurged()
        ' The queue is emptied and then given two failed rows with different dates and one pending
        ' row as old as the earlier failed one.
        SqlServerFixture.Scalar("DELETE FROM EMAILALERTQUEUE; INSERT INTO EMAILALERTQUEUE (SRDATETIME,EMAILTO,EMAILSUBJECT,SENDSTATUS) VALUES ('2026-01-05','a@corp.example','Old','FAIL'),('2026-03-05','b@corp.example','New','FAIL'),('2026-01-05','c@corp.example','Waiting','PENDING')")
        Dim f As frmServer = Open("frmServer_trvLeft_Node39")
        Dim gv As GridView = Grid(f, "gdEmailLog")
        ' The log lists only the failed rows; the pending row is not shown.
        Assert.Equal({"New", "Old"}, Column(gv, "EMAILSUBJECT"))
        ' The cut-off falls between the two failed rows' dates.
        Boxes.Find(Of DateEdit)(f, "dtPurgeEmail").DateTime = New Date(2026, 2, 1)
        Using b As New Boxes(DialogResult.Yes)
            Click(f, "btnPurgeEmail")
            Assert.Equal({Message("EL1")}, b.Texts)
        End Using
        ' Only the failed row before the cut-off is purged; the later failed row stays, and the
        ' pending row is kept even though it is just as old.
        Assert.Equal({"New"}, Column(gv, "EMAILSUBJECT"))
        Assert.Equal(1, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM EMAILALERTQUEUE WHERE SENDSTATUS='PENDING'")))
        f.Dispose()
    End Sub
End Class
