Imports SylaLin

' A file the user has checked out, deleted at the scanning station, leaves no copy in the user's scan directory.
<Collection("db")>
Public Class CheckedOutDeleteTests
    ' The file Main\Invoices\memo.pdf checked out by the user, its copy in the user's scan directory; deleted: it is in
    ' the recycle bin and the copy is gone.
    <Fact>
    Public Sub ACheckedOutFileDeletedLeavesNoLocalCopy()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "sylalin-checkout-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "memo.pdf"), "memo")
        SqlServerFixture.Scalar("INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,CHECKOUTFLG,CHECKOUTBY) VALUES ('FL00000136','memo.pdf','FD00000001',1,'UR0001')")
        Dim scanDir = JalraVex.MelranexUserSettings.UserSettings.UserProperty.ScanDirectory
        Try
            Using b As New Boxes
                b.On(Of frmgdpict_scanner)(Sub(f)
                                               MainModule.objUserDefaults.SetTagCodeValue(scanDir, dir)
                                               Dim del As New clsDeleteFileFolders
                                               del.Delete("FL00000136")
                                               MainModule.objUserDefaults.SetTagCodeValue(scanDir, Nothing)
                                               f.Close()
                                           End Sub)
                MainModule.Main()
                Assert.Empty(b.Texts)
            End Using
            Assert.Equal("Y", SqlServerFixture.Scalar("SELECT FILEDELETEFLAG FROM CONTAINER WHERE FILEID = 'FL00000136'"))
            Assert.False(File.Exists(Path.Combine(dir, "memo.pdf")))
        Finally
            SqlServerFixture.Scalar("DELETE FROM CONTAINER WHERE FILEID = 'FL00000136'")
            SqlServerFixture.Scalar("DELETE FROM AUDITEVENT WHERE FILEID = 'FL00000136'")
        End Try
    End Sub
End Class
