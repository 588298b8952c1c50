' Adds description and notes mappings to profile PR0001, renames a file in the import dialog,
' imports it into Invoices and checks the filed name, description and notes as one concatenated
' value. The rename comes before the destination pick, so the test shows that applying the
' mappings leaves the typed name in place.
Imports System.Reflection
Imports DVImport

' The destination's profile maps the description and notes from its index values (no file-name mapping).
<Collection("db")>
Public Class MappedTitleTests
    ' mapped79.txt renamed to kept79, then the destination Invoices (profile General, Reference REF-1) and Import: the
    ' file is filed under its new name with the description and notes the mappings make.
    <Fact>
    Public Sub TheDestinationsMappingsFillDescriptionAndNotesAndKeepTheNewName()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "DVImport.Tests", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Dim a As String = Path.Combine(dir, "mapped79.txt")
        File.WriteAllText(a, "mapped")
        ' Two mappings, FLDESC and FLNOTE, each with a template that embeds <<Reference>>; with
        ' Reference defaulting to REF-1 they give Desc REF-1 and Note REF-1.
        SqlServerFixture.Scalar("INSERT INTO PROFILEPROPMAPPING (MAPID,PROFILEID,MAPPEDTO,FORMAT,FORMATNAME) VALUES (7901,'PR0001','FLDESC','Desc PP0001','Desc <<Reference>>'),(7902,'PR0001','FLNOTE','Note PP0001','Note <<Reference>>')")
        Try
            MainModule.Main(New String(0) {})
            Using bx As New Boxes
                bx.On(Of frmAddFileFolder)(Sub(f)
                                               f.trvAdd.FocusedNode = f.trvAdd.FindNodeByFieldValue("PATH", a)
                                               f.popRename.PerformClick()
                                               Dim box = f.trvAdd.Controls.OfType(Of TextBox).Single
                                               box.Text = "kept79"
                                               ' Enter goes through PreProcessControlMessage on the
                                               ' rename box rather than as a plain key event.
                                               Dim m As System.Windows.Forms.Message = System.Windows.Forms.Message.Create(box.Handle, &H100, New IntPtr(Keys.Enter), IntPtr.Zero)
                                               box.PreProcessControlMessage(m)
                                               Using bp As New Boxes
                                                   bp.On(Sub(ov As OpenVault.frmOpenvault) VaultUser.Pick(ov, {"Main", "Invoices"}))
                                                   GetType(frmAddFileFolder).GetMethod("cmdPath_ButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).Invoke(f, {f.cmdPath, Nothing})
                                               End Using
                                               f.cmdImport.PerformClick()
                                           End Sub)
                Call New clsIPC().MessageParse("SENDTODVSB?" & a)
            End Using
            ' The typed name kept79 is expected back with the original .txt extension.
            Assert.Equal("kept79.txt|Desc REF-1|Note REF-1", CStr(SqlServerFixture.Scalar("SELECT FILENAME + '|' + FILEDESC + '|' + NOTES FROM CONTAINER WHERE FILENAME LIKE '%79.txt'")))
        Finally
            ' Deletes every CONTAINER row, not only this file's, then the two mappings by their
            ' ids.
            SqlServerFixture.Scalar("DELETE FROM CONTAINER")
            SqlServerFixture.Scalar("DELETE FROM PROFILEPROPMAPPING WHERE MAPID IN (7901,7902)")
        End Try
    End Sub
End Class
