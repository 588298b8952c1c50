Imports System.Reflection
Imports DVImport
Imports DVSBPowerpoint07
Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

<Collection("db")>
Public Class PowerpointAddInTests
    ' The host's part, once (the add-in's Globals take one add-in): PowerPoint, the add-in created and started as the
    ' host does, its ribbon loaded.
    Private Shared app As PowerPoint.Application
    Private Shared addin As ThisAddIn
    Private Shared ribbon As RibbonHost
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "DVSBPowerpoint07.Tests", Guid.NewGuid.ToString("N"))

    Public Sub New(fx As SqlServerFixture)
        Directory.CreateDirectory(dir)
        ' The session start decrypts the stored password through the placeholder key, which gives none: the test
        ' hands the session and the add-in the connection the settings name.
        MainModule.objDB = New DBOperation.clsSQLDBOperation(SqlServerFixture.ConnectionString)
        JalraVex.mainmodule.ConnectionString = SqlServerFixture.ConnectionString
        GetType(OpenVault.frmOpenvault).Assembly.GetType("OpenVault.modOpenvault").GetField("objDB").SetValue(Nothing, MainModule.objDB)
        If addin Is Nothing Then
            app = New PowerPoint.Application
            addin = AddInHost.Load(Of ThisAddIn)(app)
            AddInHost.Start(addin)
            ribbon = AddInHost.LoadRibbon(addin, "Microsoft.PowerPoint.Presentation")
        End If
        GetType(ThisAddIn).Assembly.GetType("DVSBPowerpoint07.ModMain").GetField("objdb").SetValue(Nothing, MainModule.objDB)
        MainModule.Main(New String(0) {})
        For Each p As PowerPoint.Presentation In app.Presentations
            p.Close()
        Next
    End Sub

    Private Function NewDeck(ByVal name As String, ByVal text As String) As String
        Dim p As String = Path.Combine(dir, name)
        File.WriteAllText(p, text)
        Return p
    End Function

    Private Shared Function Content(ByVal id As String) As String
        Return Text.Encoding.UTF8.GetString(CType(SqlServerFixture.Scalar("SELECT DOCUMENT FROM CONTAINER WHERE FILEID=@p0", id), Byte()))
    End Function

    ' Save to Melranex on the open deck: 009's import dialog files it into the folder picked.
    Private Function SaveDeck(ByVal name As String, ByVal text As String) As String
        app.Presentations.Open(NewDeck(name, text))
        Using bx As New Boxes
            bx.On(Of frmAddFileFolder)(Sub(f)
                                           Using b2 As New Boxes
                                               b2.On(Of OpenVault.frmOpenvault)(Sub(ov)
                                                                                    ov.arrIDPath.Add("CB00000001\FD00000001")
                                                                                    ov.arrNamePath.Add("Repository\Main\Decks")
                                                                                    ov.DialogResult = DialogResult.OK
                                                                                End Sub)
                                               f.cmdPath.PerformClick(f.cmdPath.Properties.Buttons(0))
                                           End Using
                                           f.PropProf.ProfileId = "PR0001"
                                           f.cmdImport.PerformClick()
                                       End Sub)
            ribbon.Click("btnSaveAsDV")
        End Using
        Return CStr(SqlServerFixture.Scalar("SELECT FILEID FROM CONTAINER WHERE FILENAME=@p0", name))
    End Function

    ' Check out: the document picked in the repository dialog is checked out and opened in PowerPoint.
    Private Function CheckOut(ByVal id As String, ByVal name As String) As List(Of String)
        Using bx As New Boxes
            bx.On(Of OpenVault.frmOpenvault)(Sub(ov)
                                                 ov.arrIDPath.Add("CB00000001\FD00000001\" & id)
                                                 ov.arrNamePath.Add("Repository\Main\Decks\" & name)
                                                 ov.DialogResult = DialogResult.OK
                                             End Sub)
            ribbon.Click("btnCheckout")
            Return bx.Texts
        End Using
    End Function

    <Fact>
    Public Sub SaveToMelranexFilesTheOpenDeck()
        Dim id As String = SaveDeck("budget.pptx", "slides v1")
        Assert.NotNull(id)
        Assert.Equal("slides v1", Content(id))
        Assert.Equal("FD00000001", CStr(SqlServerFixture.Scalar("SELECT FOLDERID FROM CONTAINER WHERE FILEID=@p0", id)))
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
    End Sub

    ' Check out opens the checked-out copy; the edited copy checked in is the new version, the old one kept.
    <Fact>
    Public Sub CheckOutThenCheckInFilesTheNewVersion()
        Dim id As String = SaveDeck("plan.pptx", "plan v1")
        app.ActivePresentation.Close()
        CheckOut(id, "plan.pptx")
        Assert.Equal("UR0001", CStr(SqlServerFixture.Scalar("SELECT CHECKOUTBY FROM CONTAINER WHERE FILEID=@p0", id)))
        Dim copy As String = app.ActivePresentation.FullName
        Assert.Equal("plan v1", File.ReadAllText(copy))
        Assert.True(CBool(ribbon.Get("btnCheckin", "Enabled")))
        File.WriteAllText(copy, "plan v2")
        ribbon.Click("btnCheckin")
        Assert.Equal(0, app.Presentations.Count)
        Assert.Equal("plan v2", Content(id))
        Assert.Equal(2, CInt(SqlServerFixture.Scalar("SELECT VERSIONS FROM CONTAINER WHERE FILEID=@p0", id)))
        Assert.Equal("plan v1", Text.Encoding.UTF8.GetString(CType(SqlServerFixture.Scalar("SELECT DOCUMENT FROM FILEVERSION WHERE FILEID=@p0", id & "00001"), Byte())))
        Assert.False(CBool(SqlServerFixture.Scalar("SELECT CHECKOUTFLG FROM CONTAINER WHERE FILEID=@p0", id)))
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
    End Sub

    <Fact>
    Public Sub UndoCheckOutReleasesTheDeckUnchanged()
        Dim id As String = SaveDeck("memo.pptx", "memo v1")
        app.ActivePresentation.Close()
        CheckOut(id, "memo.pptx")
        File.WriteAllText(app.ActivePresentation.FullName, "memo edited")
        ribbon.Click("btnUndochkout")
        Assert.Equal(0, app.Presentations.Count)
        Assert.False(CBool(SqlServerFixture.Scalar("SELECT CHECKOUTFLG FROM CONTAINER WHERE FILEID=@p0", id)))
        Assert.Equal("memo v1", Content(id))
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
    End Sub

    ' A deck another user has checked out is refused with 009's message; without the client running and logged in
    ' no job starts.
    <Fact>
    Public Sub CheckedOutByAnotherUserAndClientNotRunningAreRefused()
        Dim id As String = SaveDeck("offer.pptx", "offer")
        app.ActivePresentation.Close()
        SqlServerFixture.Scalar("UPDATE CONTAINER SET CHECKOUTFLG=1, CHECKOUTBY='UR0002' WHERE FILEID=@p0", id)
        Dim texts As List(Of String) = CheckOut(id, "offer.pptx")
        Assert.Equal(0, app.Presentations.Count)
        Assert.Single(texts)
        Assert.Equal("UR0002", CStr(SqlServerFixture.Scalar("SELECT CHECKOUTBY FROM CONTAINER WHERE FILEID=@p0", id)))
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")

        Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", True).SetValue("LIn", "False")
        Try
            app.Presentations.Open(NewDeck("notes.pptx", "notes"))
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
