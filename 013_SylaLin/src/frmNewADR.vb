Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain

''' <summary>
''' A new ADR template (the scan-job dialogs' "Add a template"): its name and the page image it is made from, a file or
''' the page shown in the scanner window. OK stores it in ADR (ADRID, ADRNAME, ADRFILE the image file, ADRTHUMBNAIL a
''' 170x220 picture); Cancel stores nothing.
''' </summary>
Public Class frmNewADR
    Private adrFile, adrThumbnail As Byte()

    Private Sub frmNewADR_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadApplicationIcon(Me)
        Me.Text = strDVTitleClient & " - " & Me.Text
        btnPageShown.Enabled = PageShown() <> ""
    End Sub

    ''' <summary>The file of the page focused in the scanner window, "" when no page is scanned.</summary>
    Private Function PageShown() As String
        Dim scanner As frmgdpict_scanner = Application.OpenForms.OfType(Of frmgdpict_scanner)().FirstOrDefault()
        If scanner Is Nothing OrElse scanner.sylaLin.GetFocusedPageInfo Is Nothing Then Return ""
        Return scanner.sylaLin.GetFocusedPageInfo.FileName
    End Function

    Private Sub btnFile_Click(sender As Object, e As EventArgs) Handles btnFile.Click
        Using dlg As New OpenFileDialog With {.Filter = "Images|*.tif;*.tiff;*.png;*.jpg;*.jpeg;*.bmp;*.gif"}
            If dlg.ShowDialog(Me) = DialogResult.OK Then SetPage(dlg.FileName)
        End Using
    End Sub

    Private Sub btnPageShown_Click(sender As Object, e As EventArgs) Handles btnPageShown.Click
        SetPage(PageShown())
    End Sub

    ''' <summary>Takes an image file as the template's page and shows its thumbnail; OK is possible from then on.</summary>
    Private Sub SetPage(ByVal path As String)
        Try
            Dim oImaging As New GdPicture10.GdPictureImaging
            Dim data As Byte() = IO.File.ReadAllBytes(path)
            Dim img As Integer = oImaging.CreateGdPictureImageFromByteArray(data)
            If img = 0 Then Exit Sub
            Dim thumb As Integer = oImaging.CreateThumbnailHQ(img, 170, 220, Color.White)
            Using ms As New IO.MemoryStream
                oImaging.GetBitmapFromGdPictureImage(thumb).Save(ms, Imaging.ImageFormat.Png)
                adrThumbnail = ms.ToArray
            End Using
            oImaging.ReleaseGdPictureImage(thumb)
            oImaging.ReleaseGdPictureImage(img)
            adrFile = data
            picPage.Image = Image.FromStream(New IO.MemoryStream(adrThumbnail))
            btnOk.Enabled = True
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Try
            If txtName.Text.Trim = "" Then
                XtraMessageBox.Show(Message("A420"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtName.Focus()
                Exit Sub
            End If
            objdb.cmdExecuteNonQuery("INSERT INTO ADR (ADRID, ADRNAME, ADRFILE, ADRTHUMBNAIL) VALUES (@ADRID, @ADRNAME, @ADRFILE, @ADRTHUMBNAIL)",
                                     New ArrayList From {"ADRID", "ADRNAME", "ADRFILE", "ADRTHUMBNAIL"},
                                     New ArrayList From {GETMAXNO("ADR", "AD", 4), txtName.Text.Trim, adrFile, adrThumbnail})
            DialogResult = DialogResult.OK
        Catch ex As Exception
            WriteLogError(LogLocation.DB, ex)
        End Try
    End Sub
End Class
