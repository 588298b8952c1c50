Public Class PostUninstallerTests
    ' A copy of the program's folder, as the uninstaller leaves it behind.
    Private Shared Function CopyOfProgram() As String
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c)
        Dim cfg As String = Path.GetFileName(Path.GetDirectoryName(dir))
        Do Until Directory.Exists(Path.Combine(dir, "028_PostUninstaller"))
            dir = Path.GetDirectoryName(dir)
        Loop
        Dim bin As String = Path.Combine(dir, "028_PostUninstaller", "src", "bin", cfg, "net48")
        Dim copy As String = Path.Combine(Path.GetTempPath(), "h028-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(copy)
        For Each f As String In Directory.GetFiles(bin)
            File.Copy(f, Path.Combine(copy, Path.GetFileName(f)))
        Next
        Return copy
    End Function

    Private Shared Sub Run(ByVal folder As String, ByVal args As String)
        Using p As Diagnostics.Process = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("mono", """" & Path.Combine(folder, "PostUninstaller.exe") & """ " & args) With {.UseShellExecute = False})
            Assert.True(p.WaitForExit(60000))
        End Using
    End Sub

    <Fact>
    Public Sub OnlySRemovesTheProgramFolder()
        Dim folder As String = CopyOfProgram()
        Run(folder, "")
        Assert.True(File.Exists(Path.Combine(folder, "PostUninstaller.exe")))
        ' With S the window shows its steps (the SQL service stop and SETUP.EXE's uninstall find nothing here) and
        ' the folder goes.
        Run(folder, "S")
        Assert.False(Directory.Exists(folder))
    End Sub
End Class
