' Post-processes one scanned page that has already been written to disk, working on a GdPicture
' image handle loaded from that file. Depending on form-level switches, it straightens the page
' and paints the margins. It then overwrites the same file in a format chosen by its extension.
' Finally it asks the UI thread to refresh the page thumbnail. The handle is released in every
' path where loading succeeded, including after a logged error.
Imports GalbeRio.ModMain

Partial Public Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm

    Public Function PostScanThread(ByVal psd As PostScanData)
        Dim imgId As Integer = 0
        Try
            Dim sFileName As String = psd.strfilename
            ' A returned id of 0 means the file could not be loaded, and every later step is gated
            ' on a non-zero id.
            imgId = oGdPictureImaging.CreateGdPictureImageFromFile(sFileName) 'now open image after save


            Dim iCurrentPageIndex As Integer = psd.ipgid

            ' Leaving here still runs Finally, which skips the release because nothing was loaded.
            If imgId = 0 Then Exit Function

            If blnpost_autodeskew Then
                ' The skew is searched within 15 degrees, and only a measured angle above 5
                ' degrees in either direction is corrected.
                Dim angle As Single = oGdPictureImaging.GetSkewAngle(imgId, 15.0F)
                ' For example, a measured angle of -6.2 gives 6.2 and is corrected, while 4.9 is
                ' left alone; AutoDeskew takes no angle, so the measurement only decides whether
                ' it runs.
                If Math.Abs(angle) > 5 Then
                    oGdPictureImaging.AutoDeskew(imgId)
                End If
            End If

            If blnedgefillup Then
                GdViewer1.ClearRect()
                ' These locals hold the image size in pixels, which the fill rectangles below
                ' use as the page bounds.
                Dim iImgWidth As Integer = oGdPictureImaging.GetWidth(imgId)
                Dim iImgHeight As Integer = oGdPictureImaging.GetHeight(imgId)
                If oGdPictureImaging.IsBitonal(imgId) Then 'bitonal is the fastest one, so identify and process is first
                    ' The four strips are top and bottom across the full width and left and right
                    ' across the full height; with a width of 2480 and a right margin of 50, the
                    ' right strip starts at x = 2430.
                    oGdPictureImaging.DrawFilledRectangle(imgId, 0, 0, iImgWidth, Edge_fillupTop, Edge_fillupColor)
                    oGdPictureImaging.DrawFilledRectangle(imgId, 0, 0, Edge_fillupLeft, iImgHeight, Edge_fillupColor)
                    oGdPictureImaging.DrawFilledRectangle(imgId, iImgWidth - Edge_fillupRight, 0, Edge_fillupRight, iImgHeight, Edge_fillupColor)
                    oGdPictureImaging.DrawFilledRectangle(imgId, 0, iImgHeight - Edge_fillupBottom, iImgWidth, Edge_fillupBottom, Edge_fillupColor)

                    'Make Bitonal
                    oGdPictureImaging.ConvertTo1Bpp(imgId)

                ElseIf oGdPictureImaging.GetImageColorSpace(imgId) = GdPicture10.ImageColorSpace.IndexedColor Then
                    oGdPictureImaging.DrawFilledRectangle(imgId, 0, 0, iImgWidth, Edge_fillupTop, Edge_fillupColor)
                    oGdPictureImaging.DrawFilledRectangle(imgId, 0, 0, Edge_fillupLeft, iImgHeight, Edge_fillupColor)
                    oGdPictureImaging.DrawFilledRectangle(imgId, iImgWidth - Edge_fillupRight, 0, Edge_fillupRight, iImgHeight, Edge_fillupColor)
                    oGdPictureImaging.DrawFilledRectangle(imgId, 0, iImgHeight - Edge_fillupBottom, iImgWidth, Edge_fillupBottom, Edge_fillupColor)

                    'Make Grayscale
                    oGdPictureImaging.ConvertTo8BppGrayScaleAdv(imgId)
                Else

                    ' Other colour spaces keep their pixel format and only receive the painted
                    ' strips.
                    oGdPictureImaging.DrawFilledRectangle(imgId, 0, 0, iImgWidth, Edge_fillupTop, Edge_fillupColor)
                    oGdPictureImaging.DrawFilledRectangle(imgId, 0, 0, Edge_fillupLeft, iImgHeight, Edge_fillupColor)
                    oGdPictureImaging.DrawFilledRectangle(imgId, iImgWidth - Edge_fillupRight, 0, Edge_fillupRight, iImgHeight, Edge_fillupColor)
                    oGdPictureImaging.DrawFilledRectangle(imgId, 0, iImgHeight - Edge_fillupBottom, iImgWidth, Edge_fillupBottom, Edge_fillupColor)
                End If
            End If
            ' The file is rewritten only when one of the steps above may have changed the image.
            If blnedgefillup OrElse blnpost_autodeskew Then
                ' A name ending in "tiff" matches none of these branches and is not rewritten.
                If sFileName.ToString.ToLower(Cl_En).EndsWith("tif") Then
                    ' Settings 0 and 1 both use LZW, and 2 uses JPEG; any other value leaves the
                    ' file unsaved.
                    If icompression = 0 Then
                        oGdPictureImaging.SaveAsTIFF(imgId, sFileName, GdPicture10.TiffCompression.TiffCompressionLZW)
                    ElseIf icompression = 1 Then
                        oGdPictureImaging.SaveAsTIFF(imgId, sFileName, GdPicture10.TiffCompression.TiffCompressionLZW)
                    ElseIf icompression = 2 Then
                        oGdPictureImaging.SaveAsTIFF(imgId, sFileName, GdPicture10.TiffCompression.TiffCompressionJPEG)
                    End If
                ElseIf sFileName.ToLower(Cl_En).EndsWith("jpg") Then
                    oGdPictureImaging.SaveAsJPEG(imgId, sFileName)
                ElseIf sFileName.ToLower(Cl_En).EndsWith("bmp") Then
                    oGdPictureImaging.SaveAsBMP(imgId, sFileName)
                ElseIf sFileName.ToLower(Cl_En).EndsWith("png") Then
                    oGdPictureImaging.SaveAsPNG(imgId, sFileName)
                End If
            End If
            showThumbnail = New DisplayThumb(AddressOf changeThumbnail)
            ' Invoke runs changeThumbnail on the form's thread and waits for it to finish before
            ' the handle is released below.
            Invoke(showThumbnail, New Object() {psd})
        Catch ex As Exception
            ' Errors are logged and not rethrown.
            WriteLogError(LogLocation.Application, ex)
        Finally
            If imgId <> 0 Then oGdPictureImaging.ReleaseGdPictureImage(imgId)
        End Try
    End Function

End Class
