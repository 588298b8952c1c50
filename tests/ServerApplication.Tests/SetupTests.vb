Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports Microsoft.Win32
Imports Server_Application

' The first-run setup wizard (frmSetup, then setupStatus) on an existing SQL Server instance, as a user gives it.
<Collection("db")>
Public Class SetupTests
    Private Const ServerKey As String = "Software\Melranex\DVSB\Server"
    Private ReadOnly fx As SqlServerFixture

    Public Sub New(fx As SqlServerFixture)
        Me.fx = fx
        For Each v As String In {"InstallDBbyUs", "SAPwd", "Adminpwd", "SQLInstanceName", "DBName", "DBExists", "DocsLocation", "FileStreamExist", "DVSBSa", "DBUser"}
            fx.SetRegistry(Registry.LocalMachine, ServerKey, v, "")
        Next
    End Sub

    Private Shared Sub Press(ByVal f As Form, ByVal caption As String)
        Boxes.Find(Of DevExpress.XtraWizard.WizardControl)(f, "setupWC").Controls.OfType(Of Panel).SelectMany(Function(p) p.Controls.OfType(Of Button)).First(Function(b) b.Text = caption).PerformClick()
        Application.DoEvents()
    End Sub

    ' The wizard run on database db (created empty on the instance) with the Sample data choice sample: the status
    ' window's label that shows at its end.
    Private Function RunSetup(ByVal db As String, ByVal sample As String) As String
        SqlServerFixture.Scalar("CREATE DATABASE " & db)
        Dim status As String = ""
        Dim saved As Object() = {M("connectionString"), M("objDB"), JalraVex.mainmodule.ConnectionString}
        ' Setup reads DefaultFiles beside the program (Application.StartupPath), here the test host's folder: the copy
        ' the 014 build put beside this test is placed there for the run.
        Dim built As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DefaultFiles"), files As String = Path.Combine(Application.StartupPath, "DefaultFiles")
        Dim own As Boolean = Directory.Exists(built) AndAlso Not Directory.Exists(files)
        If own Then My.Computer.FileSystem.CopyDirectory(built, files)
        Try
            Dim f As New frmSetup
            f.Show()
            Application.DoEvents()
            Boxes.Find(Of TextEdit)(f, "txtDocsLoc").Text = Path.GetTempPath()
            Boxes.Find(Of RadioGroup)(f, "rgdatabaseExistInstance").SelectedIndex = 0
            Boxes.Find(Of TextEdit)(f, "txtInstanceName").Text = "127.0.0.1\MELRANEX," & SqlServerFixture.Port
            Boxes.Find(Of TextEdit)(f, "txtpwd").Text = "x"
            Boxes.Find(Of TextEdit)(f, "txtDBUser").Text = "sa"
            Boxes.Find(Of HyperLinkEdit)(f, "hyVerifyPwd").ShowBrowser()
            Boxes.Find(Of GridLookUpEdit)(f, "ledatabase").EditValue = db
            Boxes.Find(Of TextEdit)(f, "txtDOCSSApwd").Text = "Admin#2024x"
            Boxes.Find(Of TextEdit)(f, "txtReDOCSSApwd").Text = "Admin#2024x"
            Boxes.Find(Of ComboBoxEdit)(f, "cmbSampleDB").Text = sample
            Using b As New Boxes
                ' The status window is watched until its work ends (its thread shows each step on the window's own thread).
                b.On(Of setupStatus)(Sub(s)
                                         Dim t As New Timer With {.Interval = 100}, deadline As Date = Now.AddMinutes(3)
                                         AddHandler t.Tick, Sub()
                                                                status = String.Join(",", {"lblSuccess", "lblFail", "lblSqlFail"}.Where(Function(n) Boxes.Find(Of LabelControl)(s, n).Visible))
                                                                If status = "" AndAlso Now < deadline Then Return
                                                                t.Dispose()
                                                                ' OK after a failure ends the program: the window is closed instead.
                                                                If status = "lblSuccess" Then Boxes.Find(Of SimpleButton)(s, "btnOk").PerformClick() Else s.Close()
                                                            End Sub
                                         t.Start()
                                     End Sub)
                Press(f, "Next >")
                Press(f, "Finish")
            End Using
            f.Dispose()
        Finally
            If own Then Directory.Delete(files, True)
            M("connectionString") = saved(0)
            M("objDB") = saved(1)
            JalraVex.mainmodule.ConnectionString = CStr(saved(2))
        End Try
        Return status
    End Function

    ' An empty database picked on the instance: Finish fills it (tables, procedures, the icons of DefaultFiles, ADMIN
    ' with the password typed), stores the settings and the status window says it worked.
    <Fact>
    Public Sub FinishOnAnExistingInstanceFillsTheEmptyDatabase()
        Dim status As String = RunSetup("SETUPDB", "")
        Assert.Equal("lblSuccess", status)
        Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey(ServerKey)
        Assert.Equal({"127.0.0.1\MELRANEX," & SqlServerFixture.Port, "SETUPDB", "False"}, {"SQLInstanceName", "DBName", "InstallDBbyUs"}.Select(Function(n) CStr(key.GetValue(n))))
        Using c As New SqlConnection(SqlServerFixture.ConnectionString.Replace("Initial Catalog=DVSB", "Initial Catalog=SETUPDB"))
            c.Open()
            Dim q = Function(sql As String) New SqlCommand(sql, c).ExecuteScalar()
            Assert.Equal(GalbeRio.ModMain.EncryptString("Admin#2024x", "1m22vvv5"), q("SELECT PASSWARD FROM USERMASTER WHERE USERID='UR0001'"))
            Assert.Equal(1, CInt(q("SELECT COUNT(*) FROM sys.procedures WHERE name='NEWFILE'")))
            Assert.Equal("F,D", String.Join(",", {1, 2}.Select(Function(i) CStr(q("SELECT ICONTYPE FROM ICONMASTER WHERE ICONID=" & i)))))
        End Using
    End Sub

    ' Sample data General: its documents are filed into the sample folder, which exists, with the sample profile.
    <Fact>
    Public Sub GeneralSampleDataFilesItsDocumentsIntoTheSampleFolder()
        Assert.Equal("lblSuccess", RunSetup("SAMPLEDB", "General"))
        Using c As New SqlConnection(SqlServerFixture.ConnectionString.Replace("Initial Catalog=DVSB", "Initial Catalog=SAMPLEDB"))
            c.Open()
            Assert.Equal(6, CInt(New SqlCommand("SELECT COUNT(*) FROM CONTAINER C JOIN FOLDERSTRUCTURE F ON F.FOLDERID = C.FOLDERID JOIN PROFILE P ON P.PROFILEID = C.PROFID WHERE F.FOLDERNAME = 'Getting Started' AND P.PROFILENAME = 'General'", c).ExecuteScalar()))
        End Using
    End Sub

    ' Setup stores its icons and sample documents whole: each stored size is its file's size.
    <Fact>
    Public Sub IconsAndSampleDocumentsAreStoredWithTheirFilesSize()
        Assert.Equal("lblSuccess", RunSetup("SIZEDB", "General"))
        Dim files As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DefaultFiles")
        Using c As New SqlConnection(SqlServerFixture.ConnectionString.Replace("Initial Catalog=DVSB", "Initial Catalog=SIZEDB"))
            c.Open()
            Assert.Equal(File.ReadAllBytes(Path.Combine(files, "FOLDERICON", "Folder01.gif")), CType(New SqlCommand("SELECT ICON FROM ICONMASTER WHERE ICONID=1", c).ExecuteScalar(), Byte()))
            Using r As SqlDataReader = New SqlCommand("SELECT FILENAME, FILESIZE FROM CONTAINER", c).ExecuteReader()
                Dim n As Integer = 0
                While r.Read()
                    Assert.Equal(New FileInfo(Path.Combine(files, CStr(r(0)))).Length, CLng(r(1)))
                    n += 1
                End While
                Assert.NotEqual(0, n)
            End Using
        End Using
    End Sub

    ' The sample documents' thumbnails are stored as whole PNG pictures: each ends with the PNG's closing IEND chunk.
    <Fact>
    Public Sub SampleDocumentThumbnailsAreStoredAsWholePngs()
        Assert.Equal("lblSuccess", RunSetup("THUMBDB", "General"))
        Dim iend As Byte() = {&H49, &H45, &H4E, &H44, &HAE, &H42, &H60, &H82}
        Using c As New SqlConnection(SqlServerFixture.ConnectionString.Replace("Initial Catalog=DVSB", "Initial Catalog=THUMBDB"))
            c.Open()
            Using r As SqlDataReader = New SqlCommand("SELECT THUMBNAIL FROM CONTAINER WHERE THUMBNAIL IS NOT NULL", c).ExecuteReader()
                Dim n As Integer = 0
                While r.Read()
                    Dim png As Byte() = CType(r(0), Byte())
                    Assert.Equal(iend, png.Skip(png.Length - iend.Length).ToArray())
                    n += 1
                End While
                Assert.NotEqual(0, n)
            End Using
        End Using
    End Sub

    ' The password verified on an existing instance and Next with no database picked from the list: refused with "Please
    ' select a database.", on the same page.
    <Fact>
    Public Sub NextWithNoDatabasePickedAsksForOne()
        Dim f As New frmSetup
        f.Show()
        Application.DoEvents()
        Try
            Using b As New Boxes
                Boxes.Find(Of RadioGroup)(f, "rgdatabaseExistInstance").SelectedIndex = 0
                Boxes.Find(Of TextEdit)(f, "txtInstanceName").Text = "127.0.0.1\MELRANEX," & SqlServerFixture.Port
                Boxes.Find(Of TextEdit)(f, "txtpwd").Text = "x"
                Boxes.Find(Of TextEdit)(f, "txtDBUser").Text = "sa"
                Boxes.Find(Of HyperLinkEdit)(f, "hyVerifyPwd").ShowBrowser()
                Boxes.Find(Of TextEdit)(f, "txtDOCSSApwd").Text = "Admin#2024x"
                Boxes.Find(Of TextEdit)(f, "txtReDOCSSApwd").Text = "Admin#2024x"
                Dim wizard As DevExpress.XtraWizard.WizardControl = Boxes.Find(Of DevExpress.XtraWizard.WizardControl)(f, "setupWC")
                Dim page As Object = wizard.SelectedPage
                Press(f, "Next >")
                Assert.Contains(New Resources.ResourceManager("Server_Application.messages", GetType(frmSetup).Assembly).GetString("SE17"), b.Texts)
                Assert.Same(page, wizard.SelectedPage)
            End Using
        Finally
            f.Dispose()
        End Try
    End Sub

    ' The backup page validated with a network location, then with a local one: no network flag is left (setup reads
    ' its presence as a network backup).
    <Fact>
    Public Sub ALocalBackupLocationAfterANetworkOneLeavesNoNetworkFlag()
        Dim f As New frmSetup
        f.Show()
        Application.DoEvents()
        Try
            Using New Boxes
                Boxes.Find(Of RadioGroup)(f, "rgDocsLocation").SelectedIndex = 1
                Boxes.Find(Of TextEdit)(f, "txtBacupLocation").Text = "\\nohost\backup"
                f.wpbackup_Pagevalication()
                Assert.Equal("True", CStr(Registry.LocalMachine.OpenSubKey(ServerKey).GetValue("backup_network")))
                Boxes.Find(Of RadioGroup)(f, "rgDocsLocation").SelectedIndex = 0
                Boxes.Find(Of TextEdit)(f, "txtBacupLocation").Text = Path.GetTempPath()
                f.wpbackup_Pagevalication()
            End Using
            Assert.Null(Registry.LocalMachine.OpenSubKey(ServerKey).GetValue("backup_network"))
        Finally
            f.Dispose()
        End Try
    End Sub
End Class
