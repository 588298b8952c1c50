' These tests run the e-mail reader control without the database. Each builds a small MIME message
' and hands it to the control, either as a file path or as a stream. The tests then read the
' control's header fields, body viewer and attachment grid, or the texts produced by its printing
' and saving. Non-public toolbar items are fetched by reflection and clicked, while a Boxes
' instance deals with the windows that open.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraRichEdit
Imports Reader = dvEmailReader.dvEmailReader

Public Class dvEmailReaderTests
    ' An .eml with one attachment, read from a path as the previewer (005) hands it on.
    <Fact>
    Public Sub AnEmlIsReadWithItsHeaderBodyAndAttachment()
        ' The file has a fixed name in the temp folder, and WriteAllText overwrites it on every
        ' run.
        Dim p As String = Path.Combine(Path.GetTempPath(), "dvEmailReader.Tests.eml")
        ' The message is multipart/mixed with boundary b1, split into a plain-text body part and
        ' an invoice.txt part marked as an attachment; "--b1--" closes it.
        File.WriteAllText(p, "From: Ann <ann@example.org>" & vbCrLf & "To: Bob <bob@example.org>" & vbCrLf & "Cc: Cy <cy@example.org>" & vbCrLf &
            "Subject: Invoice 42" & vbCrLf & "Date: Mon, 14 Dec 2026 10:00:00 +0000" & vbCrLf & "MIME-Version: 1.0" & vbCrLf &
            "Content-Type: multipart/mixed; boundary=""b1""" & vbCrLf & vbCrLf &
            "--b1" & vbCrLf & "Content-Type: text/plain" & vbCrLf & vbCrLf & "The invoice is attached." & vbCrLf &
            "--b1" & vbCrLf & "Content-Type: text/plain; name=""invoice.txt""" & vbCrLf & "Content-Disposition: attachment; filename=""invoice.txt""" & vbCrLf & vbCrLf & "42 EUR" & vbCrLf &
            "--b1--" & vbCrLf)
        Dim f As New Form
        Dim c As New Reader With {.Dock = DockStyle.Fill}
        f.Controls.Add(c)
        f.Show()
        ' The last argument is True here; the test of a mail without read right passes False.
        c.LoadDocument("", p, True)
        Assert.Equal("Invoice 42", Boxes.Find(Of TextEdit)(c, "txtSubject").Text)
        ' Contains rather than Equal, so the field may show the display name along with the
        ' address.
        Assert.Contains("bob@example.org", Boxes.Find(Of TextEdit)(c, "txtTo").Text)
        Assert.Contains("cy@example.org", Boxes.Find(Of TextEdit)(c, "txtCc").Text)
        Assert.Contains("The invoice is attached.", Boxes.Find(Of RichEditControl)(c, "rtfEmailViewer").Text)
        Dim grid = Boxes.Find(Of GridControl)(c, "gdIcon")
        ' Only the part marked as an attachment is expected in the grid, not the body part.
        Assert.Equal(1, CType(grid.DataSource, DataTable).Rows.Count)
        f.Dispose()
    End Sub

    ' An .eml handed over as a stream, as the previewer (005) does, prints with the sender's address in its header.
    <Fact>
    Public Sub ThePrintedHeaderKeepsTheSendersAddress()
        Dim mail As String = "From: Ann <ann@example.org>" & vbCrLf & "To: Bob <bob@example.org>" & vbCrLf & "Subject: Invoice 43" & vbCrLf &
            "Date: Mon, 14 Dec 2026 10:00:00 +0000" & vbCrLf & "Content-Type: text/plain" & vbCrLf & vbCrLf & "Paid." & vbCrLf
        Dim f As New Form
        Dim c As New Reader With {.Dock = DockStyle.Fill}
        f.Controls.Add(c)
        f.Show()
        ' The stream overload takes the stream, then "", then the file name, then the flag.
        c.LoadDocument(New MemoryStream(Text.Encoding.ASCII.GetBytes(mail)), "", "invoice.eml", True)
        Dim printed As String = Nothing
        Using b As New Boxes
            b.On(Of DevExpress.XtraPrinting.Preview.PrintPreviewFormEx)(Sub(p)
                                                                          ' The handler reads the first TextBox of the preview
                                                                          ' and closes the preview, so the click returns.
                                                                          printed = p.Controls.OfType(Of TextBox)().First().Text
                                                                          p.Close()
                                                                      End Sub)
            CType(GetType(Reader).GetProperty("tbPrint", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(c), DevExpress.XtraBars.BarItem).PerformClick()
        End Using
        Assert.Contains("ann@example.org", printed)
        Assert.Contains("bob@example.org", printed)
        f.Dispose()
    End Sub

    ' A mail the user may not read is not sent on to the system as a PDF by "Save a copy to the system", as the other
    ' exports refuse it.
    <Fact>
    Public Sub AMailWithoutReadRightIsNotSavedToTheSystem()
        Dim mail As String = "From: Ann <ann@example.org>" & vbCrLf & "To: Bob <bob@example.org>" & vbCrLf & "Subject: Salaries" & vbCrLf &
            "Date: Mon, 14 Dec 2026 10:00:00 +0000" & vbCrLf & "Content-Type: text/plain" & vbCrLf & vbCrLf & "Not for all." & vbCrLf
        ' The text is concatenated rather than combined, which works because GetTempPath ends with
        ' a separator; the PDF name is the mail's name with .pdf.
        Dim pdf As String = Path.Combine(Path.GetTempPath() & "Melranex", "G5 salaries.pdf")
        Directory.CreateDirectory(Path.GetDirectoryName(pdf))
        ' File.Delete does nothing when the file is absent; removing any leftover lets the final
        ' File.Exists speak only for this run.
        File.Delete(pdf)
        Dim f As New Form
        Dim c As New Reader With {.Dock = DockStyle.Fill}
        f.Controls.Add(c)
        f.Show()
        c.LoadDocument(New MemoryStream(Text.Encoding.ASCII.GetBytes(mail)), "", "G5 salaries.eml", False)
        Dim texts As List(Of String)
        ' Every dialog that opens is closed. texts keeps a reference to the list object, so it is
        ' still read after the Using block.
        Using b As New Boxes(Sub(d) d.Close())
            texts = b.Texts
            CType(GetType(Reader).GetProperty("btnSaveCopyToMelranex", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(c), DevExpress.XtraBars.BarItem).PerformClick()
            ' Pending messages are processed so that anything the click queued runs before the
            ' block ends.
            Application.DoEvents()
        End Using
        Assert.Contains(Boxes.Res("A49"), texts)
        Assert.False(File.Exists(pdf))
        f.Dispose()
    End Sub
End Class
