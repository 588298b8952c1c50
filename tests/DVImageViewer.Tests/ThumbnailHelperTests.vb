' Asks for thumbnails of two images whose names differ only in ä and ö, both stored in one Thumbs
' folder. Fitted to 100 by 100, the 80 by 40 image gives 100 by 50 and the 40 by 80 image gives 50
' by 100, so a thumbnail reused under the other name would show the wrong size.
Imports DVImageViewer

' The thumbnails the viewer shows for its pages, as it asks for them (length 208).
Public Class ThumbnailHelperTests
    <Fact>
    Public Sub PagesWhoseNamesDifferOnlyInAnAccentedLetterGetTheirOwnThumbnails()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "thumbs-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim wide As String = Path.Combine(dir, "Seite_ä.png"), tall As String = Path.Combine(dir, "Seite_ö.png")
        Using b As New Bitmap(80, 40) : b.Save(wide, Imaging.ImageFormat.Png) : End Using
        Using b As New Bitmap(40, 80) : b.Save(tall, Imaging.ImageFormat.Png) : End Using
        Dim thumbs As String = Path.Combine(dir, "Thumbs") & Path.DirectorySeparatorChar
        Assert.Equal(New Size(100, 50), ThumbnailHelper.Default.GetThumbnail(wide, ThumbnailHelper.mode.DocumentView, thumbs, New Size(100, 100)).Size)
        Assert.Equal(New Size(50, 100), ThumbnailHelper.Default.GetThumbnail(tall, ThumbnailHelper.mode.DocumentView, thumbs, New Size(100, 100)).Size)
    End Sub
End Class
