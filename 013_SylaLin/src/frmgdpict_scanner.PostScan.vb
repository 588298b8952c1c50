' Rewrites scanned page image files in place after a scan, with an optional colored border fill
' and an optional deskew, then saves each file back in the format its extension names. PostScan
' picks which CHILD rows of dsscan to handle and runs the same per-row steps on each. It collects
' the PAGEID of every image that loaded into a list, which goes to sylaLin.UpdateImage once at the
' end. The edge settings, compression choice and deskew flag are form state read on each call, so
' they must be set before PostScan runs. A wait dialog is shown for the whole run, and the Finally
' block closes it even after an early exit or a logged error.
Imports GdPicture10
Imports System.IO
Imports System.Xml.Serialization
Imports GalbeRio.ModMain
Imports GalbeRio.BusinessLayer
Imports GalbeRio.PDFProcessor

Partial Public Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Applies the post-scan options to scanned pages and passes the PAGEIDs it re-saved to sylaLin.
    ''' "BATCH" (case-sensitive) takes every CHILD row. Any other mode with arrsel Nothing takes
    ''' only rows that differ from the Scannerxml_0.xml snapshot. Otherwise it takes the DataRows in
    ''' arrsel. Errors are logged, not rethrown.
    ''' </summary>
    Function PostScan(ByVal mode As String, Optional ByVal arrsel As ArrayList = Nothing) As Object

        ' Clears any area rectangle drawn on the viewer before the page files under it are
        ' rewritten.
        GdViewer1.ClearRect()

        ' Holds the PAGEID values of images that loaded, whether or not a save branch matched
        ' their extension. It is passed on as-is, even when empty.
        Dim arrscan As New ArrayList
        Try
            DVImport.MainModule.WaitDialogFrm("Applying Post Scan Options", Nothing)
            If dsscan.Tables("CHILD").Rows.Count = 0 Then
                ' With no CHILD rows the function returns Nothing without calling
                ' sylaLin.UpdateImage; the Finally block still closes the wait dialog.
                Exit Function
            End If

            If blnedgefillup Then
                ' edgefillup_setting must hold at least eight comma-separated numbers: left,
                ' right, top and bottom widths in pixels, then alpha, red, green and blue. For
                ' example "10,10,20,20,255,255,255,255" gives 10-pixel side strips, 20-pixel top
                ' and bottom strips and opaque white. Fewer entries throw here, the Catch logs it
                ' and no page is touched.
                Dim configedge() As String = edgefillup_setting.Split(","c)
                Edge_fillupLeft = configedge(0)
                Edge_fillupRight = configedge(1)
                Edge_fillupTop = configedge(2)
                Edge_fillupBottom = configedge(3)
                ' Color.FromArgb takes its four arguments as alpha, red, green, blue, so entries 4
                ' to 7 fill those slots in that order.
                Edge_fillupColor = System.Drawing.Color.FromArgb(configedge(4), configedge(5), configedge(6), configedge(7))

            End If


            ' The comparison is an exact string match, so "batch" falls through to the
            ' snapshot-difference branch when arrsel is Nothing.
            If mode = "BATCH" Then
                For Each row As DataRow In dsscan.Tables("CHILD").Rows
                    Dim imageId As Integer
                    ' A return of 0 means the file could not be loaded; such a row is skipped
                    ' entirely and its PAGEID is not reported.
                    imageId = oGdPictureImaging.CreateGdPictureImageFromFile(row("FILENAME").ToString())
                    Dim nW As Integer
                    Dim nH As Integer
                    If imageId <> 0 Then


                        If blnedgefillup Then
                            ' Width and height are read only when edge fill is on, because only
                            ' the rectangle positions below use them.
                            nW = oGdPictureImaging.GetWidth(imageId)
                            nH = oGdPictureImaging.GetHeight(imageId)

                            'add the color to 4 side edges.
                            If oGdPictureImaging.IsBitonal(imageId) Then
                                ' Paints the four border strips in this order: top strip across
                                ' the full width, left strip down the full height, right strip
                                ' starting at nW minus the right width, bottom strip starting at
                                ' nH minus the bottom width. For a 2480 by 3508 page with right
                                ' width 10, the right strip covers x 2470 to 2479.
                                oGdPictureImaging.DrawFilledRectangle(imageId, 0, 0, nW, Edge_fillupTop, Edge_fillupColor, False)
                                oGdPictureImaging.DrawFilledRectangle(imageId, 0, 0, Edge_fillupLeft, nH, Edge_fillupColor, False)
                                oGdPictureImaging.DrawFilledRectangle(imageId, nW - Edge_fillupRight, 0, Edge_fillupRight, nH, Edge_fillupColor, False)
                                oGdPictureImaging.DrawFilledRectangle(imageId, 0, nH - Edge_fillupBottom, nW, Edge_fillupBottom, Edge_fillupColor, False)
                                'convert back to tiff 1 bit bitonal
                                oGdPictureImaging.ConvertTo1Bpp(imageId)

                            ElseIf oGdPictureImaging.GetImageColorSpace(imageId) = 3 Then
                                oGdPictureImaging.DrawFilledRectangle(imageId, 0, 0, nW, Edge_fillupTop, Edge_fillupColor, False)
                                oGdPictureImaging.DrawFilledRectangle(imageId, 0, 0, Edge_fillupLeft, nH, Edge_fillupColor, False)
                                oGdPictureImaging.DrawFilledRectangle(imageId, nW - Edge_fillupRight, 0, Edge_fillupRight, nH, Edge_fillupColor, False)
                                oGdPictureImaging.DrawFilledRectangle(imageId, 0, nH - Edge_fillupBottom, nW, Edge_fillupBottom, Edge_fillupColor, False)
                                ' Pages reporting color space 3 get the same four strips and are
                                ' then converted to 8-bit grayscale before saving.
                                oGdPictureImaging.ConvertTo8BppGrayScaleAdv(imageId)

                            Else 'color image
                                ' Any other page gets the strips but keeps its pixel format, so
                                ' the file is saved in its loaded depth.
                                oGdPictureImaging.DrawFilledRectangle(imageId, 0, 0, nW, Edge_fillupTop, Edge_fillupColor, False)
                                oGdPictureImaging.DrawFilledRectangle(imageId, 0, 0, Edge_fillupLeft, nH, Edge_fillupColor, False)
                                oGdPictureImaging.DrawFilledRectangle(imageId, nW - Edge_fillupRight, 0, Edge_fillupRight, nH, Edge_fillupColor, False)
                                oGdPictureImaging.DrawFilledRectangle(imageId, 0, nH - Edge_fillupBottom, nW, Edge_fillupBottom, Edge_fillupColor, False)

                            End If

                        End If



                        If blnpost_autodeskew Then
                            ' Deskew runs after the fill, so the painted strips are rotated along
                            ' with the page content.
                            oGdPictureImaging.AutoDeskew(imageId)
                        End If
                        ' Extension checks lower-case the name with the Cl_En culture. A name
                        ' ending in ".tiff" does not end with "tif" and matches none of the checks
                        ' below, so it is loaded and reported but not saved.
                        If row("FILENAME").ToString.ToLower(Cl_En).EndsWith("tif") Then
                            ' Values 0 and 1 both save with LZW compression and 2 saves with JPEG
                            ' compression inside the TIFF. Any other icompression value saves
                            ' nothing, yet the PAGEID is still added below.
                            If icompression = 0 Then
                                oGdPictureImaging.SaveAsTIFF(imageId, row("FILENAME").ToString, GdPicture10.TiffCompression.TiffCompressionLZW)
                            ElseIf icompression = 1 Then
                                oGdPictureImaging.SaveAsTIFF(imageId, row("FILENAME").ToString, GdPicture10.TiffCompression.TiffCompressionLZW)
                            ElseIf icompression = 2 Then
                                oGdPictureImaging.SaveAsTIFF(imageId, row("FILENAME").ToString, GdPicture10.TiffCompression.TiffCompressionJPEG)
                            End If
                        Else

                            ' Only jpg, bmp and png names are saved in this branch; another
                            ' extension leaves the file on disk unchanged while its PAGEID is
                            ' still reported.
                            If row("FILENAME").ToLower(Cl_En).EndsWith("jpg") Then
                                oGdPictureImaging.SaveAsJPEG(imageId, row("FILENAME").ToString)
                            ElseIf row("FILENAME").ToLower(Cl_En).EndsWith("bmp") Then
                                oGdPictureImaging.SaveAsBMP(imageId, row("FILENAME").ToString)
                            ElseIf row("FILENAME").ToLower(Cl_En).EndsWith("png") Then
                                oGdPictureImaging.SaveAsPNG(imageId, row("FILENAME").ToString)
                            End If
                        End If
                        arrscan.Add(row("PAGEID"))
                        ' Frees the GdPicture image handle once the file has been written, so each
                        ' loop pass holds at most one image.
                        oGdPictureImaging.ReleaseGdPictureImage(imageId)
                    End If

                Next

            ElseIf arrsel Is Nothing Then
                Dim dsexcept As DataSet
                Dim filepost As String
                ' strScanFolderName is joined by plain concatenation, so it must already end with
                ' a path separator for the snapshot file to be found.
                filepost = strScanFolderName + "Scannerxml_0.xml"

                Dim serial As XmlSerializer
                Dim deserial As StreamReader
                serial = New XmlSerializer(dsscan.GetType)
                deserial = New StreamReader(filepost)
                ' Loads the saved snapshot into a DataSet of the same type as dsscan, so its CHILD
                ' table has the same columns for the comparison below. A missing or unreadable
                ' file throws, the error is logged and no page is processed.
                dsexcept = serial.Deserialize(deserial)
                deserial.Close()
                ' Lets the form handle pending window messages after the file read and before the
                ' image loop starts.
                Application.DoEvents()
                serial = Nothing
                GC.Collect()

                ' DataRowComparer.Default compares rows by the values of their fields in column
                ' order. The result holds current CHILD rows that are new or have any changed
                ' field, and rows that exist only in the snapshot are ignored. Except also yields
                ' each distinct row once, so identical duplicates are handled a single time.
                Dim results = dsscan.Tables("CHILD").AsEnumerable().Except(dsexcept.Tables("CHILD").AsEnumerable(), DataRowComparer.Default)
                For Each row As DataRow In results
                    Dim imageId As Integer
                    imageId = oGdPictureImaging.CreateGdPictureImageFromFile(row("FILENAME").ToString())
                    Dim nW As Integer
                    Dim nH As Integer
                    If imageId <> 0 Then


                        ' Same border, deskew and save steps as the BATCH branch, applied only to
                        ' the changed rows.
                        If blnedgefillup Then
                            nW = oGdPictureImaging.GetWidth(imageId)
                            nH = oGdPictureImaging.GetHeight(imageId)

                            'add the color to 4 side edges.
                            If oGdPictureImaging.IsBitonal(imageId) Then
                                oGdPictureImaging.DrawFilledRectangle(imageId, 0, 0, nW, Edge_fillupTop, Edge_fillupColor, False)
                                oGdPictureImaging.DrawFilledRectangle(imageId, 0, 0, Edge_fillupLeft, nH, Edge_fillupColor, False)
                                oGdPictureImaging.DrawFilledRectangle(imageId, nW - Edge_fillupRight, 0, Edge_fillupRight, nH, Edge_fillupColor, False)
                                oGdPictureImaging.DrawFilledRectangle(imageId, 0, nH - Edge_fillupBottom, nW, Edge_fillupBottom, Edge_fillupColor, False)
                                'convert back to tiff 1 bit bitonal
                                oGdPictureImaging.ConvertTo1Bpp(imageId)

                            ElseIf oGdPictureImaging.GetImageColorSpace(imageId) = 3 Then
                                oGdPictureImaging.DrawFilledRectangle(imageId, 0, 0, nW, Edge_fillupTop, Edge_fillupColor, False)
                                oGdPictureImaging.DrawFilledRectangle(imageId, 0, 0, Edge_fillupLeft, nH, Edge_fillupColor, False)
                                oGdPictureImaging.DrawFilledRectangle(imageId, nW - Edge_fillupRight, 0, Edge_fillupRight, nH, Edge_fillupColor, False)
                                oGdPictureImaging.DrawFilledRectangle(imageId, 0, nH - Edge_fillupBottom, nW, Edge_fillupBottom, Edge_fillupColor, False)
                                oGdPictureImaging.ConvertTo8BppGrayScaleAdv(imageId)

                            Else 'color image
                                oGdPictureImaging.DrawFilledRectangle(imageId, 0, 0, nW, Edge_fillupTop, Edge_fillupColor, False)
                                oGdPictureImaging.DrawFilledRectangle(imageId, 0, 0, Edge_fillupLeft, nH, Edge_fillupColor, False)
                                oGdPictureImaging.DrawFilledRectangle(imageId, nW - Edge_fillupRight, 0, Edge_fillupRight, nH, Edge_fillupColor, False)
                                oGdPictureImaging.DrawFilledRectangle(imageId, 0, nH - Edge_fillupBottom, nW, Edge_fillupBottom, Edge_fillupColor, False)

                            End If

                        End If



                        If blnpost_autodeskew Then
                            oGdPictureImaging.AutoDeskew(imageId)
                        End If
                        If row("FILENAME").ToString.ToLower(Cl_En).EndsWith("tif") Then
                            If icompression = 0 Then
                                oGdPictureImaging.SaveAsTIFF(imageId, row("FILENAME").ToString, GdPicture10.TiffCompression.TiffCompressionLZW)
                            ElseIf icompression = 1 Then
                                oGdPictureImaging.SaveAsTIFF(imageId, row("FILENAME").ToString, GdPicture10.TiffCompression.TiffCompressionLZW)
                            ElseIf icompression = 2 Then
                                oGdPictureImaging.SaveAsTIFF(imageId, row("FILENAME").ToString, GdPicture10.TiffCompression.TiffCompressionJPEG)
                            End If
                        Else

                            If row("FILENAME").ToLower(Cl_En).EndsWith("jpg") Then
                                oGdPictureImaging.SaveAsJPEG(imageId, row("FILENAME").ToString)
                            ElseIf row("FILENAME").ToLower(Cl_En).EndsWith("bmp") Then
                                oGdPictureImaging.SaveAsBMP(imageId, row("FILENAME").ToString)
                            ElseIf row("FILENAME").ToLower(Cl_En).EndsWith("png") Then
                                oGdPictureImaging.SaveAsPNG(imageId, row("FILENAME").ToString)
                            End If
                        End If
                        arrscan.Add(row("PAGEID"))
                        oGdPictureImaging.ReleaseGdPictureImage(imageId)
                    End If

                Next
                ' The snapshot DataSet is used only for the comparison and is disposed once the
                ' loop ends.
                dsexcept.Dispose()
            ElseIf arrsel IsNot Nothing Then

                For i As Integer = 0 To arrsel.Count - 1
                    ' Each arrsel entry must be a DataRow with FILENAME and PAGEID columns; any
                    ' other object type fails the conversion, the Catch logs it and the remaining
                    ' entries are not processed.
                    Dim dRow1 As DataRow = arrsel(i)
                    ' Nothing entries are skipped silently, so a sparse selection list is
                    ' accepted.
                    If dRow1 IsNot Nothing Then


                        Dim imageId As Integer
                        imageId = oGdPictureImaging.CreateGdPictureImageFromFile(dRow1("FILENAME").ToString())
                        Dim nW As Integer
                        Dim nH As Integer
                        If imageId <> 0 Then


                            ' Same border, deskew and save steps as the other branches, applied to
                            ' the selected rows in list order.
                            If blnedgefillup Then
                                nW = oGdPictureImaging.GetWidth(imageId)
                                nH = oGdPictureImaging.GetHeight(imageId)

                                'add the color to 4 side edges.
                                If oGdPictureImaging.IsBitonal(imageId) Then
                                    oGdPictureImaging.DrawFilledRectangle(imageId, 0, 0, nW, Edge_fillupTop, Edge_fillupColor, False)
                                    oGdPictureImaging.DrawFilledRectangle(imageId, 0, 0, Edge_fillupLeft, nH, Edge_fillupColor, False)
                                    oGdPictureImaging.DrawFilledRectangle(imageId, nW - Edge_fillupRight, 0, Edge_fillupRight, nH, Edge_fillupColor, False)
                                    oGdPictureImaging.DrawFilledRectangle(imageId, 0, nH - Edge_fillupBottom, nW, Edge_fillupBottom, Edge_fillupColor, False)
                                    'convert back to tiff 1 bit bitonal
                                    oGdPictureImaging.ConvertTo1Bpp(imageId)

                                ElseIf oGdPictureImaging.GetImageColorSpace(imageId) = 3 Then
                                    oGdPictureImaging.DrawFilledRectangle(imageId, 0, 0, nW, Edge_fillupTop, Edge_fillupColor, False)
                                    oGdPictureImaging.DrawFilledRectangle(imageId, 0, 0, Edge_fillupLeft, nH, Edge_fillupColor, False)
                                    oGdPictureImaging.DrawFilledRectangle(imageId, nW - Edge_fillupRight, 0, Edge_fillupRight, nH, Edge_fillupColor, False)
                                    oGdPictureImaging.DrawFilledRectangle(imageId, 0, nH - Edge_fillupBottom, nW, Edge_fillupBottom, Edge_fillupColor, False)
                                    oGdPictureImaging.ConvertTo8BppGrayScaleAdv(imageId)

                                Else 'color image
                                    oGdPictureImaging.DrawFilledRectangle(imageId, 0, 0, nW, Edge_fillupTop, Edge_fillupColor, False)
                                    oGdPictureImaging.DrawFilledRectangle(imageId, 0, 0, Edge_fillupLeft, nH, Edge_fillupColor, False)
                                    oGdPictureImaging.DrawFilledRectangle(imageId, nW - Edge_fillupRight, 0, Edge_fillupRight, nH, Edge_fillupColor, False)
                                    oGdPictureImaging.DrawFilledRectangle(imageId, 0, nH - Edge_fillupBottom, nW, Edge_fillupBottom, Edge_fillupColor, False)

                                End If

                            End If



                            If blnpost_autodeskew Then
                                oGdPictureImaging.AutoDeskew(imageId)
                            End If
                            If dRow1("FILENAME").ToString.ToLower(Cl_En).EndsWith("tif") Then
                                If icompression = 0 Then
                                    oGdPictureImaging.SaveAsTIFF(imageId, dRow1("FILENAME").ToString, GdPicture10.TiffCompression.TiffCompressionLZW)
                                ElseIf icompression = 1 Then
                                    oGdPictureImaging.SaveAsTIFF(imageId, dRow1("FILENAME").ToString, GdPicture10.TiffCompression.TiffCompressionLZW)
                                ElseIf icompression = 2 Then
                                    oGdPictureImaging.SaveAsTIFF(imageId, dRow1("FILENAME").ToString, GdPicture10.TiffCompression.TiffCompressionJPEG)
                                End If
                            Else

                                If dRow1("FILENAME").ToLower(Cl_En).EndsWith("jpg") Then
                                    oGdPictureImaging.SaveAsJPEG(imageId, dRow1("FILENAME").ToString)
                                ElseIf dRow1("FILENAME").ToLower(Cl_En).EndsWith("bmp") Then
                                    oGdPictureImaging.SaveAsBMP(imageId, dRow1("FILENAME").ToString)
                                ElseIf dRow1("FILENAME").ToLower(Cl_En).EndsWith("png") Then
                                    oGdPictureImaging.SaveAsPNG(imageId, dRow1("FILENAME").ToString)
                                End If
                            End If
                            ' PAGEIDs are added in arrsel order, so the list handed on follows the
                            ' caller's selection order.
                            arrscan.Add(dRow1("PAGEID"))
                            oGdPictureImaging.ReleaseGdPictureImage(imageId)
                        End If
                    End If
                Next

            End If

            ' Reached only when every row was processed without an exception. An error anywhere in
            ' the loops skips this call, even for pages already rewritten on disk.
            sylaLin.UpdateImage(arrscan)


        Catch ex As Exception
            ' The exception is written to the log file and not rethrown, so callers cannot tell a
            ' failed run from a successful one by the return value, which is Nothing in every
            ' case.
            WriteLogError(LogLocation.File, ex)
        Finally
            ' Runs on every exit path, including the early Exit Function, so the wait dialog
            ' opened at the start of the Try is always closed.
            DVImport.MainModule.WaitDialogFormClose(False)
        End Try

    End Function


End Class
