' Exercises main-window paths against a database the constructor cleans: every PROFILE and
' CONTAINER row is deleted and the UR0001 user recreated, so grids can be checked against exact
' lists. Press raises a control's protected OnClick and pumps messages, and FindAll searches the
' control tree so common dialogs can be worked by their plain buttons and combo boxes. The restore
' test runs the scheduled backup in-process between two inserts and expects only the earlier row
' back; the others edit indexes, export a report to XML, use the mapping dialog's field menu and
' check tabs filled when opened.
Imports System.Reflection
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports Microsoft.Win32
Imports Server_Application

' The Server Manager's restore of a scheduled backup, a report's XML export, a list index edited again, the field
' menu of File name mapping, the Users, Profiles/Indexes and Repository tabs, as the main window and its dialogs reach them.
<Collection("db")>
Public Class RestoreExportIndexTests
    Private Const ServerKey As String = "Software\Melranex\DVSB\Server"
    ''' <summary>
    ''' Kept so tests can write further registry values after construction, as the Repository test
    ''' does.
    ''' </summary>
    Private ReadOnly fx As SqlServerFixture

    Public Sub New(fx As SqlServerFixture)
        Me.fx = fx
        Connect(fx)
        fx.SetRegistry(Registry.LocalMachine, ServerKey, "LNCULTURE", "en-US")
        ' Each test starts with no profiles or files and exactly one UR0001 row, which the report,
        ' Users and Profiles checks rely on.
        SqlServerFixture.Scalar("DELETE FROM PROFILE; DELETE FROM CONTAINER; DELETE FROM USERMASTER WHERE USERID='UR0001'")
        SqlServerFixture.Scalar("INSERT INTO USERMASTER (USERID,USERNAME,DELFLAG,ACTIVE,AUTHENTICATION,USERTYPE,READONLYUSER) VALUES ('UR0001','ADMIN','1',1,0,0,0)")
    End Sub

    ' A button's click as the user gives it, also while its tab is hidden.
    Private Shared Sub Press(ByVal c As Control, ByVal name As String)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Boxes.Find(Of Control)(c, name), {EventArgs.Empty})
        ' DoEvents lets messages posted by the click run before the next step reads the form.
        Application.DoEvents()
    End Sub

    Private Shared Function FindAll(Of T As Control)(ByVal parent As Control) As IEnumerable(Of T)
        ' A match is returned without searching its children; anything else is searched
        ' recursively in Controls order, so a Button inside a Panel inside a dialog is found.
        Return parent.Controls.Cast(Of Control).SelectMany(Function(x) If(TypeOf x Is T, {CType(x, T)}, FindAll(Of T)(x)))
    End Function

    ' 1. A set the scheduled backup (045, "\F") wrote is offered on the Restore tab and brings the database back to it.
    <Fact>
    Public Sub AScheduledFullBackupIsRestored()
        ' A fresh temporary folder holds both the documents and backup folders and is removed at
        ' the end.
        Dim root As String = Path.Combine(Path.GetTempPath(), "dvsb-sch-" & Guid.NewGuid.ToString("N"))
        Dim pwd As String = GalbeRio.ModMain.EncryptString("x", "1m22vvv5")
        ' The backup program and the restore read these values from the server key; SAPwd and
        ' DVSBSa both hold the same encrypted password.
        For Each v As String() In {({"DBName", "DVSB"}), ({"DBUser", "DVSBSA"}), ({"SAPwd", pwd}), ({"DVSBSa", pwd}), ({"DocsLocation", Path.Combine(root, "data")}),
                                   ({"schBackupLocation", Path.Combine(root, "backup")}), ({"SPLITSCHBACKUP", "2"}), ({"bkSets", "0"}), ({"backupflag", "manual"})}
            fx.SetRegistry(Registry.LocalMachine, ServerKey, v(0), v(1))
        Next
        IO.Directory.CreateDirectory(Path.Combine(root, "backup"))
        ' Setup's row of the backup's e-mail alert (switched off).
        SqlServerFixture.Scalar("DELETE FROM SERVERSETTINGS WHERE TAGNAME='SCHDBKP'; INSERT INTO SERVERSETTINGS (TAGNAME,TAGVAL,TAGPARAM) VALUES ('SCHDBKP','False','False')")
        ' Kept goes in before the backup and Later after it, so only a restore that really returns
        ' the database to the backup leaves Kept alone.
        SqlServerFixture.Scalar("INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PR0001','Kept')")
        ' The backup program is loaded from the test output folder and its main runs in-process
        ' with the \F argument, finishing before Later is inserted.
        Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "dvScheduleBackup.exe")).GetType("SBScheduleBackup.main_module").GetMethod("main").Invoke(Nothing, {New String() {"\F"}})
        SqlServerFixture.Scalar("INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PR0002','Later')")
        M("sqlInstanceName") = "127.0.0.1," & SqlServerFixture.Port
        M("DBName") = "DVSB"
        M("dbUserName") = "sa"
        M("SApwd") = "x"
        Dim f As New frmServer
        f.Show()
        Boxes.Find(Of TextEdit)(f, "txtRestoreLocation").Text = Path.Combine(root, "backup")
        ' The browse dialog is answered by clicking its OK button, found by its text with the &
        ' accelerator mark removed.
        Using b As New Boxes(Sub(d) FindAll(Of Button)(d).First(Function(x) x.Text.Replace("&", "") = "OK").PerformClick())
            Press(f, "btnBrowseLocation")
        End Using
        ' The backup folder is new, so the set the backup wrote is the one at index 0.
        Boxes.Find(Of ComboBoxEdit)(f, "cmbFullRestoreFile").SelectedIndex = 0
        Using b As New Boxes
            Press(f, "btnRestore")
            b.Dispose()
            ' Texts is read after the scope is disposed; an empty list means the restore showed no
            ' box at all.
            Assert.Empty(b.Texts)
        End Using
        Assert.Equal({"Kept"}, CType(M("objDB"), DBOperation.clsSQLDBOperation).cmdDataTable("SELECT PROFILENAME FROM PROFILE").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        f.Dispose()
        IO.Directory.Delete(root, True)
    End Sub

    ' 3. Reports: the shown report is written to an XML file with its rows.
    <Fact>
    Public Sub ReportIsExportedToXmlWithItsRows()
        SqlServerFixture.Scalar("INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PR0001','Invoices'),('PR0002','Letters')")
        SqlServerFixture.Scalar("INSERT INTO CONTAINER (FILEID,FILENAME,PROFID) VALUES ('FL00000001','a.pdf','PR0001'),('FL00000002','b.txt','PR0002')")
        Dim f As New frmServer
        M("objSerMan") = f
        f.Show()
        ' After the report is shown, every other open form is closed so the next Boxes scope meets
        ' only the save dialog; ToArray copies the list because closing a form changes OpenForms
        ' while it is enumerated.
        Press(f, "btnTotalFileProfile")
        For Each o As Form In Application.OpenForms.Cast(Of Form).ToArray
            If o IsNot f Then o.Close()
        Next
        Dim file As String = Path.Combine(Path.GetTempPath(), "report-" & Guid.NewGuid.ToString("N") & ".xml")
        Using b As New Boxes(Sub(d)
                                 ' In the save dialog the editable combo, the one with DropDown
                                 ' style, takes the file name, and Save is then found by its text.
                                 FindAll(Of ComboBox)(d).First(Function(x) x.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                                 FindAll(Of Button)(d).First(Function(x) x.Text.Replace("&", "") = "Save").PerformClick()
                             End Sub)
            ' btnXML is reached as a non-public instance property of the form, and its
            ' PerformClick starts the export.
            CType(f.GetType().GetProperty("btnXML", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), DevExpress.XtraBars.BarButtonItem).PerformClick()
        End Using
        Dim ds As New DataSet
        ds.ReadXml(file)
        Assert.Equal({"Invoices", "Letters"}, ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("PROFILENAME"))))
        IO.File.Delete(file)
        f.Dispose()
    End Sub

    ' 7. An index of the list kind is edited again: a value added to it is saved.
    <Fact>
    Public Sub AListIndexIsEditedAndSaved()
        Dim index As String = "i" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim f As frmServer = Open("frmServer_trvLeft_Node7")
        Boxes.Find(Of DevExpress.XtraTab.XtraTabControl)(f, "tcProfileProperty").SelectedTabPage = Boxes.Find(Of DevExpress.XtraTab.XtraTabPage)(f, "XtraTabPage3")
        ' addValue returns a fresh handler per value that picks the list kind, adds the value,
        ' saves and closes a dialog left open; it is used once to create the index with Red and
        ' once to edit it adding Blue.
        Dim addValue = Function(value As String) New Action(Of frmAddProperties)(Sub(d)
                                                                                     Boxes.Find(Of RadioGroup)(d, "rdgprop").SelectedIndex = 1
                                                                                     Boxes.Find(Of TextEdit)(d, "txtValue").Text = value
                                                                                     Press(d, "cmdAdd")
                                                                                     Press(d, "cmdSave")
                                                                                     If d.Visible Then d.Close()
                                                                                 End Sub)
        Using b As New Boxes(DialogResult.Yes)
            b.On(Of frmAddProperties)(Sub(d)
                                          Boxes.Find(Of TextEdit)(d, "txtProperty").Text = index
                                          addValue("Red")(d)
                                      End Sub)
            Click(f, "cmdAddProp")
            Dim gv As GridView = View(f, "gdProperty")
            ' Focusing the new index's row makes Edit open it with Red already stored.
            gv.FocusedRowHandle = Rows(gv, "PROPERTYNAME").IndexOf(index)
            b.On(Of frmAddProperties)(addValue("Blue"))
            Click(f, "cmdEditProp")
        End Using
        Dim pid As String = CStr(SqlServerFixture.Scalar("SELECT PROPERTYID FROM PROPERTIES WHERE PROPERTYNAME=@p0", index))
        ' Both values must be stored, sorted Blue then Red, so the edit added a value without
        ' losing the first.
        Assert.Equal({"Blue", "Red"}, CType(M("objDB"), DBOperation.clsSQLDBOperation).cmdDataTable("SELECT PROPERTYVALUE FROM PROPERTYVALUE WHERE PROPERTYID='" & pid & "' ORDER BY PROPERTYVALUE").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        f.Dispose()
    End Sub

    ' A typed Text index whose new data type is refused at the question keeps its values when saved.
    <Fact>
    Public Sub ARefusedTypeChangeKeepsTheValues()
        Dim index As String = "i" & Guid.NewGuid.ToString("N").Substring(0, 8)
        ' PP0977 is a fixed id, so its values and then the index itself are deleted before they
        ' are inserted again.
        SqlServerFixture.Scalar("DELETE FROM PROPERTYVALUE WHERE PROPERTYID='PP0977'; DELETE FROM PROPERTIES WHERE PROPERTYID='PP0977'")
        SqlServerFixture.Scalar("INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE,PROPERTYFLAG) VALUES ('PP0977',@p0,'Text','1'); INSERT INTO PROPERTYVALUE (PID,PROPERTYID,PROPERTYVALUE) VALUES (1,'PP0977','North'),(2,'PP0977','South')", index)
        Dim f As frmServer = Open("frmServer_trvLeft_Node7")
        Boxes.Find(Of DevExpress.XtraTab.XtraTabControl)(f, "tcProfileProperty").SelectedTabPage = Boxes.Find(Of DevExpress.XtraTab.XtraTabPage)(f, "XtraTabPage3")
        ' Built with No: the data-type question is refused, and its PP8 text must be among the
        ' boxes.
        Using b As New Boxes(DialogResult.No)
            b.On(Of frmAddProperties)(Sub(d)
                                          Boxes.Find(Of ComboBoxEdit)(d, "cmbData").SelectedItem = "Numeric"
                                          Press(d, "cmdSave")
                                          If d.Visible Then d.Close()
                                      End Sub)
            Dim gv As GridView = View(f, "gdProperty")
            gv.FocusedRowHandle = Rows(gv, "PROPERTYNAME").IndexOf(index)
            Click(f, "cmdEditProp")
            Assert.Contains(CStr(MainModule.GetMethod("Message").Invoke(Nothing, {"PP8"})), b.Texts)
        End Using
        ' Both the type and the two values must still be as inserted after Save.
        Assert.Equal("Text", SqlServerFixture.Scalar("SELECT DATATYPE FROM PROPERTIES WHERE PROPERTYID='PP0977'"))
        Assert.Equal({"North", "South"}, CType(M("objDB"), DBOperation.clsSQLDBOperation).cmdDataTable("SELECT PROPERTYVALUE FROM PROPERTYVALUE WHERE PROPERTYID='PP0977' ORDER BY PROPERTYVALUE").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        f.Dispose()
    End Sub

    ' 8. File name mapping: the arrow of "Insert field" opens its menu, whose item goes into the file name.
    <Fact>
    Public Sub InsertFieldsArrowPutsAFieldIntoTheFileName()
        Using f As New frmPropFlnmMapping("PR0001", New ArrayList From {"PP0001♠Colour♠♠Text"}, New DataTable)
            f.Show()
            Dim name As Control = Boxes.Find(Of Control)(f, "txtFileName")
            ' OnEnter is raised on txtFileName as if the user had entered it before opening the
            ' menu.
            GetType(Control).GetMethod("OnEnter", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(name, {EventArgs.Empty})
            Dim btn As DropDownButton = Boxes.Find(Of DropDownButton)(f, "btnIndex")
            For Each ev As String In {"OnMouseDown", "OnClick"}
                ' The point lies 5 pixels from the right edge, in the arrow part of the button,
                ' and MouseDown then Click are raised in that order.
                GetType(DropDownButton).GetMethod(ev, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(btn, {New MouseEventArgs(MouseButtons.Left, 1, btn.Width - 5, btn.Height \ 2, 0)})
            Next
            ' The popup's strip is read from the non-public field strip of PopupMenuBase, both to
            ' check that it is shown and to click its item.
            Dim menu As ToolStripDropDown = CType(GetType(DevExpress.XtraBars.PopupMenuBase).GetField("strip", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(btn.DropDownControl), ToolStripDropDown)
            Assert.True(menu.Visible)
            menu.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = "Original file name").PerformClick()
            Assert.Equal("<<FILENAME>>", name.Text)
        End Using
    End Sub

    ' 10. The Users tab lists the users as soon as it is opened.
    <Fact>
    Public Sub UsersTabListsTheUsersWhenOpened()
        Dim f As New frmServer
        f.Show()
        ' The page is switched through the tab control, not a tree node; ADMIN is the row the
        ' constructor inserted.
        Boxes.Find(Of DevExpress.XtraTab.XtraTabControl)(f, "tcServer").SelectedTabPage = Boxes.Find(Of DevExpress.XtraTab.XtraTabPage)(f, "tpUsers")
        Assert.Contains("ADMIN", Rows(View(f, "gdUsers"), "USERNAME"))
        f.Dispose()
    End Sub

    ' 11. The Profiles/Indexes tab opened by its header lists the profiles and the indexes, as its tree node does.
    <Fact>
    Public Sub ProfilesTabListsProfilesAndIndexesWhenOpened()
        ' PP0911 is deleted first so the fixed id can go in again; profiles were emptied by the
        ' constructor so Invoices is the only one expected, while other indexes may remain and
        ' only Contains is checked for them.
        SqlServerFixture.Scalar("DELETE FROM PROPERTIES WHERE PROPERTYID='PP0911'; INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PR0001','Invoices'); INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PP0911','Due date','DATE')")
        Dim f As New frmServer
        f.Show()
        Boxes.Find(Of DevExpress.XtraTab.XtraTabControl)(f, "tcServer").SelectedTabPage = Boxes.Find(Of DevExpress.XtraTab.XtraTabPage)(f, "tpProfile")
        Assert.Equal({"Invoices"}, Rows(View(f, "gdProfile"), "PROFILENAME"))
        Assert.Contains("Due date", Rows(View(f, "gdProperty"), "PROPERTYNAME"))
        f.Dispose()
    End Sub

    ' 12. The Repository tab opened by its header shows the server, instance, database and version, as its tree node does.
    <Fact>
    Public Sub RepositoryTabShowsTheDatabaseWhenOpened()
        ' The instance text has a backslash: the part before it is expected as the server and the
        ' rest, port included, as the instance name.
        M("sqlInstanceName") = "127.0.0.1\MELRANEX," & SqlServerFixture.Port
        M("DBName") = "DVSB"
        fx.SetRegistry(Registry.LocalMachine, ServerKey, "DocsLocation", "/tmp\DVSB Data")
        Dim f As New frmServer
        f.Show()
        Boxes.Find(Of DevExpress.XtraTab.XtraTabControl)(f, "tcServer").SelectedTabPage = Boxes.Find(Of DevExpress.XtraTab.XtraTabPage)(f, "tpRepository")
        Assert.Equal({"127.0.0.1", "MELRANEX," & SqlServerFixture.Port, "DVSB"}, {"lblDatabaseServer_summary", "lbldbInstaceName", "lblDatabase_summary"}.Select(Function(n) Boxes.Find(Of Control)(f, n).Text))
        ' Only the start of the version text is checked, since the full text varies with the
        ' server's build.
        Assert.StartsWith("Microsoft SQL Server", Boxes.Find(Of Control)(f, "lblP12").Text)
        f.Dispose()
    End Sub
End Class
