Imports System.Reflection
Imports DevExpress.XtraEditors
Imports DVImport

' Files renamed in the import dialog's list before their destination and profile are picked.
<Collection("db")>
Public Class ImportRenameTests
    ' draft79.txt and memo79.txt, each renamed (Rename, the name typed and Enter), then the destination Invoices, for the
    ' second file the profile Email, and Import: both are filed under their new names.
    <Fact>
    Public Sub FilesRenamedBeforeTheDestinationIsPickedAreFiledUnderTheirNewNames()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "DVImport.Tests", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Dim a As String = Path.Combine(dir, "draft79.txt"), b As String = Path.Combine(dir, "memo79.txt")
        File.WriteAllText(a, "draft")
        File.WriteAllText(b, "memo")
        MainModule.Main(New String(0) {})
        Using bx As New Boxes
            bx.On(Of frmAddFileFolder)(Sub(f)
                                           For Each t As String() In {({a, "final79"}), ({b, "note79"})}
                                               f.trvAdd.FocusedNode = f.trvAdd.FindNodeByFieldValue("PATH", t(0))
                                               f.popRename.PerformClick()
                                               ' the name typed into the editor, then Enter as the message loop hands it to the editor
                                               Dim box = f.trvAdd.Controls.OfType(Of TextBox).Single
                                               box.Text = t(1)
                                               Dim m As System.Windows.Forms.Message = System.Windows.Forms.Message.Create(box.Handle, &H100, New IntPtr(Keys.Enter), IntPtr.Zero)
                                               box.PreProcessControlMessage(m)
                                           Next
                                           Using bp As New Boxes
                                               bp.On(Sub(ov As OpenVault.frmOpenvault) VaultUser.Pick(ov, {"Main", "Invoices"}))
                                               GetType(frmAddFileFolder).GetMethod("cmdPath_ButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).Invoke(f, {f.cmdPath, Nothing})
                                           End Using
                                           ' the folder's profile shown; for the file focused the other one, Email, picked
                                           Boxes.Find(Of LookUpEdit)(f, "lkpProfile").EditValue = "PF0004"
                                           f.cmdImport.PerformClick()
                                       End Sub)
            Call New clsIPC().MessageParse("SENDTODVSB?" & a & "?" & b)
        End Using
        Dim names As String() = {CStr(SqlServerFixture.Scalar("SELECT MIN(FILENAME) FROM CONTAINER WHERE FILENAME LIKE '%79.txt'")),
                                 CStr(SqlServerFixture.Scalar("SELECT MAX(FILENAME) FROM CONTAINER WHERE FILENAME LIKE '%79.txt'"))}
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
        Assert.Equal({"final79.txt", "note79.txt"}, names)
    End Sub
End Class
