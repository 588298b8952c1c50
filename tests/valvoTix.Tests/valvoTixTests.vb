' Checks that the previewer shows each kind of file in the right inner viewer. Each test writes a
' file into a shared temporary folder, hosts a fresh previewer in a visible form, and asks it to
' preview that file. It then finds the inner viewers by control name through Boxes.Find and checks
' which one is visible and what it holds. Finally it disposes the hosting form.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraRichEdit
Imports Previewer = valvoTix.valvoTix

<Collection("db")>
Public Class valvoTixTests
    ''' <summary>
    ''' Each test writes under its own file name here, so a rerun overwrites the files left by the
    ''' last run instead of piling up new ones.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "valvoTix.Tests")

    Public Sub New(fx As SqlServerFixture)
        ' CreateDirectory does nothing when the folder already exists, so every test instance can
        ' call it.
        Directory.CreateDirectory(dir)
        ' the file kinds, as the host's session start (009 MainModule.Main) fills them
        GalbeRio.ModMain.FillGDPictureSupoortedExtensions()
    End Sub

    ' The previewer as 009's import dialog sets it up, shown in a window.
    Private Shared Function Shown() As Previewer
        Dim f As New Form With {.Size = New Size(800, 600)}
        Dim c As New Previewer With {.Dock = DockStyle.Fill}
        f.Controls.Add(c)
        ' The connection string and load type are set before the form is shown, so the previewer
        ' is set up before any document reaches it.
        c.ConnectionString = SqlServerFixture.ConnectionString
        c.DocumentLoadType = GalbeRio.ModMain.DocLoadType.edmsProcess
        f.Show()
        Return c
    End Function

    ''' <summary>
    ''' The write delegate creates the file at the full path first, because PreviewDocument is
    ''' handed that path. The control is returned so the caller can reach its viewers and its form.
    ''' </summary>
    Private Function Preview(ByVal name As String, ByVal write As Action(Of String)) As Previewer
        Dim p As String = Path.Combine(dir, name)
        write(p)
        Dim c As Previewer = Shown()
        c.PreviewDocument(p, "UR0000")
        Return c
    End Function

    <Fact>
    Public Sub ATextFileIsShownInTheTextViewer()
        Dim c = Preview("note.txt", Sub(p) File.WriteAllText(p, "quarterly figures"))
        Dim rtf = Boxes.Find(Of RichEditControl)(c, "rtfViewer")
        Assert.True(rtf.Visible)
        Assert.Contains("quarterly figures", rtf.Text)
        ' Disposing the form also disposes the previewer and its viewers, since they are among its
        ' controls.
        c.ParentForm.Dispose()
    End Sub

    <Fact>
    Public Sub AnImageAndAPdfAreShownInTheImageViewerWithTheirPages()
        ' A single 40 by 30 PNG holds one image, so the viewer should report exactly one page.
        Dim c = Preview("scan.png", Sub(p)
                                        Using b As New Bitmap(40, 30)
                                            b.Save(p, Imaging.ImageFormat.Png)
                                        End Using
                                    End Sub)
        Dim viewer = Boxes.Find(Of GdPicture10.GdViewer)(c, "gdPDFViewer")
        Assert.True(viewer.Visible)
        Assert.Equal(1, viewer.PageCount)
        c.ParentForm.Dispose()
        ' A PdfSharp document with two blank pages, previewed in a new form after the first one is
        ' gone.
        c = Preview("two.pdf", Sub(p)
                                   Using d As New PdfSharp.Pdf.PdfDocument
                                       d.AddPage() : d.AddPage()
                                       d.Save(p)
                                   End Using
                               End Sub)
        viewer = Boxes.Find(Of GdPicture10.GdViewer)(c, "gdPDFViewer")
        Assert.True(viewer.Visible)
        Assert.Equal(2, viewer.PageCount)
        c.ParentForm.Dispose()
    End Sub

    <Fact>
    Public Sub AnEmailIsShownInTheEmailReaderWithItsHeader()
        Dim c = Preview("mail.eml", Sub(p) File.WriteAllText(p, "From: Ann <ann@example.org>" & vbCrLf & "To: Bob <bob@example.org>" & vbCrLf &
            "Subject: Contract draft" & vbCrLf & "Date: Mon, 14 Dec 2026 10:00:00 +0000" & vbCrLf & "Content-Type: text/plain" & vbCrLf & vbCrLf & "Please review." & vbCrLf))
        Dim reader = Boxes.Find(Of dvEmailReader.dvEmailReader)(c, "DvEmailViewer")
        Assert.True(reader.Visible)
        Assert.Equal("Contract draft", Boxes.Find(Of TextEdit)(reader, "txtSubject").Text)
        Assert.Contains("ann@example.org", Boxes.Find(Of TextEdit)(reader, "txtFrom").Text)
        Assert.Contains("Please review.", Boxes.Find(Of RichEditControl)(reader, "rtfEmailViewer").Text)
        c.ParentForm.Dispose()
    End Sub

    <Fact>
    Public Sub AFileOfNoKnownTypeHasNoPreview()
        ' An extension the test expects no viewer to claim, so the text viewer and the image
        ' viewer both stay hidden.
        Dim c = Preview("data.xyz", Sub(p) File.WriteAllText(p, "x"))
        Assert.False(Boxes.Find(Of RichEditControl)(c, "rtfViewer").Visible)
        Assert.False(Boxes.Find(Of GdPicture10.GdViewer)(c, "gdPDFViewer").Visible)
        c.ParentForm.Dispose()
    End Sub
End Class
