Imports DVImport
Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools

' The jobs of the Excel, Word and PowerPoint add-ins (one ribbon, 043's RibbonDV, over each host's ThisAddIn), tested
' alike: each test project's class starts its host and add-in and names the host's open files (Workbooks, Documents,
' Presentations), its active one and their extension; the calls on them are late-bound, their names being the same.
Public MustInherit Class OfficeAddInTests
    ' The host's part, once (the add-in's Globals take one add-in): the host, the add-in created and started as the
    ' host does, its ribbon loaded.
    Protected Shared app As Object
    Protected Shared addin As Object
    Protected Shared ribbon As RibbonHost
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), Me.GetType().Assembly.GetName().Name, Guid.NewGuid.ToString("N"))

    ' Sets app, addin and ribbon.
    Protected MustOverride Sub StartHost()
    Protected MustOverride ReadOnly Property Files As Object
    Protected MustOverride ReadOnly Property ActiveFile As Object
    Protected MustOverride ReadOnly Property Ext As String

    Protected Sub New(fx As SqlServerFixture)
        Directory.CreateDirectory(dir)
        ' The session, the add-in and the repository dialog build their own connections from the client's settings.
        If addin Is Nothing Then StartHost()
        For Each p As Object In Files
            p.Close()
        Next
    End Sub

    Private Function NewFile(ByVal name As String, ByVal text As String) As String
        Dim p As String = Path.Combine(dir, name)
        File.WriteAllText(p, text)
        Return p
    End Function

    Protected Shared Function Content(ByVal id As String) As String
        Return Text.Encoding.UTF8.GetString(CType(SqlServerFixture.Scalar("SELECT DOCUMENT FROM CONTAINER WHERE FILEID=@p0", id), Byte()))
    End Function

    ' Save to Melranex on the open file: 009's import dialog files it into the folder picked.
    Protected Function SaveFile(ByVal name As String, ByVal text As String) As String
        Files.Open(NewFile(name, text))
        ImportDialog.Import(Sub() ribbon.Click("btnSaveAsDV"), Nothing)
        Return CStr(SqlServerFixture.Scalar("SELECT FILEID FROM CONTAINER WHERE FILENAME=@p0", name))
    End Function

    ' Check out: the document picked in the repository dialog is checked out and opened in the host.
    Protected Function CheckOut(ByVal id As String, ByVal name As String) As List(Of String)
        Using bx As New Boxes
            bx.On(Of OpenVault.frmOpenvault)(Sub(ov) VaultUser.Pick(ov, "Main", "Documents", name))
            ribbon.Click("btnCheckout")
            Return bx.Texts
        End Using
    End Function

    <Fact>
    Public Sub SaveToMelranexFilesTheOpenFile()
        Dim id As String = SaveFile("budget" & Ext, "slides v1")
        Assert.NotNull(id)
        Assert.Equal("slides v1", Content(id))
        Assert.Equal("FD00000001", CStr(SqlServerFixture.Scalar("SELECT FOLDERID FROM CONTAINER WHERE FILEID=@p0", id)))
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
    End Sub

    ' Check out opens the checked-out copy; the edited copy checked in is the new version, the old one kept.
    <Fact>
    Public Sub CheckOutThenCheckInFilesTheNewVersion()
        Dim id As String = SaveFile("plan" & Ext, "plan v1")
        ActiveFile.Close()
        CheckOut(id, "plan" & Ext)
        Assert.Equal("UR0001", CStr(SqlServerFixture.Scalar("SELECT CHECKOUTBY FROM CONTAINER WHERE FILEID=@p0", id)))
        Dim copy As String = CStr(ActiveFile.FullName)
        Assert.Equal("plan v1", File.ReadAllText(copy))
        Assert.True(CBool(ribbon.Get("btnCheckin", "Enabled")))
        File.WriteAllText(copy, "plan v2")
        ribbon.Click("btnCheckin")
        Assert.Equal(0, CInt(Files.Count))
        Assert.Equal("plan v2", Content(id))
        Assert.Equal(2, CInt(SqlServerFixture.Scalar("SELECT VERSIONS FROM CONTAINER WHERE FILEID=@p0", id)))
        Assert.Equal("plan v1", Text.Encoding.UTF8.GetString(CType(SqlServerFixture.Scalar("SELECT DOCUMENT FROM FILEVERSION WHERE FILEID=@p0", id & "00001"), Byte())))
        Assert.False(CBool(SqlServerFixture.Scalar("SELECT CHECKOUTFLG FROM CONTAINER WHERE FILEID=@p0", id)))
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
    End Sub

    ' Save (the host's command, taken over when the server's MSOFFICESAVEOVERRIDE is on; the add-in reads it at its
    ' start) on the checked-out copy is left to the host, in place: nothing new is filed, the copy stays checked out.
    <Fact>
    Public Sub SaveOnTheCheckedOutCopySavesItInPlace()
        Dim id As String = SaveFile("draft" & Ext, "draft v1")
        ActiveFile.Close()
        CheckOut(id, "draft" & Ext)
        Dim override As Reflection.FieldInfo = addin.GetType().Assembly.GetType(addin.GetType().Namespace & ".ModMain").GetField("blnMSOfficeSaveOverride")
        Dim cancel As Boolean = True
        override.SetValue(Nothing, True)
        Try
            ActiveFile.Saved = False
            Assert.False(ImportDialog.Import(Sub()
                                                 cancel = ribbon.Click("FileSave")
                                                 If Not cancel Then ActiveFile.Save()
                                             End Sub, Nothing))
        Finally
            override.SetValue(Nothing, False)
        End Try
        Assert.False(cancel)
        Assert.True(CBool(ActiveFile.Saved))
        Assert.Equal(1, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM CONTAINER")))
        Assert.Equal("UR0001", CStr(SqlServerFixture.Scalar("SELECT CHECKOUTBY FROM CONTAINER WHERE FILEID=@p0", id)))
        ActiveFile.Close()
        SqlServerFixture.Scalar("DELETE FROM CONTAINER; DELETE FROM FILEVERSION")
    End Sub

    <Fact>
    Public Sub UndoCheckOutReleasesTheFileUnchanged()
        Dim id As String = SaveFile("memo" & Ext, "memo v1")
        ActiveFile.Close()
        CheckOut(id, "memo" & Ext)
        File.WriteAllText(CStr(ActiveFile.FullName), "memo edited")
        ribbon.Click("btnUndochkout")
        Assert.Equal(0, CInt(Files.Count))
        Assert.False(CBool(SqlServerFixture.Scalar("SELECT CHECKOUTFLG FROM CONTAINER WHERE FILEID=@p0", id)))
        Assert.Equal("memo v1", Content(id))
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
    End Sub

    ' A file another user has checked out is refused with 009's message; without the client running and logged in
    ' no job starts.
    <Fact>
    Public Sub CheckedOutByAnotherUserAndClientNotRunningAreRefused()
        Dim id As String = SaveFile("offer" & Ext, "offer")
        ActiveFile.Close()
        SqlServerFixture.Scalar("UPDATE CONTAINER SET CHECKOUTFLG=1, CHECKOUTBY='UR0002' WHERE FILEID=@p0", id)
        Dim texts As List(Of String) = CheckOut(id, "offer" & Ext)
        Assert.Equal(0, CInt(Files.Count))
        Assert.Single(texts)
        Assert.Equal("UR0002", CStr(SqlServerFixture.Scalar("SELECT CHECKOUTBY FROM CONTAINER WHERE FILEID=@p0", id)))
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")

        Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", True).SetValue("LIn", "False")
        Try
            Files.Open(NewFile("notes" & Ext, "notes"))
            Using bx As New Boxes
                ribbon.Click("btnSaveAsDV")
                texts = bx.Texts
            End Using
        Finally
            Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", True).SetValue("LIn", "True")
        End Try
        Assert.Equal({String.Format(Boxes.Res("msg1"), GalbeRio.ModMain.strDVTitleLongClient)}, texts)
        Assert.Equal(0, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM CONTAINER")))
    End Sub
End Class
