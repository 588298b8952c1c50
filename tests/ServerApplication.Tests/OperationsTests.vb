' Drives the Server Manager's main window (frmServer) through its own controls against the SQL
' Server database of the "db" collection fixture, and checks the results in the window, the
' database and the registry. The constructor runs before every test and resets the user, profile,
' container, folder and audit tables and the OCR registry switches, so each test starts from the
' same data. Each test opens a fresh window with Open, acts on it through the helpers C, Click, P,
' GoTo_ and FindAll, and disposes it at the end. Dialogs the window opens are answered by handlers
' registered on a Boxes block before the click that opens them.
Imports System.Data.SqlClient
Imports System.Reflection
Imports DevExpress.XtraEditors
Imports Microsoft.Win32
Imports Server_Application

' The Server Manager's operations, each through frmServer's own controls as the main window holds them: the tray and
' services, OCR, licence, repository, audit trail, reports, the Others and proxy tabs.
<Collection("db")>
Public Class OperationsTests
    ''' <summary>
    ''' Server settings key under HKEY_LOCAL_MACHINE: fx.SetRegistry writes test values here and
    ''' several asserts read the stored value straight back from it.
    ''' </summary>
    Private Const ServerKey As String = "Software\Melranex\DVSB\Server"
    ''' <summary>
    ''' Kept from the constructor so that tests can call the fixture's instance method SetRegistry.
    ''' </summary>
    Private ReadOnly fx As SqlServerFixture

    ''' <summary>
    ''' xUnit makes a new instance of the class for each test, so this reset runs before every test.
    ''' </summary>
    Public Sub New(fx As SqlServerFixture)
        Me.fx = fx
        M("connectionString") = SqlServerFixture.ConnectionString
        M("objDB") = New DBOperation.clsSQLDBOperation(SqlServerFixture.ConnectionString)
        M("strUserId") = "UR0001"
        Using c As New SqlConnection(SqlServerFixture.ConnectionString)
            c.Open()
            ' Clears rows earlier tests left behind, so counts such as the OCR tab's 2 and 1 see
            ' only the rows a test inserts; the two users are deleted by ID only so that the
            ' insert that follows cannot clash on existing keys.
            SqlServerFixture.Exec(c, "DELETE FROM USERMASTER WHERE USERID IN ('UR0001','UR0002'); DELETE FROM USERGROUP WHERE USERID IN ('UR0001','UR0002'); DELETE FROM CONTAINER; DELETE FROM PROFILE; DELETE FROM FOLDERSTRUCTURE; DELETE FROM AUDITEVENT")
            ' Both users get the same @p0 value, "admin" encrypted; the tray test logs in as
            ' admin/admin, and the audit test filters on the user name ADMIN.
            SqlServerFixture.Exec(c, "INSERT INTO USERMASTER (USERID,USERNAME,DELFLAG,ACTIVE,AUTHENTICATION,PASSWARD) VALUES ('UR0001','ADMIN','1',1,0,@p0),('UR0002','mia','1',1,0,@p0)", GalbeRio.ModMain.EncryptString("admin", "1m22vvv5"))
            SqlServerFixture.Exec(c, "INSERT INTO USERGROUP (GROUPID,USERID) VALUES ('GR0001','UR0001')")
        End Using
        ' Each test starts with the OCR switches off, so checking ceOCRPDF or ceOCRVer in a test
        ' is a change from the stored "False".
        For Each v As String() In {({"OCRService", "False"}), ({"OCRPDFImports", "False"}), ({"OCRVerNot", "False"}), ({"OCRRunMode", "1"}), ({"TifftoPdf", "False"})}
            fx.SetRegistry(Registry.LocalMachine, ServerKey, v(0), v(1))
        Next
    End Sub

    Private Shared Sub Exec(ByVal sql As String, ParamArray values As Object())
        Using c As New SqlConnection(SqlServerFixture.ConnectionString)
            c.Open()
            SqlServerFixture.Exec(c, sql, values)
        End Using
    End Sub

    ''' <summary>
    ''' Each call builds a new window, and the window is stored under objSerMan before Show is
    ''' called; every test disposes the window it opened.
    ''' </summary>
    Private Shared Function Open() As frmServer
        Dim f As New frmServer
        M("objSerMan") = f
        f.Show()
        Return f
    End Function

    ''' <summary>
    ''' Shorthand for Boxes.Find, so lookups by control name read the same across the tests.
    ''' </summary>
    Private Shared Function C(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return Boxes.Find(Of T)(f, name)
    End Function

    ' A button's click as the user gives it; PerformClick does nothing while the button's tab is hidden (the services
    ' of the tabs are not running here).
    Private Shared Sub Click(ByVal f As Control, ByVal name As String)
        ' OnClick is protected, so it is looked up on Control with NonPublic and Instance;
        ' invoking it raises Click on the found control whether or not its tab is shown.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(C(Of Control)(f, name), {EventArgs.Empty})
    End Sub

    ' A form's designer member (Friend, so read by reflection): bar items and pages alike.
    Private Shared Function P(Of T)(ByVal f As Object, ByVal name As String) As T
        ' VB exposes designer WithEvents members as properties, hence GetProperty; a wrong name
        ' makes GetProperty return Nothing and GetValue throw, and a wrong T makes CType throw.
        Return CType(f.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(f), T)
    End Function

    ''' <summary>
    ''' The trailing underscore avoids the GoTo keyword. The resource key is resolved to the node's
    ''' caption, and the first node whose first column equals that caption is focused; First throws
    ''' if no node matches. For example, the OCR test passes Node2 and then reads the OCR labels.
    ''' </summary>
    Private Shared Sub GoTo_(ByVal f As frmServer, ByVal resourceName As String)
        Dim caption As String = New Resources.ResourceManager("Server_Application.Resources", GetType(frmServer).Assembly).GetString(resourceName)
        Dim tree As DevExpress.XtraTreeList.TreeList = C(Of DevExpress.XtraTreeList.TreeList)(f, "trvleft")
        tree.SetFocusedNode(tree.GetNodeList().First(Function(n) CStr(n.GetValue(0)) = caption))
    End Sub

    ''' <summary>
    ''' The grids here are bound to DataTables; any other DataSource makes the cast throw.
    ''' </summary>
    Private Shared Function Grid(ByVal gd As DevExpress.XtraGrid.GridControl) As DataTable
        Return CType(gd.DataSource, DataTable)
    End Function

    ''' <summary>
    ''' OpenForms is copied with ToArray first, because closing a form changes the collection while
    ''' it is being walked.
    ''' </summary>
    Private Shared Sub CloseOthers(ByVal keep As Form)
        For Each o As Form In Application.OpenForms.Cast(Of Form).ToArray
            If o IsNot keep Then o.Close()
        Next
    End Sub

    ' 1. Tray: log out hides the window to the tray-only mode; the tray's log in asks the login and brings it back.
    <Fact>
    Public Sub LogOutGoesToTheTrayAndLogInBringsTheWindowBack()
        Dim f As frmServer = Open()
        Click(f, "btnLogout")
        Assert.Equal(3, CInt(M("strConnectMode")))
        Assert.False(f.Visible)
        ' The tray menu's Open item is disabled in tray-only mode and enabled again after logging
        ' in.
        Assert.False(P(Of DevExpress.XtraBars.BarButtonItem)(f, "popOpen").Enabled)
        Using b As New Boxes
            b.On(Of frmLogin)(Sub(l)
                                  C(Of TextEdit)(l, "txtUserName").Text = "admin"
                                  C(Of TextEdit)(l, "txtPasswd").Text = "admin"
                                  C(Of SimpleButton)(l, "btnConnect").PerformClick()
                              End Sub)
            ' The menu click stays inside the Using block, so the frmLogin handler is in place
            ' while the login dialog is up.
            P(Of DevExpress.XtraBars.BarButtonItem)(f, "popLogOutIn").PerformClick()
        End Using
        Assert.Equal(1, CInt(M("strConnectMode")))
        Assert.True(f.Visible)
        Assert.True(P(Of DevExpress.XtraBars.BarButtonItem)(f, "popOpen").Enabled)
        f.Dispose()
    End Sub

    ' 2. OCR: the tab counts the files by OCR state and a count's link lists them.
    <Fact>
    Public Sub OcrTabCountsAndListsTheFiles()
        ' Two files with OCR_FLAG 7 and one with 6: the OCRed label reads 2 and the failed label
        ' 1, and the OCRed link lists a.pdf and b.pdf.
        Exec("INSERT INTO CONTAINER (FILEID,FILENAME,OCR_FLAG) VALUES ('FL00000001','a.pdf',7),('FL00000002','b.pdf',7),('FL00000003','c.pdf',6)")
        Dim f As frmServer = Open()
        GoTo_(f, "frmServer_trvLeft_Node2")
        Assert.Equal({"2", "1"}, {C(Of Control)(f, "lblFileOCRed").Text, C(Of Control)(f, "lblFailedOCR").Text})
        Dim listed As New List(Of String)
        Using b As New Boxes
            b.On(Of frmOCRSummary)(Sub(s)
                                       Dim gd = P(Of DevExpress.XtraGrid.GridControl)(s, "gcOCR")
                                       listed.AddRange(Grid(gd).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("NAME"))))
                                       s.Close()
                                   End Sub)
            ' ShowBrowser follows the link as a click would; the frmOCRSummary it opens is read
            ' and closed by the handler above.
            C(Of HyperLinkEdit)(f, "hleFileOCRed").ShowBrowser()
        End Using
        ' Sorted before comparing, so the grid's row order does not matter.
        Assert.Equal({"a.pdf", "b.pdf"}, listed.OrderBy(Function(x) x))
        ' The option is stored where the OCR service reads it.
        C(Of CheckEdit)(f, "ceOCRPDF").Checked = True
        ' Setting Checked alone stores the value; nothing else is clicked.
        Assert.Equal("True", CStr(Registry.LocalMachine.OpenSubKey(ServerKey).GetValue("OCRPDFImports")))
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Depth-first search in Controls order: a matching control is returned and its own children
    ''' are not searched, while a non-matching one is searched in turn. It is used to find buttons
    ''' and boxes inside dialogs whose controls have no known names.
    ''' </summary>
    Private Shared Function FindAll(Of T As Control)(ByVal parent As Control) As IEnumerable(Of T)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(x) If(TypeOf x Is T, {CType(x, T)}, FindAll(Of T)(x)))
    End Function

    ' 3. Licence: a key the code cannot validate (not five groups) is refused, and nothing is stored.
    <Fact>
    Public Sub ActivationRefusesAKeyItCannotValidate()
        Dim f As frmServer = Open()
        ' Can be Nothing when no key has ever been stored; the Equal check at the end covers that
        ' case too.
        Dim before As Object = Registry.LocalMachine.OpenSubKey(ServerKey).GetValue("DVSBKEY")
        Dim b As New Boxes
        b.On(Of frmActivation)(Sub(a)
                                   ' Only three groups of five letters, so the key is refused
                                   ' before anything is written.
                                   C(Of TextEdit)(a, "txtkey").Text = "ABCDE-FGHIJ-KLMNO"
                                   C(Of SimpleButton)(a, "cmdAddKey").PerformClick()
                                   a.Close()
                               End Sub)
        Click(f, "cmdActivate")
        b.Dispose()
        ' The message is read from the messages resources by key, so the assert follows the
        ' resource text rather than a fixed string.
        Assert.Contains(New Resources.ResourceManager("Server_Application.messages", GetType(frmServer).Assembly).GetString("LC5"), b.Texts)
        Assert.Equal(before, Registry.LocalMachine.OpenSubKey(ServerKey).GetValue("DVSBKEY"))
        f.Dispose()
    End Sub

    ' 4. Repository: the settings as setup writes them (HOST\INSTANCE,PORT and a folder ending in \DVSB Data) fill the tab.
    <Fact>
    Public Sub RepositoryTabShowsServerInstanceAndDatabase()
        M("sqlInstanceName") = "127.0.0.1\MELRANEX," & SqlServerFixture.Port
        M("DBName") = "DVSB"
        fx.SetRegistry(Registry.LocalMachine, ServerKey, "DocsLocation", "/tmp\DVSB Data")
        Dim f As frmServer = Open()
        GoTo_(f, "frmServer_trvLeft_Node15")
        Assert.Equal({"127.0.0.1", "MELRANEX," & SqlServerFixture.Port, "DVSB", "/tmp"},
                     {"lblDatabaseServer_summary", "lbldbInstaceName", "lblDatabase_summary", "txtDocsLocation1"}.Select(Function(n) C(Of Control)(f, n).Text))
        Assert.StartsWith("Microsoft SQL Server", C(Of Control)(f, "lblP12").Text)
        f.Dispose()
    End Sub

    ' 5. Backup and restore: "Back up now" writes the set through the SQL stand-in; Restore lists it and brings the
    ' database back to it.
    <Fact>
    Public Sub BackupNowThenRestoreBringsTheDatabaseBack()
        M("sqlInstanceName") = "127.0.0.1," & SqlServerFixture.Port
        M("DBName") = "DVSB"
        M("dbUserName") = "sa"
        M("SApwd") = "x"
        ' Both values are emptied first, so the location asserted after the backup is the one this
        ' backup wrote.
        fx.SetRegistry(Registry.LocalMachine, ServerKey, "Full_backuplocation", "")
        fx.SetRegistry(Registry.LocalMachine, ServerKey, "backupflag", "")
        Dim dir As String = Path.Combine(Path.GetTempPath(), "dvsb-backup-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(dir)
        Exec("INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PR0001','Kept')")
        Dim f As frmServer = Open()
        C(Of TextEdit)(f, "txtBackupLoc").Text = dir
        Using b As New Boxes
            Click(f, "btnBackup")
            b.Dispose()
            ' No message box may appear during the backup.
            Assert.Empty(b.Texts)
        End Using
        Dim files As String() = IO.Directory.GetFiles(dir, "*.bak", IO.SearchOption.AllDirectories)
        Assert.Single(files)
        ' The registry value uses backslashes, while GetFiles returns "/" paths here, so the value
        ' is converted before comparing.
        Assert.Equal(files(0), CStr(Registry.LocalMachine.OpenSubKey(ServerKey).GetValue("Full_backuplocation")).Replace("\", "/"))
        ' A profile added after the backup: when the restore brings the database back, Kept is the
        ' only profile left.
        Exec("INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PR0002','Later')")
        C(Of TextEdit)(f, "txtRestoreLocation").Text = dir
        ' Answers the folder dialog with its OK button; ampersands are stripped because a caption
        ' may carry a mnemonic.
        Using b As New Boxes(Sub(d) FindAll(Of Button)(d).First(Function(x) x.Text.Replace("&", "") = "OK").PerformClick())
            Click(f, "btnBrowseLocation")
        End Using
        Dim sets As ComboBoxEdit = C(Of ComboBoxEdit)(f, "cmbFullRestoreFile")
        ' One backup made, so one set is offered.
        Assert.Equal(1, sets.Properties.Items.Count)
        sets.SelectedIndex = 0
        Using b As New Boxes
            Click(f, "btnRestore")
            b.Dispose()
            Assert.Empty(b.Texts)
        End Using
        Assert.Equal({"Kept"}, CType(M("objDB"), DBOperation.clsSQLDBOperation).cmdDataTable("SELECT PROFILENAME FROM PROFILE").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        f.Dispose()
        IO.Directory.Delete(dir, True)
    End Sub

    ' 6. Audit trail: the query lists the chosen user's events.
    <Fact>
    Public Sub AuditQueryListsTheChosenUsersEvents()
        Exec("INSERT INTO CONTAINER (FILEID,FILENAME) VALUES ('FL00000001','a.pdf')")
        ' Both events have the same time; only UR0002 (mia) is to be filtered out.
        Exec("INSERT INTO AUDITEVENT (FILEID,USERID,EVENT,EVENTTIME) VALUES ('FL00000001','UR0001',2,@p0),('FL00000001','UR0002',3,@p0)", Date.Now)
        Dim f As frmServer = Open()
        GoTo_(f, "frmServer_trvLeft_Node10")
        Dim users As CheckedComboBoxEdit = C(Of CheckedComboBoxEdit)(f, "chkUser")
        For Each item As DevExpress.XtraEditors.Controls.CheckedListBoxItem In users.Properties.Items
            ' The name is compared in upper case, so the filter does not depend on how the list
            ' cases the user name.
            item.CheckState = If(item.ToString.ToUpper = "ADMIN", CheckState.Checked, CheckState.Unchecked)
        Next
        Dim rows As New List(Of String)
        Using b As New Boxes
            b.On(Of frmAuditNew)(Sub(a)
                                     rows.AddRange(Grid(P(Of DevExpress.XtraGrid.GridControl)(a, "gdAudit")).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("USERNAME")) & "/" & CStr(r("FILEFOLDERNAME"))))
                                     a.Close()
                                 End Sub)
            Click(f, "btnAuditQuery")
        End Using
        Assert.Equal({"ADMIN/a.pdf"}, rows)
        f.Dispose()
    End Sub

    ' 7. Reports: a report fills the grid (numbered, counted) and its rows are written to a file chosen in the save dialog.
    <Fact>
    Public Sub ReportFillsTheGridAndExportsToAFile()
        Exec("INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PR0001','Invoices'),('PR0002','Letters')")
        ' Invoices has two files and Letters one: the report rows read number, profile, count, as
        ' "1 Invoices 2".
        Exec("INSERT INTO CONTAINER (FILEID,FILENAME,PROFID) VALUES ('FL00000001','a.pdf','PR0001'),('FL00000002','b.pdf','PR0001'),('FL00000003','c.txt','PR0002')")
        Dim f As frmServer = Open()
        Click(f, "btnTotalFileProfile")
        ' Windows that the report click leaves open are closed, so that the grid is read from the
        ' main window alone.
        CloseOthers(f)
        Dim dt As DataTable = Grid(C(Of DevExpress.XtraGrid.GridControl)(f, "grdReport"))
        Assert.Equal({"1 Invoices 2", "2 Letters 1"}, dt.Rows.Cast(Of DataRow).Select(Function(r) r("Column1") & " " & r("PROFILENAME") & " " & r("Column2")))
        Dim file As String = Path.Combine(Path.GetTempPath(), "report-" & Guid.NewGuid.ToString("N") & ".csv")
        Using b As New Boxes(Sub(d)
                                 ' In the save dialog, the file name box is the first editable
                                 ' drop-down combo found.
                                 Dim names = FindAll(Of ComboBox)(d).Where(Function(x) x.DropDownStyle = ComboBoxStyle.DropDown).First
                                 names.Text = file
                                 FindAll(Of Button)(d).First(Function(x) x.Text.Replace("&", "") = "Save").PerformClick()
                             End Sub)
            P(Of DevExpress.XtraBars.BarButtonItem)(f, "btnCSV").PerformClick()
        End Using
        ' Only checks that the export contains a profile name; the file's layout is not asserted.
        Assert.Contains("Invoices", IO.File.ReadAllText(file))
        IO.File.Delete(file)
        f.Dispose()
    End Sub

    ' 7. The new-files reports' periods: a chosen period sets both dates, Custom leaves them to the user.
    <Fact>
    Public Sub ReportPeriodsSetTheirDates()
        Dim f As frmServer = Open()
        Dim range As ComboBoxEdit = C(Of ComboBoxEdit)(f, "cmbRange")
        ' Index 5 is the previous month: for a day in March, first is 1 March, so the range runs
        ' from 1 February to the last day of February, and dtFrom is locked.
        range.SelectedIndex = 5
        Dim first As New Date(Date.Today.Year, Date.Today.Month, 1)
        Assert.Equal({first.AddMonths(-1), first.AddDays(-1)}, {C(Of DateEdit)(f, "dtFrom").DateTime, C(Of DateEdit)(f, "dtTo").DateTime})
        Assert.False(C(Of DateEdit)(f, "dtFrom").Enabled)
        ' Index 8 (Custom) enables both date boxes for the user.
        range.SelectedIndex = 8
        Assert.True(C(Of DateEdit)(f, "dtFrom").Enabled AndAlso C(Of DateEdit)(f, "dtTo").Enabled)
        f.Dispose()
    End Sub

    ' 8/9. Others: an Office option is stored for the clients; the Proxy Setting tab hosts its control, whose password
    ' is stored encrypted and shown again when the settings are opened next.
    <Fact>
    Public Sub OthersOptionsAreStoredAndProxyTabHostsItsControl()
        Dim f As frmServer = Open()
        C(Of DevExpress.XtraTab.XtraTabControl)(f, "tcServer").SelectedTabPage = P(Of DevExpress.XtraTab.XtraTabPage)(f, "tpOthers")
        ' The check box is toggled rather than set, so the stored value changes whatever its
        ' starting state; the TAGVAL text is compared with "TRUE" or "FALSE".
        C(Of CheckEdit)(f, "chkMsofficeSaveOverride").Checked = Not C(Of CheckEdit)(f, "chkMsofficeSaveOverride").Checked
        Assert.Equal(C(Of CheckEdit)(f, "chkMsofficeSaveOverride").Checked.ToString.ToUpper, CStr(SqlServerFixture.Scalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='MSOFFICESAVEOVERRIDE'")))
        C(Of DevExpress.XtraTab.XtraTabControl)(f, "tcServer").SelectedTabPage = P(Of DevExpress.XtraTab.XtraTabPage)(f, "tpProxySetting")
        Assert.IsType(Of ucProxySettings)(P(Of Control)(f, "tpProxySetting").Controls.Cast(Of Control).Single)
        ' The proxy values are emptied before saving, so the values read next come from this save.
        For Each v As String In {"PxSetting", "PxIP", "PxPort", "PxUser", "PxPwd"}
            fx.SetRegistry(Registry.LocalMachine, ServerKey, v, "")
        Next
        Dim proxy As Control = P(Of Control)(f, "tpProxySetting").Controls(0)
        C(Of TextEdit)(proxy, "txtPassword").Text = "proxy-secret"
        C(Of Button)(proxy, "cmdOk").PerformClick()
        ' The stored password must differ from the typed text.
        Assert.NotEqual("proxy-secret", CStr(Registry.LocalMachine.OpenSubKey(ServerKey).GetValue("PxPwd")))
        Using again As New Form
            ' A second control, on a form of its own, reads the stored settings and must show the
            ' typed password again.
            again.Controls.Add(New ucProxySettings)
            again.Show()
            Assert.Equal("proxy-secret", C(Of TextEdit)(again, "txtPassword").Text)
        End Using
        ' A theme picked in the list is kept for the next start.
        fx.SetRegistry(Registry.LocalMachine, ServerKey, "Skin", "")
        Dim themes As PopupContainerEdit = C(Of PopupContainerEdit)(f, "popUpConThemes")
        themes.ShowPopup()
        Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = P(Of DevExpress.XtraGrid.Views.Grid.GridView)(f, "gvThemes")
        gv.FocusedRowHandle = 0
        ' The private MouseUp handler is invoked directly with a left click, with row 0 focused;
        ' it must close the popup and store that row's ActualSkinName.
        GetType(frmServer).GetMethod("gvThemes_MouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {gv, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)})
        Assert.False(themes.IsPopupOpen)
        Assert.Equal(CStr(gv.GetRowCellValue(0, "ActualSkinName")), CStr(Registry.LocalMachine.OpenSubKey(ServerKey).GetValue("Skin")))
        f.Dispose()
    End Sub

    ' Proxy settings opened before any were stored (a first run: no Px values): the system proxy option and its address.
    <Fact>
    Public Sub ProxySettingsWithNoStoredValuesShowTheSystemProxy()
        ' Opened writable; DeleteValue with False does not throw when a value is already missing.
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(ServerKey, True)
            For Each v As String In {"PxSetting", "PxIP", "PxPort", "PxUser", "PxPwd"}
                key.DeleteValue(v, False)
            Next
        End Using
        ' When no proxy applies, GetProxy returns the request URI itself, so the expected host and
        ' port are then those of the request.
        Dim sys As Uri = Net.WebRequest.GetSystemWebProxy.GetProxy(New Uri("http://www.google.com"))
        Using b As New Boxes, f As New Form
            f.Controls.Add(New ucProxySettings)
            f.Show()
            ' Option index 1 is the system-proxy choice, and no message box may appear.
            Assert.Equal((1, sys.Host, CStr(sys.Port)), (C(Of RadioGroup)(f, "rdoproxyoption").SelectedIndex, C(Of TextEdit)(f, "txtProxyIP").Text, C(Of TextEdit)(f, "txtPort").Text))
            Assert.Empty(b.Texts)
        End Using
    End Sub

    ' Full-text search: Disable and Enable switch the repository's full-text search through the SQL stand-in, the label
    ' telling its state; Rebuild rebuilds its catalog.
    <Fact>
    Public Sub FullTextSearchIsSwitchedOffAndOnAndRebuilt()
        Dim f As frmServer = Open()
        GoTo_(f, "frmServer_trvLeft_Node23")
        ' Full-text search starts enabled; two clicks on the button switch it off and on again.
        Assert.Equal({"Full-text search is enabled.", "Disable"}, {C(Of Control)(f, "lblEnableDisable").Text, C(Of Control)(f, "cmdEnableDisable").Text})
        Click(f, "cmdEnableDisable")
        Assert.Equal({"Full-text search is disabled.", "Enable"}, {C(Of Control)(f, "lblEnableDisable").Text, C(Of Control)(f, "cmdEnableDisable").Text})
        Click(f, "cmdEnableDisable")
        ' Read from the database itself, not from the label, to confirm it is enabled again.
        Assert.Equal(1, CInt(SqlServerFixture.Scalar("SELECT DATABASEPROPERTYEX(DB_NAME(), 'IsFullTextEnabled')")))
        ' Rebuild is only required to finish without an exception.
        Click(f, "cmdRebuild")
        f.Dispose()
    End Sub

    ' 8. User Connections: the tab lists the users logged in; Delete ends the chosen one's connection.
    <Fact>
    Public Sub ConnectionsListLoggedInUsersAndDeleteEndsOne()
        ' Only UR0002 is marked logged in, so the list holds mia alone.
        Exec("UPDATE USERMASTER SET LOGIN = 1, COMPUTERNAME = 'pc-mia' WHERE USERID = 'UR0002'")
        Dim f As frmServer = Open()
        C(Of DevExpress.XtraTab.XtraTabControl)(f, "tcServer").SelectedTabPage = P(Of DevExpress.XtraTab.XtraTabPage)(f, "tpClient")
        Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = P(Of DevExpress.XtraGrid.Views.Grid.GridView)(f, "gvUserList")
        Assert.Equal({"mia/pc-mia"}, Enumerable.Range(0, gv.RowCount).Select(Function(i) CStr(gv.GetRowCellValue(i, "USERNAME")) & "/" & CStr(gv.GetRowCellValue(i, "COMPUTERNAME"))))
        gv.FocusedRowHandle = 0
        Click(f, "btnDelete")
        Assert.Equal(0, gv.RowCount)
        ' Delete empties the grid and also clears the user's LOGIN flag in the table.
        Assert.False(CBool(SqlServerFixture.Scalar("SELECT LOGIN FROM USERMASTER WHERE USERID = 'UR0002'")))
        f.Dispose()
    End Sub

    ' 4. Optimize every: the interval is stored and the optimization alert put once, then moved.
    <Fact>
    Public Sub OptimizationIntervalPutsAndMovesTheAlert()
        ' The stored interval and the alert row are removed first, so exactly one alert row can
        ' result.
        fx.SetRegistry(Registry.LocalMachine, ServerKey, "optimizeDays", "")
        fx.SetRegistry(Registry.LocalMachine, ServerKey, "optimize", "")
        Exec("DELETE FROM EMAILALERTFREQUENCY WHERE EMAILALERTID='OP00000001'")
        Dim f As frmServer = Open()
        Dim interval As ComboBoxEdit = C(Of ComboBoxEdit)(f, "cmbOptInterval")
        interval.SelectedIndex = 1
        ' Index 1 stores "7" in the registry and puts one alert row with frequency 7.
        Assert.Equal("7", CStr(Registry.LocalMachine.OpenSubKey(ServerKey).GetValue("optimizeDays")))
        Assert.Equal(7, CInt(SqlServerFixture.Scalar("SELECT FREQUENCYDAY FROM EMAILALERTFREQUENCY WHERE EMAILALERTID='OP00000001'")))
        interval.SelectedIndex = 2
        ' After index 2, "1 30" means the alert still has one row, now with frequency 30: it is
        ' moved, not added.
        Assert.Equal("1 30", CStr(SqlServerFixture.Scalar("SELECT CAST(COUNT(*) AS VARCHAR(5)) + ' ' + CAST(MAX(FREQUENCYDAY) AS VARCHAR(5)) FROM EMAILALERTFREQUENCY WHERE EMAILALERTID='OP00000001'")))
        f.Dispose()
    End Sub

    ' 2. "Do not keep OCR versions", confirmed twice, deletes the version the OCR service kept before the OCRed
    ' document it made current; a version a user's check-in kept stays.
    <Fact>
    Public Sub NotKeepingOcrVersionsDeletesTheKeptOcrVersions()
        ' File 1's kept version was made by UR0000 with the OCR note, while file 2's was made by
        ' UR0001; only the first should be deleted.
        Exec("INSERT INTO CONTAINER (FILEID,FILENAME,OCR_FLAG,VERSIONS,VERSIONOWNER,VERSIONNOTE) VALUES ('FL00000001','a.pdf',7,2,'UR0000','Automatic version created by OCR process'),('FL00000002','b.pdf',7,2,'UR0001','mine')")
        ' A version's FILEID is the file ID followed by a version suffix, as in FL0000000100001.
        Exec("DELETE FROM FILEVERSION; INSERT INTO FILEVERSION (FILEID,VERSION) VALUES ('FL0000000100001',1),('FL0000000200001',1)")
        Dim f As frmServer = Open()
        ' Yes answers the plain confirmation, and the warning form is answered by ticking its box
        ' and pressing Delete, which makes the two confirmations.
        Using b As New Boxes(DialogResult.Yes)
            b.On(Of frmWarningForm)(Sub(w)
                                        C(Of CheckEdit)(w, "ceWarning").Checked = True
                                        C(Of SimpleButton)(w, "cmdDelete").PerformClick()
                                    End Sub)
            C(Of CheckEdit)(f, "ceOCRVer").Checked = True
            b.Dispose()
            Assert.Equal({New Resources.ResourceManager("Server_Application.messages", GetType(frmServer).Assembly).GetString("OCR1")}, b.Texts)
        End Using
        Assert.Equal("True", CStr(Registry.LocalMachine.OpenSubKey(ServerKey).GetValue("OCRVerNot")))
        ' Trim drops any padding the column returns, so the compared IDs are exact.
        Assert.Equal({"FL0000000200001"}, CType(M("objDB"), DBOperation.clsSQLDBOperation).cmdDataTable("SELECT FILEID FROM FILEVERSION").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)).Trim))
        f.Dispose()
    End Sub

    ' 9. Online help opens the help page of setup's shortcut. Mono starts a URL as a program looked up on PATH: a
    ' program at that path on a PATH folder stands for the browser and notes that it was opened.
    <Fact>
    Public Sub OnlineHelpOpensTheHelpPage()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "dvsb-open-" & Guid.NewGuid.ToString("N"))
        ' The page's full URL, set under the temp folder, becomes the path of a script, so that
        ' Mono finds it when it starts the URL as a program.
        Dim page As String = dir & "/http://www.help-portal.example/redir/sb/OnlineHelp-SB.html"
        IO.Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(page)))
        IO.File.WriteAllText(page, "#!/bin/sh" & vbLf & "touch """ & dir & "/opened""" & vbLf)
        ' The script must be executable before it is placed on PATH.
        Diagnostics.Process.Start("chmod", "+x """ & Path.GetFullPath(page) & """").WaitForExit()
        Dim path0 As String = Environment.GetEnvironmentVariable("PATH")
        ' The temp folder is put first on PATH so it is searched before the system's folders; the
        ' finally block restores PATH.
        Environment.SetEnvironmentVariable("PATH", dir & ":" & path0)
        Try
            Dim f As frmServer = Open()
            C(Of HyperLinkEdit)(f, "lnkOnlineHelp").ShowBrowser()
            ' Polls for the marker file up to 100 times 50 ms, about five seconds, since the
            ' script runs in its own process.
            For i As Integer = 1 To 100
                If IO.File.Exists(Path.Combine(dir, "opened")) Then Exit For
                Threading.Thread.Sleep(50)
            Next
            Assert.True(IO.File.Exists(Path.Combine(dir, "opened")))
            f.Dispose()
        Finally
            Environment.SetEnvironmentVariable("PATH", path0)
            IO.Directory.Delete(dir, True)
        End Try
    End Sub

    ' 5. Restore: a set's increments (folders the scheduled backup writes in the set) are offered to restore up to one.
    ' Restoring through one is not run here: its safe point stops and starts all the suite's services.
    <Fact>
    Public Sub RestoreOffersTheChosenSetsIncrements()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "dvsb-backup-" & Guid.NewGuid.ToString("N"))
        ' The same day-month-year hours.minutes format as the increment folders the scheduled
        ' backup writes, so the offered increment reads as this stamp.
        Dim stamp As String = Format(Date.Now, "dd-MMM-yyyy HH.mm")
        IO.Directory.CreateDirectory(Path.Combine(dir, "Melranex backup 1", "Full"))
        IO.Directory.CreateDirectory(Path.Combine(dir, "Melranex backup 1", "Increment backup " & stamp))
        ' The second set has neither Full nor increment folders; only set 1 is expected in the
        ' list.
        IO.Directory.CreateDirectory(Path.Combine(dir, "Melranex backup 2"))
        Dim f As frmServer = Open()
        C(Of TextEdit)(f, "txtRestoreLocation").Text = dir
        Using b As New Boxes(Sub(d) FindAll(Of Button)(d).First(Function(x) x.Text.Replace("&", "") = "OK").PerformClick())
            Click(f, "btnBrowseLocation")
        End Using
        Dim sets As ComboBoxEdit = C(Of ComboBoxEdit)(f, "cmbFullRestoreFile")
        Assert.Equal({"1"}, sets.Properties.Items.Cast(Of Object).Select(Function(x) CStr(x)))
        sets.SelectedIndex = 0
        ' The increment is offered by its stamp, the folder name without the "Increment backup "
        ' prefix.
        Assert.Equal({stamp}, C(Of ComboBoxEdit)(f, "cmbIncRestoreFile").Properties.Items.Cast(Of Object).Select(Function(x) CStr(x)))
        Assert.True(C(Of Control)(f, "btnRestore").Enabled)
        f.Dispose()
        IO.Directory.Delete(dir, True)
    End Sub
End Class
