Imports DVImport

' Cancel in the import dialog before a destination is picked.
<Collection("db")>
Public Class ImportCancelTests
    ' Two files sent (SENDTODVSB), no destination picked, Cancel: the dialog closes with no message box (errors shown,
    ' as the program shows them).
    <Fact>
    Public Sub CancelBeforeADestinationClosesWithNoBox()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "DVImport.Tests", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Dim a As String = Path.Combine(dir, "cancel1.txt"), b As String = Path.Combine(dir, "cancel2.txt")
        File.WriteAllText(a, "one")
        File.WriteAllText(b, "two")
        MainModule.Main(New String(0) {})
        Dim texts As List(Of String) = Nothing, shown As frmAddFileFolder = Nothing
        Try
            GalbeRio.ModMain.show_error = True
            Using bx As New Boxes
                bx.On(Of frmAddFileFolder)(Sub(f)
                                               shown = f
                                               f.cmdCancel.PerformClick()
                                           End Sub)
                Call New clsIPC().MessageParse("SENDTODVSB?" & a & "?" & b)
                texts = bx.Texts
            End Using
        Finally
            GalbeRio.ModMain.show_error = False
        End Try
        Assert.Empty(texts)
        Assert.False(shown.Visible)
    End Sub
End Class
