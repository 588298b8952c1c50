' Splits a file into page images by its extension and hands each page to FolderScan_checkSep,
' together with the batch group and counters, through the shared m_imageid handle. PDF pages are
' usually rendered at the DPI that GetFileDPI returns. A page holding a single embedded image is
' instead re-rendered at that image's resolution and converted back to its bit depth. TIFF frames
' are cloned one at a time, and JPG or PNG files are loaded whole. Errors are logged rather than
' raised, and TotalPagecount runs once the file is finished.
Imports GdPicture10
Imports GalbeRio
Imports DevExpress.XtraGrid.Views.Layout.ViewInfo
Imports DevExpress.XtraBars
Imports System.Drawing.Text
Imports System.Drawing.Printing
Imports System.IO.File
Imports System.Drawing.Imaging
Imports GdPicture10.PrintManager
Imports System.IO
Imports System.Runtime.Remoting.Messaging

Partial Public Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm



    ''' <summary>
    ''' Extract page images from a PDF, TIFF, JPG or PNG file and pass each
    ''' page on to document separation
    ''' </summary>
    ''' <param name="strfl_adrs">File path from which images are to be extracted</param>
    ''' <param name="Batgroup">Group of thumbnails that marks documents</param>
    ''' <param name="ipgs_in_file">Number of pages in the file</param>
    ''' <param name="barcodesep_value">Document separation type if user chooses barcode as document separation</param>
    Private Function extractimages(ByVal strfl_adrs As String, ByRef Batgroup As DevExpress.XtraBars.Ribbon.GalleryItemGroup, ByRef ipgs_in_file As Integer, ByRef barcodesep_value As String)
        Try

            ' Extensions are matched case-insensitively. A file with any other extension is
            ' skipped and only reaches TotalPagecount.
            If strfl_adrs.ToLower.EndsWith(".pdf") Then
                ' If loading fails, no pages are processed and CloseDocument is not called.
                Dim status As GdPictureStatus = gdPicPdf.LoadFromFile(strfl_adrs, False)
                If status = GdPictureStatus.OK Then
                    Dim rpage1 As Integer = gdPicPdf.GetPageCount()

                    Dim ra As Integer

                    ' Pages are numbered from 1, so a page count of zero skips the loop.
                    For ra = 1 To rpage1
                        gdPicPdf.SelectPage(ra)
                        ' Pages with shapes, annotations or text are rendered in full so that
                        ' those layers appear in the image.
                        If gdPicPdf.PageHasShape OrElse gdPicPdf.GetAnnotationCount > 0 Then
                            DPI = GetFileDPI(strfl_adrs, CShort(ra))
                            m_imageid = gdPicPdf.RenderPageToGdPictureImage(CSng(DPI), ra)
                        Else
                            If gdPicPdf.PageHasText Then
                                DPI = GetFileDPI(strfl_adrs, CShort(ra))
                                m_imageid = gdPicPdf.RenderPageToGdPictureImage(CSng(DPI), ra)
                            Else
                                ' When blnExceptionOccur is set, the embedded-image path is
                                ' bypassed and the page is rendered like a text page.
                                If Not blnExceptionOccur Then
                                    ' For example, a page with one 300 dpi 1-bit scan gives hn =
                                    ' 300 and R1 = 1. The page is then rendered at 300 dpi and
                                    ' reduced back to 1 bpp.
                                    If gdPicPdf.GetPageImageCount = 1 Then
                                        m_imageid = gdPicPdf.ExtractPageImage(1)
                                        Dim hn As Single = oGdPictureImaging.GetVerticalResolution(m_imageid)
                                        Dim R1 As Integer = oGdPictureImaging.GetBitDepth(m_imageid)
                                        ' The extracted image is only read for its resolution and
                                        ' depth, so it is released before m_imageid is
                                        ' overwritten.
                                        oGdPictureImaging.ReleaseGdPictureImage(m_imageid)
                                        m_imageid = gdPicPdf.RenderPageToGdPictureImageEx(hn, False)
                                        ' Depths not listed here, such as 32, leave the rendered
                                        ' image unconverted.
                                        Select Case R1
                                            Case 1
                                                oGdPictureImaging.ConvertTo1Bpp(m_imageid)
                                            Case 4
                                                oGdPictureImaging.ConvertTo4BppQ(m_imageid)
                                            Case 8
                                                oGdPictureImaging.ConvertTo8BppGrayScale(m_imageid)
                                            Case 24
                                                oGdPictureImaging.ConvertTo24BppRGB(m_imageid)
                                        End Select
                                    Else
                                        DPI = GetFileDPI(strfl_adrs, CShort(ra))
                                        m_imageid = gdPicPdf.RenderPageToGdPictureImage(CSng(DPI), ra)
                                    End If
                                Else
                                    DPI = GetFileDPI(strfl_adrs, CShort(ra))
                                    m_imageid = gdPicPdf.RenderPageToGdPictureImage(CSng(DPI), ra)
                                End If
                            End If
                        End If

                        ' A zero handle means rendering failed, so the page is skipped, but the
                        ' release still runs.
                        If Not m_imageid = 0 Then
                            FolderScan_checkSep(Batgroup, ipgs_in_file, barcodesep_value)
                        End If
                        oGdPictureImaging.ReleaseGdPictureImage(m_imageid)
                    Next
                    ' The document stays loaded until the loop ends because every SelectPage call
                    ' needs it.
                    gdPicPdf.CloseDocument()
                End If

            ElseIf strfl_adrs.ToLower.EndsWith(".tif") Or strfl_adrs.ToLower.EndsWith(".tiff") Then
                Dim ipagecnt As Integer
                Dim m_tiffid As Integer
                m_tiffid = oGdPictureImaging.CreateGdPictureImageFromFile(strfl_adrs)
                ipagecnt = oGdPictureImaging.TiffGetPageCount(m_tiffid)
                ' A file that loaded but reports zero TIFF pages is treated as a single image and
                ' cloned once.
                If ipagecnt = 0 And m_tiffid <> 0 Then
                    m_imageid = oGdPictureImaging.CreateClonedGdPictureImage(m_tiffid)
                    FolderScan_checkSep(Batgroup, ipgs_in_file, barcodesep_value)
                    oGdPictureImaging.ReleaseGdPictureImage(m_imageid)
                ElseIf m_tiffid <> 0 Then
                    Dim page As Integer = 0
                    For page = 1 To ipagecnt
                        ' Selecting a page changes which frame m_tiffid exposes, so the clone
                        ' taken next holds that page.
                        oGdPictureImaging.TiffSelectPage(m_tiffid, page)
                        If Not m_tiffid = 0 Then
                            ' Cloning gives FolderScan_checkSep its own image, so releasing
                            ' m_imageid leaves the source intact for the next frame.
                            m_imageid = oGdPictureImaging.CreateClonedGdPictureImage(m_tiffid)
                            FolderScan_checkSep(Batgroup, ipgs_in_file, barcodesep_value)
                        End If
                        oGdPictureImaging.ReleaseGdPictureImage(m_imageid)
                    Next
                End If
                ' The multipage source is released only after all its frames have been cloned.
                oGdPictureImaging.ReleaseGdPictureImage(m_tiffid)
            ElseIf strfl_adrs.ToLower.EndsWith(".jpg") Or strfl_adrs.ToLower.EndsWith(".png") Then
                m_imageid = oGdPictureImaging.CreateGdPictureImageFromFile(strfl_adrs)
                If Not m_imageid = 0 Then
                    FolderScan_checkSep(Batgroup, ipgs_in_file, barcodesep_value)
                End If
                oGdPictureImaging.ReleaseGdPictureImage(m_imageid)
            End If

        Catch ex As Exception
            ' An exception stops the remaining pages and is not rethrown, so the caller continues
            ' after a partly processed file.
            WriteLogError(ModMain.LogLocation.File, ex)
        Finally
            ' This runs after success and after a logged error alike.
            TotalPagecount()
        End Try
    End Function


End Class
