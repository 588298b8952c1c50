Imports DVImport

' The import dialog opened to add files under a parent path (its Add constructor).
<Collection("db")>
Public Class CabinetParentPathTests
    ' A cabinet as the repository dialog gives it, "\CB09464001" (no parent folder before its id): the dialog is set up
    ' with its list of files bound to the tree, and a file added shows in it.
    <Fact>
    Public Sub ACabinetAsParentPathSetsUpTheFileList()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "DVImport.Tests", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Dim a As String = Path.Combine(dir, "cab9464001.txt")
        File.WriteAllText(a, "cabinet")
        MainModule.Main(New String(0) {})
        Using f As New frmAddFileFolder("\CB09464001", False)
            Assert.True(f.dsTree.Tables.Contains("SOURCE"))
            f.AddFileFolder(New ArrayList From {a})
            Assert.NotNull(f.trvAdd.FindNodeByFieldValue("PATH", a))
        End Using
    End Sub
End Class
