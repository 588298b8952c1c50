Imports Autodesk.Windows
Imports DVImport

' The add-in as AutoCAD runs it: the stand-in host application, the add-in's Initialize, drawings opened in the host
' and the ribbon buttons pressed (the ribbon hands the pressed button to its command). The user's part in the
' client's dialogs is done through Boxes.
<Collection("db")>
Public Class MelranexAutocadPluginTests
    Private Shared acad As Autodesk.AutoCAD.ApplicationServices.Application
    Private ReadOnly fx As SqlServerFixture
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "MelranexAutocadPlugin.Tests", Guid.NewGuid.ToString("N"))

    ' The host starts once (the ribbon's buttons are the module's own); the add-in and the client's session build their
    ' own connections from the client's settings.
    Public Sub New(fx As SqlServerFixture)
        Me.fx = fx
        Directory.CreateDirectory(dir)
        If acad IsNot Nothing Then Return
        acad = New Autodesk.AutoCAD.ApplicationServices.Application
        Call New MelranexAutocadPlugin.MelranexApplication().Initialize()
    End Sub

    Private Shared Function Buttons() As RibbonButton()
        Return ComponentManager.Ribbon.Tabs.Single(Function(t) t.Title = "Melranex").Panels.SelectMany(Function(p) p.Source.Items).OfType(Of RibbonGallery).SelectMany(Function(g) g.Items).OfType(Of RibbonButton).ToArray
    End Function

    ' Presses the button named; the repository dialog, when it opens, picks the document fileId (in FD00000001).
    Private Shared Function Press(ByVal text As String, Optional ByVal fileId As String = Nothing) As List(Of String)
        Dim btn As RibbonButton = Buttons().Single(Function(b) b.Text = text)
        Dim texts As List(Of String) = Nothing
        ImportDialog.Import(Sub() btn.CommandHandler.Execute(btn),
                            Sub(bx)
                                texts = bx.Texts
                                If fileId IsNot Nothing Then bx.On(Of OpenVault.frmOpenvault)(Sub(ov) VaultUser.Pick(ov, "Main", "Documents", CStr(SqlServerFixture.Scalar("SELECT FILENAME FROM CONTAINER WHERE FILEID=@p0", fileId))))
                            End Sub)
        Return texts
    End Function

    Private Function OpenDrawing(ByVal name As String, ByVal content As String) As String
        Dim p As String = Path.Combine(dir, name)
        File.WriteAllText(p, content)
        acad.DocumentManager.Open(p)
        Return p
    End Function

    <Fact>
    Public Sub InitializeBuildsTheMelranexTabWithItsSixButtons()
        Assert.Equal({"Save", "CheckIn", "Undo CheckOut", "SaveAs", "CheckOut", "View"}, Buttons().Select(Function(b) b.Text).ToArray)
        Assert.All(Buttons(), Sub(b) Assert.IsType(Of MelranexAutocadPlugin.dvCommandHandler)(b.CommandHandler))
    End Sub

    <Fact>
    Public Sub SavePutsTheActiveDrawingIntoTheRepository()
        OpenDrawing("plan.dwg", "AC1027 plan")
        Assert.Empty(Press("Save"))
        Assert.Equal(Text.Encoding.UTF8.GetBytes("AC1027 plan"), CType(SqlServerFixture.Scalar("SELECT DOCUMENT FROM CONTAINER WHERE FILENAME='plan.dwg' AND FOLDERID='FD00000001'"), Byte()))
        ' The reply handled (filed by folder: no local copy): the filed drawing's buttons.
        Assert.True(Buttons().Single(Function(b) b.Text = "CheckIn").IsEnabled)
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
    End Sub

    ' CheckOut opens the checked-out copy in the host; CheckIn closes it and files it as the drawing's new version.
    <Fact>
    Public Sub CheckOutOpensTheDrawingAndCheckInFilesItAsANewVersion()
        OpenDrawing("section.dwg", "AC1027 section")
        Press("Save")
        Dim id As String = CStr(SqlServerFixture.Scalar("SELECT FILEID FROM CONTAINER WHERE FILENAME='section.dwg'"))
        Press("CheckOut", id)
        Dim local As String = acad.DocumentManager.MdiActiveDocument.Name
        Assert.Contains(id, local)
        Assert.Equal("UR0001", CStr(SqlServerFixture.Scalar("SELECT CHECKOUTBY FROM CONTAINER WHERE FILEID=@p0", id)))
        Assert.True(Buttons().Single(Function(b) b.Text = "CheckIn").IsEnabled)
        Press("CheckIn")
        Assert.NotEqual(local, acad.DocumentManager.MdiActiveDocument?.Name)
        Assert.Equal(2, CInt(SqlServerFixture.Scalar("SELECT VERSIONS FROM CONTAINER WHERE FILEID=@p0", id)))
        Assert.False(CBool(SqlServerFixture.Scalar("SELECT CHECKOUTFLG FROM CONTAINER WHERE FILEID=@p0", id)))
        Assert.Equal(1, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM FILEVERSION WHERE FILEID=@p0", id & "00001")))
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
    End Sub

    ' A drawing that was not checked out from the repository is not checked in; a user without the right to make
    ' versions cannot check in the drawing he has checked out.
    <Fact>
    Public Sub CheckInIsRefusedOutsideTheRepositoryAndWithoutTheRight()
        OpenDrawing("sketch.dwg", "AC1027 sketch")
        Assert.Contains(Boxes.Res("msg2"), Press("CheckIn"))
        Assert.Equal(0, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM CONTAINER")))
        Press("Save")
        Dim id As String = CStr(SqlServerFixture.Scalar("SELECT FILEID FROM CONTAINER WHERE FILENAME='sketch.dwg'"))
        Press("CheckOut", id)
        fx.SetRegistry(Microsoft.Win32.Registry.CurrentUser, "Software\Melranex\DVSB", "SYSLG", "UR0002")
        Dim texts As List(Of String)
        Try
            texts = Press("CheckIn")
        Finally
            fx.SetRegistry(Microsoft.Win32.Registry.CurrentUser, "Software\Melranex\DVSB", "SYSLG", "UR0001")
        End Try
        Assert.Contains(Boxes.Res("msg3"), texts)
        Assert.Equal(1, CInt(SqlServerFixture.Scalar("SELECT VERSIONS FROM CONTAINER WHERE FILEID=@p0", id)))
        Assert.True(CBool(SqlServerFixture.Scalar("SELECT CHECKOUTFLG FROM CONTAINER WHERE FILEID=@p0", id)))
        Press("Undo CheckOut")
        Assert.False(CBool(SqlServerFixture.Scalar("SELECT CHECKOUTFLG FROM CONTAINER WHERE FILEID=@p0", id)))
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
    End Sub
End Class
