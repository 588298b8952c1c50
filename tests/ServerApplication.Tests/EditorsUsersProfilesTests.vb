' Exercises the server form's editor dialogs against a live test database: users and groups,
' indexes and profiles, watch folders and advanced imports, and e-mail capture jobs. Each test
' opens the form at one tree node and registers dialog handlers on a Boxes instance. It then
' clicks the tab's add, edit or delete button and checks both the grid and the tables through
' SqlServerFixture.Scalar. Small helpers select pages, focus a grid row by value, fill text boxes
' in pairs and wrap a fill step with a save click, so handlers read as a user's steps. Message
' texts collected in b.Texts are compared with the texts Message returns for given tags.
Imports System.Reflection
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports Server_Application

' The Server Manager's editor dialogs as its tabs open them: users and groups, profiles and indexes, watch
' folders and advanced imports, e-mail capture.
<Collection("db")>
Public Class EditorsUsersProfilesTests
    ''' <summary>
    ''' The fixture is kept here only for the registry writes made through fxSet.
    ''' </summary>
    Private ReadOnly fx As SqlServerFixture

    ''' <summary>
    ''' Writes a value under the server's key in HKEY_LOCAL_MACHINE through the fixture.
    ''' </summary>
    Private Sub fxSet(ByVal name As String, ByVal value As String)
        fx.SetRegistry(Microsoft.Win32.Registry.LocalMachine, "Software\Melranex\DVSB\Server", name, value)
    End Sub

    ''' <summary>
    ''' Each test gets a fresh instance, so the admin user UR0001 and group GR0001 are counted and
    ''' inserted only when missing; a database that already has them is left as it is, and repeated
    ''' runs do not insert them twice.
    ''' </summary>
    Public Sub New(fx As SqlServerFixture)
        Me.fx = fx
        Connect(fx)
        ' The administrator as setup leaves it.
        If CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM USERMASTER WHERE USERID='UR0001'")) = 0 Then
            ' Scalar runs the insert too and its result is ignored; the password is encrypted with
            ' EncryptString before it is stored.
            SqlServerFixture.Scalar("INSERT INTO USERMASTER (USERID,USERNAME,DELFLAG,ACTIVE,AUTHENTICATION,USERTYPE,READONLYUSER,PASSWARD) VALUES ('UR0001','ADMIN','1',1,0,0,0,@p0)", GalbeRio.ModMain.EncryptString("admin", "1m22vvv5"))
        End If
        If CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM GROUPMASTER WHERE GROUPID='GR0001'")) = 0 Then
            SqlServerFixture.Scalar("INSERT INTO GROUPMASTER (GROUPID,GROUPNAME) VALUES ('GR0001','Administrators')")
        End If
    End Sub

    ''' <summary>
    ''' Makes the named page current in the named tab control, both found on the form by control
    ''' name.
    ''' </summary>
    Private Shared Sub Page(ByVal f As Form, ByVal tabs As String, ByVal page As String)
        Boxes.Find(Of DevExpress.XtraTab.XtraTabControl)(f, tabs).SelectedTabPage = Boxes.Find(Of DevExpress.XtraTab.XtraTabPage)(f, page)
    End Sub

    ''' <summary>
    ''' The row handle is the value's position in the list Rows gives for the column, so the grid
    ''' must show its rows in that order; edit and delete buttons then act on that row.
    ''' </summary>
    Private Shared Sub Focus(ByVal gv As GridView, ByVal col As String, ByVal value As String)
        gv.FocusedRowHandle = Rows(gv, col).IndexOf(value)
    End Sub

    ' Clicks a button of the window; dialogs it opens are handled by b, and message boxes answered with answer.
    Private Shared Sub Click(ByVal f As Form, ByVal button As String, ByVal b As Boxes)
        ' PerformClick raises Click as a user click would; DoEvents then runs pending window
        ' messages so grids reloaded by the click are current before the asserts.
        Boxes.Find(Of SimpleButton)(f, button).PerformClick()
        Application.DoEvents()
    End Sub

    Private Shared Sub Fill(ByVal c As Control, ByVal ParamArray pairs As String())
        ' Arguments come in pairs, control name then text: "txtUser", "u1", "txtFullName", "A"
        ' fills two boxes. An odd count makes pairs(i + 1) run past the array.
        For i As Integer = 0 To pairs.Length - 1 Step 2
            Boxes.Find(Of TextEdit)(c, pairs(i)).Text = pairs(i + 1)
        Next
    End Sub

    ''' <summary>
    ''' The returned handler fills name, full name and e-mail, types the password twice only when
    ''' its box is enabled, and saves; so it serves adding, editing and, with an empty name, the
    ''' refusal test.
    ''' </summary>
    Private Shared Function UserDialog(ByVal name As String, ByVal fullName As String) As Action(Of FrmDVnewuser)
        Return Sub(d)
                   Fill(d, "txtUser", name, "txtFullName", fullName, "txtEmail", "someone@example.org")
                   If Boxes.Find(Of TextEdit)(d, "txtPwd").Enabled Then Fill(d, "txtPwd", "Secret#2026x", "txtConPwd", "Secret#2026x")
                   Boxes.Find(Of SimpleButton)(d, "btnSave").PerformClick()
                   If d.Visible Then d.Close()
               End Sub
    End Function

    ' The Server Manager's login with a password: the dialog that closes when it is taken gives OK and shows no message.
    Private Shared Function LogsIn(ByVal name As String, ByVal pwd As String) As Boolean
        ' The login form is shown modeless so its boxes can be filled before Connect is clicked.
        Dim l As New frmLogin
        l.Show()
        Fill(l, "txtUserName", name, "txtPasswd", pwd)
        Using b As New Boxes
            Boxes.Find(Of SimpleButton)(l, "btnConnect").PerformClick()
            b.Dispose()
            ' True only when the form set DialogResult OK and no message text was collected; a
            ' refused login fails on either count.
            LogsIn = l.DialogResult = DialogResult.OK AndAlso b.Texts.Count = 0
        End Using
        l.Dispose()
    End Function

    ' A user added in the user dialog, in the administrators' group, with a password: the Server Manager's login
    ' takes it and refuses another; the password changed from his dialog is taken from then on.
    <Fact>
    Public Sub ANewUsersPasswordAndItsChangeAreTakenByTheLogin()
        M("strNoOfUsers") = 100 : M("strNoOfUsers_ReadOnly") = 100
        Dim name As String = "u" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim f As frmServer = Open("frmServer_trvLeft_Node4")
        Using b As New Boxes(DialogResult.Yes)
            b.On(Of FrmDVnewuser)(Sub(d)
                                      ' GR0001 is matched on the item's value, not its display
                                      ' text, so the user joins the group the constructor makes
                                      ' sure of.
                                      Dim groups As CheckedListBoxControl = Boxes.Find(Of CheckedListBoxControl)(d, "chkGroups")
                                      For i As Integer = 0 To groups.ItemCount - 1
                                          If groups.Items(i).Value.ToString = "GR0001" Then groups.SetItemChecked(i, True)
                                      Next
                                      UserDialog(name, "New User")(d)
                                  End Sub)
            Click(f, "cmdAddUser", b)
            ' Both attempts use the same new user, so only the password decides the outcome.
            Assert.False(LogsIn(name, "Secret#2026y"))
            Assert.True(LogsIn(name, "Secret#2026x"))
            ' The user dialog opens the change dialog from cmdChangePwd and is then closed without
            ' Save, so the new password must be stored by the change dialog alone.
            b.On(Of FrmDVnewuser)(Sub(d)
                                      Boxes.Find(Of SimpleButton)(d, "cmdChangePwd").PerformClick()
                                      d.Close()
                                  End Sub)
            b.On(Of DVUser.FrmChangePassword)(Sub(d)
                                                  Fill(d, "txtNew", "Secret#2026z", "txtCon", "Secret#2026z")
                                                  Boxes.Find(Of SimpleButton)(d, "cmdOk").PerformClick()
                                              End Sub)
            Focus(View(f, "gdUsers"), "USERNAME", name)
            Click(f, "cmdEditUser", b)
        End Using
        ' The form is disposed before the last two logins, which run on fresh login forms.
        f.Dispose()
        Assert.False(LogsIn(name, "Secret#2026x"))
        Assert.True(LogsIn(name, "Secret#2026z"))
    End Sub

    ' Users are added here as the directory dialog adds them (no password), then edited in the user dialog and deleted.
    <Fact>
    Public Sub UsersAndGroupsAreAddedEditedAndDeleted()
        M("strNoOfUsers") = 100 : M("strNoOfUsers_ReadOnly") = 100
        Dim name As String = "u" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim f As frmServer = Open("frmServer_trvLeft_Node4")
        Using b As New Boxes(DialogResult.Yes)
            b.On(Of FrmADUser)(Sub(d)
                                   Fill(d, "txtUser", name, "txtFullName", "First Name", "txtEmail", "first@example.org")
                                   Boxes.Find(Of SimpleButton)(d, "BtnSave").PerformClick()
                                   If d.Visible Then d.Close()
                               End Sub)
            Page(f, "tcUsers", "tpADUsers")
            Click(f, "cmdAddADUsers", b)
            Page(f, "tcUsers", "tpAllUsers")
            Dim gv As GridView = View(f, "gdUsers")
            Assert.Contains(name, Rows(gv, "USERNAME"))
            ' The new user must show in both the all-users and the directory-users grids.
            Assert.Contains(name, Rows(View(f, "gdADUsers"), "USERNAME"))
            ' USERID is read from the live row, DELFLAG '1'; the delete below only sets DELFLAG to
            ' '0', so the row stays and can still be found by that id.
            Dim uid As String = CStr(SqlServerFixture.Scalar("SELECT USERID FROM USERMASTER WHERE USERNAME=@p0 AND DELFLAG='1'", name))
            Focus(gv, "USERNAME", name)
            ' UserDialog is reused for the edit; its password step is skipped whenever the
            ' password box is disabled.
            b.On(Of FrmDVnewuser)(UserDialog(name, "Second Name"))
            Click(f, "cmdEditUser", b)
            Assert.Equal("Second Name", SqlServerFixture.Scalar("SELECT FULLNAME FROM USERMASTER WHERE USERID=@p0", uid))
            Focus(gv, "USERNAME", name)
            Click(f, "cmdDeleteUser", b)
            Assert.Equal("0", SqlServerFixture.Scalar("SELECT DELFLAG FROM USERMASTER WHERE USERID=@p0", uid))
            Assert.DoesNotContain(name, Rows(gv, "USERNAME"))
            ' Any message other than GU1's text fails the test; GU1's text may appear any number
            ' of times.
            Assert.Empty(b.Texts.Where(Function(t) t <> Message("GU1")))
        End Using
        f.Dispose()

        Dim group As String = "g" & Guid.NewGuid.ToString("N").Substring(0, 8)
        f = Open("frmServer_trvLeft_Node5")
        Using b As New Boxes(DialogResult.Yes)
            b.On(Of FrmGroups)(Sub(d)
                                   Fill(d, "txtName", group)
                                   Boxes.Find(Of SimpleButton)(d, "BtnSave").PerformClick()
                                   If d.Visible Then d.Close()
                               End Sub)
            Click(f, "cmdAddGroup", b)
            Dim gv As GridView = View(f, "gdGroup")
            Assert.Contains(group, Rows(gv, "GROUPNAME"))
            Focus(gv, "GROUPNAME", group)
            Click(f, "cmdDeleteGroup", b)
            ' Unlike a deleted user, a deleted group leaves no row at all.
            Assert.Equal(0, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM GROUPMASTER WHERE GROUPNAME=@p0", group)))
            Assert.DoesNotContain(group, Rows(gv, "GROUPNAME"))
        End Using
        f.Dispose()
    End Sub

    ''' <summary>
    ''' MainModule is reached by reflection: GetMethod finds its Message method, and Invoke with
    ''' Nothing calls it as a shared method, giving the exact text for a tag.
    ''' </summary>
    Private Shared Function Message(ByVal tag As String) As String
        Return CStr(MainModule.GetMethod("Message").Invoke(Nothing, {tag}))
    End Function

    ''' <summary>
    ''' Wraps a fill step into a whole handler: fill, click the named save button, then close the
    ''' dialog if the save left it open, so the click in the test returns.
    ''' </summary>
    Private Shared Function Save(Of T As Form)(ByVal button As String, ByVal fill As Action(Of T)) As Action(Of T)
        Return Sub(d)
                   fill(d)
                   Boxes.Find(Of SimpleButton)(d, button).PerformClick()
                   If d.Visible Then d.Close()
               End Sub
    End Function

    ' An index and a profile that lists it, each added, edited and deleted from the Profiles tab.
    <Fact>
    Public Sub ProfilesAndIndexesAreAddedEditedAndDeleted()
        Dim index As String = "i" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim profile As String = "p" & Guid.NewGuid.ToString("N").Substring(0, 8)
        fxSet("LNCULTURE", "en-US")
        Dim f As frmServer = Open("frmServer_trvLeft_Node7")
        Using b As New Boxes(DialogResult.Yes)
            Page(f, "tcProfileProperty", "XtraTabPage3")
            b.On(Of frmAddProperties)(Save(Of frmAddProperties)("cmdSave", Sub(d) Fill(d, "txtProperty", index, "txtDesc", "first")))
            Click(f, "cmdAddProp", b)
            Dim gvProp As GridView = View(f, "gdProperty")
            Assert.Contains(index, Rows(gvProp, "PROPERTYNAME"))
            Dim pid As String = CStr(SqlServerFixture.Scalar("SELECT PROPERTYID FROM PROPERTIES WHERE PROPERTYNAME=@p0", index))
            ' The handler sets no data type, so a new index is stored with DATATYPE Text.
            Assert.Equal("Text", SqlServerFixture.Scalar("SELECT DATATYPE FROM PROPERTIES WHERE PROPERTYID=@p0", pid))
            Focus(gvProp, "PROPERTYNAME", index)
            b.On(Of frmAddProperties)(Save(Of frmAddProperties)("cmdSave", Sub(d)
                                                                               ' The edit dialog must open with the focused index's
                                                                               ' name.
                                                                               Assert.Equal(index, Boxes.Find(Of TextEdit)(d, "txtProperty").Text)
                                                                               Fill(d, "txtDesc", "second")
                                                                           End Sub))
            Click(f, "cmdEditProp", b)
            Assert.Equal("second", SqlServerFixture.Scalar("SELECT PROPERTYDESC FROM PROPERTIES WHERE PROPERTYID=@p0", pid))

            Page(f, "tcProfileProperty", "XtraTabPage1")
            b.On(Of frmAddProfile)(Save(Of frmAddProfile)("cmdSave", Sub(d)
                                                                         Fill(d, "txtProfile", profile)
                                                                         Dim avail As GridView = View(d, "gdAvailProp")
                                                                         avail.ClearSelection()
                                                                         avail.SelectRow(Rows(avail, "PROPERTYID").IndexOf(pid))
                                                                         Boxes.Find(Of SimpleButton)(d, "cmdAdd").PerformClick()
                                                                     End Sub))
            Click(f, "cmdAddProf", b)
            Dim gvProf As GridView = View(f, "gdProfile")
            Assert.Contains(profile, Rows(gvProf, "PROFILENAME"))
            Dim prof As String = CStr(SqlServerFixture.Scalar("SELECT PROFILEID FROM PROFILE WHERE PROFILENAME=@p0", profile))
            Assert.Equal(pid, SqlServerFixture.Scalar("SELECT PROPERTYID FROM PROFILEPROPERTIES WHERE PROFILEID=@p0", prof))
            Focus(gvProf, "PROFILENAME", profile)
            b.On(Of frmAddProfile)(Save(Of frmAddProfile)("cmdSave", Sub(d)
                                                                         ' The edit dialog shows the one assigned index; the
                                                                         ' count below checks that the edit wrote it back
                                                                         ' once rather than adding a second row.
                                                                         Assert.Equal(1, View(d, "gdAssgProp").RowCount)
                                                                         Fill(d, "txtDescr", "edited")
                                                                     End Sub))
            Click(f, "cmdEditProf", b)
            Assert.Equal("edited", SqlServerFixture.Scalar("SELECT PROFILEDESC FROM PROFILE WHERE PROFILEID=@p0", prof))
            Assert.Equal(1, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM PROFILEPROPERTIES WHERE PROFILEID=@p0", prof)))

            ' The index stays while the profile lists it; then the profile goes, and the index.
            Page(f, "tcProfileProperty", "XtraTabPage3")
            Focus(gvProp, "PROPERTYNAME", index)
            Click(f, "cmdDelProp", b)
            Page(f, "tcProfileProperty", "XtraTabPage1")
            Focus(gvProf, "PROFILENAME", profile)
            Click(f, "cmdDeleteProf", b)
            Assert.DoesNotContain(profile, Rows(gvProf, "PROFILENAME"))
            Page(f, "tcProfileProperty", "XtraTabPage3")
            Focus(gvProp, "PROPERTYNAME", index)
            Click(f, "cmdDelProp", b)
            Assert.DoesNotContain(index, Rows(gvProp, "PROPERTYNAME"))
            ' Deleting the profile also removed its PROFILEPROPERTIES rows.
            Assert.Equal(0, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM PROFILEPROPERTIES WHERE PROFILEID=@p0", prof)))
            ' The texts of every message shown during the test, in order; one more or one fewer
            ' fails.
            Assert.Equal({Message("PP4"), Message("PP1"), Message("PP2")}, b.Texts)
        End Using
        f.Dispose()
    End Sub

    ' Walks the wizard to its end: a watch folder sends to the users picked, an advanced import stores in the
    ' folder the repository picker gives (its name and id set here as the picker sets them), with no index file.
    Private Shared Sub Finish(ByVal d As Form)
        Dim dest As RadioGroup = Boxes.Find(Of RadioGroup)(d, "RbtnDestOpt")
        ' The branch follows whether the first destination option is enabled. If it is, that
        ' option is picked and the wizard finished from the next page. Otherwise the location is
        ' set in both Text and Tag, and the advanced pages are walked with capture type index 2.
        If dest.Properties.Items(0).Enabled Then
            dest.SelectedIndex = 0
            Boxes.Find(Of SimpleButton)(d, "btnNext").PerformClick()
            Boxes.Find(Of SimpleButton)(d, "btnFinish").PerformClick()
        Else
            Dim location As TextEdit = Boxes.Find(Of TextEdit)(d, "txtLocation")
            location.Text = "\Imports"
            location.Tag = "FD00000001"
            Boxes.Find(Of SimpleButton)(d, "btnNext").PerformClick()
            Boxes.Find(Of RadioGroup)(d, "rdgCapture_Type").SelectedIndex = 2
            Boxes.Find(Of SimpleButton)(d, "btnNext3").PerformClick()
            Boxes.Find(Of SimpleButton)(d, "btnFinish_Adv").PerformClick()
        End If
        If d.Visible Then d.Close()
    End Sub

    ' A watch folder and an advanced import, each added through the wizard, renamed and deleted from their tabs.
    <Fact>
    Public Sub WatchFoldersAndAdvancedImportsAreAddedEditedAndDeleted()
        ' One temp folder serves as the source path for both tabs in the loop.
        Dim source As String = Path.Combine(Path.GetTempPath(), "wf-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(source)
        ' Each row gives the node to open, the grid, and the new, edit and delete buttons, so one
        ' loop body covers both the watch folder and the advanced import tab.
        For Each t As String() In {({"frmServer_trvLeft_Node9", "gdSWF", "cmdNewWatchFolder", "cmdEditWatchFolder", "cmdDelWatchFolder"}),
                                   ({"frmServer_trvLeft_Node9_1", "gdAdvancedImport", "btnNewAdvImp", "btnEditAdvImp", "btnDelAdvImp"})}
            Dim name As String = "w" & Guid.NewGuid.ToString("N").Substring(0, 8)
            Dim f As frmServer = Open(t(0))
            ' The wizard's class is the part's own (Friend): any modal dialog is taken for it.
            Dim wizard As Action(Of Form) = Nothing
            ' The Boxes handler calls wizard through the variable when a dialog appears, so
            ' assigning a new lambda before the edit click changes what the next wizard does.
            Using b As New Boxes(Sub(d) wizard(d), DialogResult.Yes)
                wizard = (Sub(d)
                              Fill(d, "txtName", name, "txtwatchfolderpath", source)
                              Finish(d)
                          End Sub)
                Click(f, t(2), b)
                Dim gv As GridView = View(f, t(1))
                ' On failure the collected message texts, joined by "|", are shown with the
                ' assert.
                Assert.True(Rows(gv, "FOLDERNAME").Contains(name), String.Join("|", b.Texts))
                Dim wfid As Integer = CInt(SqlServerFixture.Scalar("SELECT WFID FROM WATCHFOLDER WHERE FOLDERNAME=@p0", name))
                Assert.Equal(source, SqlServerFixture.Scalar("SELECT FOLDERPATH FROM WATCHFOLDER WHERE WFID=@p0", wfid))
                Focus(gv, "FOLDERNAME", name)
                ' The edit wizard must open with the stored name; an x is appended and the wizard
                ' finished the same way.
                wizard = (Sub(d)
                              Assert.Equal(name, Boxes.Find(Of TextEdit)(d, "txtName").Text)
                              Fill(d, "txtName", name & "x")
                              Finish(d)
                          End Sub)
                Click(f, t(3), b)
                Assert.Equal(name & "x", SqlServerFixture.Scalar("SELECT FOLDERNAME FROM WATCHFOLDER WHERE WFID=@p0", wfid))
                Focus(gv, "FOLDERNAME", name & "x")
                Click(f, t(4), b)
                Assert.Equal(0, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM WATCHFOLDER WHERE WFID=@p0", wfid)))
                ' The grid must be empty after the delete, so it may hold no rows other than this
                ' test's.
                Assert.Equal(0, gv.RowCount)
            End Using
            f.Dispose()
        Next
        ' Each save restarted the jobs service (046); it is stopped again.
        Using jobs As New ServiceProcess.ServiceController("MelranexJobs")
            ' Stop is requested only while the service is running; the call does not wait for the
            ' service to stop.
            If jobs.Status = ServiceProcess.ServiceControllerStatus.Running Then jobs.Stop()
        End Using
    End Sub

    ' An advanced import whose file filter is typed as a list with a space after each comma keeps each extension with
    ' its dot and without the space.
    <Fact>
    Public Sub AFilterTypedWithSpacesIsStoredAsPlainExtensions()
        Dim source As String = Path.Combine(Path.GetTempPath(), "wf-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(source)
        Dim name As String = "w" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim f As frmServer = Open("frmServer_trvLeft_Node9_1")
        Using b As New Boxes(Sub(d)
                                 ' "pdf, tif" is typed and ".pdf,.tif" is expected: a dot before
                                 ' each extension and no space after the comma.
                                 Fill(d, "txtName", name, "txtwatchfolderpath", source, "txtfilter", "pdf, tif")
                                 Finish(d)
                             End Sub, DialogResult.Yes)
            Click(f, "btnNewAdvImp", b)
            Assert.Equal(".pdf,.tif", SqlServerFixture.Scalar("SELECT FILTEREXTENSION FROM WATCHFOLDER WHERE FOLDERNAME=@p0", name))
            Focus(View(f, "gdAdvancedImport"), "FOLDERNAME", name)
            Click(f, "btnDelAdvImp", b)
        End Using
        f.Dispose()
        Using jobs As New ServiceProcess.ServiceController("MelranexJobs")
            If jobs.Status = ServiceProcess.ServiceControllerStatus.Running Then jobs.Stop()
        End Using
    End Sub

    ' An advanced import whose stored CSV sample gives a file under a folder named like its own and one longer name
    ' before it: picking the field takes the captured root up to the folder of the watch folder's name.
    <Fact>
    Public Sub TheCapturedRootEndsAtTheFolderOfTheWatchFoldersName()
        ' The source ends in a folder named Inbox under a unique temp folder, so the watch
        ' folder's own last name is Inbox.
        Dim source As String = Path.Combine(Path.GetTempPath(), "wf-" & Guid.NewGuid.ToString("N"), "Inbox")
        Directory.CreateDirectory(source)
        Dim name As String = "w" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim captured As String = Nothing
        Dim f As frmServer = Open("frmServer_trvLeft_Node9_1")
        Dim wizard As Action(Of Form) = Nothing
        Using b As New Boxes(Sub(d) wizard(d), DialogResult.Yes)
            wizard = (Sub(d)
                          Fill(d, "txtName", name, "txtwatchfolderpath", source)
                          Finish(d)
                      End Sub)
            Click(f, "btnNewAdvImp", b)
            ' The sample index file is set straight in the table: ASCII bytes of a CSV with the
            ' header line Path and one row D:\Export\Inboxes\Inbox\a.tif.
            SqlServerFixture.Scalar("UPDATE WATCHFOLDER SET SAMPLEINDEXFILE=@p0, INDEXFILEFORMAT='CSV', INDEXFILELOCATION=0 WHERE FOLDERNAME=@p1",
                                    Text.Encoding.ASCII.GetBytes("Path" & vbCrLf & "D:\Export\Inboxes\Inbox\a.tif" & vbCrLf), name)
            Dim gv As GridView = View(f, "gdAdvancedImport")
            Focus(gv, "FOLDERNAME", name)
            wizard = (Sub(d)
                          Dim fields As ComboBoxEdit = Boxes.Find(Of ComboBoxEdit)(d, "cmbFieldNames")
                          ' Going to -1 first makes the choice of index 0 a real change, so the
                          ' selection handler runs even if the first field was already selected.
                          fields.SelectedIndex = -1
                          fields.SelectedIndex = 0
                          captured = Boxes.Find(Of TextEdit)(d, "txtcapturedpath").Text
                          d.Close()
                      End Sub)
            Click(f, "btnEditAdvImp", b)
            ' Inboxes also begins with Inbox but is not the watch folder's name; the root runs to
            ' the whole segment Inbox rather than stopping inside Inboxes.
            Assert.Equal("D:\Export\Inboxes\Inbox", captured)
            Focus(gv, "FOLDERNAME", name)
            Click(f, "btnDelAdvImp", b)
        End Using
        f.Dispose()
        Using jobs As New ServiceProcess.ServiceController("MelranexJobs")
            If jobs.Status = ServiceProcess.ServiceControllerStatus.Running Then jobs.Stop()
        End Using
    End Sub

    ' An e-mail capture job with one rule (capture all, the mail filed as PDF in a top folder), added, edited and
    ' deleted from the E-mail Capture tab. The mailbox is not reached: Next is enabled as a verified mailbox leaves it.
    ' Its password is stored encrypted and shown again when the job is edited.
    <Fact>
    Public Sub EmailCaptureJobsAreAddedEditedAndDeleted()
        Dim name As String = "e" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim folder As String = "Mail" & name
        ' The rule's top folder is inserted first, with id FD plus the name's eight random
        ' characters: name e0123abcd gives FD0123abcd and folder Maile0123abcd.
        SqlServerFixture.Scalar("INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME) VALUES (@p0,@p1)", "FD" & name.Substring(1, 8), folder)
        Dim f As frmServer = Open("frmServer_trvLeft_Node35")
        Using b As New Boxes(DialogResult.Yes)
            ' The rules dialog is registered before the capture dialog, whose btnAddNewRule opens
            ' it.
            b.On(Of frmEmailCaptureRules)(Sub(d)
                                              Fill(d, "txtRuleName", "all mail")
                                              Boxes.Find(Of CheckEdit)(d, "ckbCaptureAll").Checked = True
                                              Boxes.Find(Of SimpleButton)(d, "btnNext2").PerformClick()
                                              Boxes.Find(Of CheckEdit)(d, "cmbPDF").Checked = True
                                              ' The PDF target is set to the folder inserted
                                              ' above, with a trailing backslash.
                                              Boxes.Find(Of Control)(d, "btnEmailPDF").Text = folder & "\"
                                              Fill(d, "txtFilename", "mail")
                                              Boxes.Find(Of SimpleButton)(d, "btnNext3").PerformClick()
                                              Boxes.Find(Of SimpleButton)(d, "btnClose").PerformClick()
                                              If d.Visible Then d.Close()
                                          End Sub)
            b.On(Of frmEmailCapture)(Sub(d)
                                         Fill(d, "txtEmailName", name, "txtServer", "127.0.0.1", "txtUserName", "capture@example.org")
                                         Boxes.Find(Of LookUpEdit)(d, "lkpMailServer").EditValue = 1
                                         Fill(d, "txtPassword", "capture-secret")
                                         ' the mailbox's folders, as Verify lists them
                                         Dim folders As ComboBoxEdit = Boxes.Find(Of ComboBoxEdit)(d, "cmbFolder")
                                         folders.Properties.Items.Add("INBOX")
                                         folders.SelectedIndex = 0
                                         Boxes.Find(Of SpinEdit)(d, "btnInterval").EditValue = 5
                                         Boxes.Find(Of SimpleButton)(d, "btnNext1").Enabled = True
                                         Boxes.Find(Of SimpleButton)(d, "btnNext1").PerformClick()
                                         Boxes.Find(Of SimpleButton)(d, "btnAddNewRule").PerformClick()
                                         Boxes.Find(Of SimpleButton)(d, "btnFinalSave").PerformClick()
                                         If d.Visible Then d.Close()
                                     End Sub)
            Click(f, "btnEmailSave", b)
            ' No message at all may appear while the job is added.
            Assert.Empty(b.Texts)
        End Using
        Dim gv As GridView = View(f, "gdEmailCapture")
        Assert.Contains(name, Rows(gv, "CAPTURENAME"))
        Dim id As Integer = CInt(SqlServerFixture.Scalar("SELECT EMAILCAPTUREID FROM EMAILCAPTURE WHERE CAPTURENAME=@p0", name))
        Assert.Equal("all mail", SqlServerFixture.Scalar("SELECT NAME FROM EMAILCAPTURERULEFILLING WHERE EMAILCAPTUREID=@p0", id))
        ' The chosen mailbox folder INBOX is stored in OUTBOXFOLDER.
        Assert.Equal("INBOX", SqlServerFixture.Scalar("SELECT OUTBOXFOLDER FROM EMAILCAPTURE WHERE EMAILCAPTUREID=@p0", id))
        Using b As New Boxes(DialogResult.Yes)
            Focus(gv, "CAPTURENAME", name)
            b.On(Of frmEmailCapture)(Sub(d)
                                         Assert.Equal(name, Boxes.Find(Of TextEdit)(d, "txtEmailName").Text)
                                         Assert.Equal(1, View(d, "gdRulesList").RowCount)
                                         ' The password box must show the stored password as
                                         ' typed, so it was stored in a form the dialog reads
                                         ' back.
                                         Assert.Equal("capture-secret", Boxes.Find(Of TextEdit)(d, "txtPassword").Text)
                                         Fill(d, "txtEmailDescription", "edited")
                                         ' Next is enabled again by hand, since the edit also
                                         ' skips the mailbox check.
                                         Boxes.Find(Of SimpleButton)(d, "btnNext1").Enabled = True
                                         Boxes.Find(Of SimpleButton)(d, "btnNext1").PerformClick()
                                         Boxes.Find(Of SimpleButton)(d, "btnFinalSave").PerformClick()
                                         If d.Visible Then d.Close()
                                     End Sub)
            Click(f, "btnEmailEdit", b)
            Assert.Equal("edited", SqlServerFixture.Scalar("SELECT DESCRIPTION FROM EMAILCAPTURE WHERE EMAILCAPTUREID=@p0", id))
            Assert.Equal("INBOX", SqlServerFixture.Scalar("SELECT OUTBOXFOLDER FROM EMAILCAPTURE WHERE EMAILCAPTUREID=@p0", id))
            ' The edit keeps the one rule row.
            Assert.Equal("all mail", SqlServerFixture.Scalar("SELECT NAME FROM EMAILCAPTURERULEFILLING WHERE EMAILCAPTUREID=@p0", id))
            Focus(gv, "CAPTURENAME", name)
            Click(f, "btnEmailDelete", b)
            Assert.DoesNotContain(name, Rows(gv, "CAPTURENAME"))
            ' Deleting the job also removes its rule rows.
            Assert.Equal(0, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM EMAILCAPTURERULEFILLING WHERE EMAILCAPTUREID=@p0", id)))
            ' Across the edit and the delete, only the EM16 text is shown.
            Assert.Equal({Message("EM16")}, b.Texts)
        End Using
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Three adds in the user dialog must each be refused: an empty name, a name already taken, and
    ''' a user past the named-user limit; then an external user past its own limit.
    ''' </summary>
    <Fact>
    Public Sub UserDialogsRefuseEmptyNamesDuplicatesAndUsersPastTheTrialLimits()
        M("strNoOfUsers") = 100 : M("strNoOfUsers_ReadOnly") = 100
        Dim f As frmServer = Open("frmServer_trvLeft_Node4")
        Dim taken As String = "t" & Guid.NewGuid.ToString("N").Substring(0, 8)
        ' A live user is inserted straight into USERMASTER to be the duplicate, with id UT plus
        ' four random characters.
        SqlServerFixture.Scalar("INSERT INTO USERMASTER (USERID,USERNAME,DELFLAG,ACTIVE,AUTHENTICATION,USERTYPE,READONLYUSER) VALUES (@p0,@p1,'1',1,0,0,0)", "UT" & taken.Substring(1, 4), taken)
        Using b As New Boxes(DialogResult.OK)
            b.On(Of FrmDVnewuser)(UserDialog("", "Nobody"))
            Click(f, "cmdAddUser", b)
            ' The taken name is offered in upper case, so the duplicate check must ignore case to
            ' refuse it.
            b.On(Of FrmDVnewuser)(UserDialog(taken.ToUpper, "Twin"))
            Click(f, "cmdAddUser", b)
            ' The trial's named users: with the live ones at the limit a new one is refused.
            M("strNoOfUsers") = CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM USERMASTER WHERE DELFLAG='1' AND USERTYPE=0 AND READONLYUSER=0"))
            b.On(Of FrmDVnewuser)(UserDialog("over", "Over"))
            Click(f, "cmdAddUser", b)
            ' Exactly these three texts, in this order, must be collected from the three adds;
            ' they come from DVUserModule.Message.
            Assert.Equal({DVUser.DVUserModule.Message("GU11"), DVUser.DVUserModule.Message("GU6"), DVUser.DVUserModule.Message("GU18")}, b.Texts)
        End Using
        f.Dispose()
        ' The trial's five external users.
        M("strNoOfUsers_External") = CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM EXTERNALUSER WHERE DELFLAG='1'"))
        f = Open("frmServer_trvLeft_Node34")
        Using b As New Boxes(DialogResult.OK)
            ' The external user dialog is closed at once if it opens at all; only the message
            ' texts are asserted.
            b.On(Of FrmExternalUser)(Sub(d) d.Close())
            Click(f, "btnNewExtUser", b)
            ' With the limit equal to the live external users, the new-user click must show only
            ' the GU18 text.
            Assert.Equal({Message("GU18")}, b.Texts)
        End Using
        f.Dispose()
    End Sub
End Class
