' Rescans pages from a TWAIN scanner through GdPicture so that they replace pages selected in the
' sylaLin viewer. One handler writes the first acquired image over the first selected page and
' inserts each later image as a new page after the last selection. The other writes acquired
' images over the selected pages in order and throws away any images beyond the selection. Both
' open and configure the source from the form's check boxes and settings, then keep looping while
' the source still holds transfers or the follow-up dialog asks for more. Each kept page updates
' the CHILD table of dsscan, is logged to dtChanges and is followed by SerialiseDataset. Finally
' blocks close the source and refill the gallery, even when an exception has been logged.
Imports System.Runtime.InteropServices
Imports System.Windows
Imports DevExpress.Utils
Imports GalbeRio.ModMain
Imports GalbeRio.ModMain2
Imports DVSBIPC
Imports GdPicture10
Imports DVImageViewer
Imports System.Drawing.Imaging
Imports GalbeRio
Imports System.Xml
Imports DevExpress.XtraEditors

Partial Public Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Global"
#End Region

    ''' <summary>
    ''' Replaces the first selected page with the first scanned image and inserts every further
    ''' image as a new page placed after the last selected page. ipos counts the images written, so
    ''' only the first one goes through the replace branch.
    ''' </summary>
    Private Sub tbtnReplaceSelRescan_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnReplaceSelRescan.ItemClick
        Dim arrays As New ArrayList
        Dim drow As DataRow
        Dim PageId As Integer
        Dim ipos As Integer = 0
        Dim d_orderid As Double
        Dim qDocID As Integer
        Dim qOrderid As Double

        Try
            ' Nothing is selected when the viewer returns Nothing or an empty list, and in either
            ' case the scanner is never opened.
            If sylaLin.GetSelectedPageInfo Is Nothing Then
                Exit Sub ' there is no image at the current view
            End If
            If sylaLin.GetSelectedPageInfo.Count > 0 Then

                arrays = sylaLin.GetSelectedPageInfo

                ' Multi-transfer is switched on before the source opens, so one acquisition
                ' session can return several pages from a feeder.
                oGdPictureImaging.TwainSetMultiTransfer(True)

                If oGdPictureImaging.TwainOpenSource(Me.Handle, strDefaultScanner) = True Then
                    ' ireverse starts at 1 and is passed to the follow-up dialog. The dialog's
                    ' choices then change it further down.
                    ireverse = 1
                    blnresponse = True
                    ' Brightness, paper size, resolution and mode are pushed to the source only
                    ' when its own UI is hidden. When the UI is shown, auto-size is enabled and
                    ' the user picks the settings in the driver dialog.
                    If Not chkScanUI.Checked Then
                        setBrit_cont_thresh()
                        setpapersize()
                        setresolution()
                        setscanmode()
                    Else
                        oGdPictureImaging.TwainSetAutoSize(True)
                    End If
                    If chkScanUI.Checked Then
                        oGdPictureImaging.TwainSetHideUI(False)
                    Else
                        oGdPictureImaging.TwainSetHideUI(True)
                    End If
                    If chkDplx.Checked Then
                        oGdPictureImaging.TwainEnableDuplex(True)
                    Else
                        oGdPictureImaging.TwainEnableDuplex(False)
                    End If
                    ' The feeder flag sets feeder selection, auto-feed and auto-scan together, so
                    ' with a feeder the source keeps pulling sheets without a prompt per page.
                    If blnfeeder = True Then
                        oGdPictureImaging.TwainSelectFeeder(True)
                        oGdPictureImaging.TwainSetAutoFeed(True)
                        oGdPictureImaging.TwainSetAutoScan(True)

                    Else
                        oGdPictureImaging.TwainSelectFeeder(False)
                        oGdPictureImaging.TwainSetAutoFeed(False)
                        oGdPictureImaging.TwainSetAutoScan(False)

                    End If
                    If chkAutoDeskew.Checked Then
                        oGdPictureImaging.TwainSetAutomaticDeskew(True)
                    Else
                        oGdPictureImaging.TwainSetAutomaticDeskew(False)
                    End If
                    If chkHdIndi.Checked Then
                        oGdPictureImaging.TwainSetIndicators(False)
                    Else
                        oGdPictureImaging.TwainSetIndicators(True)
                    End If
                    ' pkChangeid is raised once per click, before the loop. Every dtChanges row
                    ' written during this rescan therefore shares the same PKID.
                    pkChangeid = pkChangeid + 1
                    Do
                        ' A zero image id means nothing was acquired. No file or row is written in
                        ' that case, but the TWAIN state check below still decides whether the
                        ' loop goes on.
                        m_imageid = oGdPictureImaging.TwainAcquireToGdPictureImage(Me.Handle)
                        If m_imageid <> 0 Then
                            TotalPagecount()
                            ScanPref(m_imageid)
                            ' Only the first acquired image (ipos = 0) replaces an existing page.
                            ' Every later image falls to the insert branch.
                            If ipos < 1 Then
                                Dim pagedetails As DVViewer.pagedetails = arrays(ipos)
                                qDocID = pagedetails.DocId

                                strfilename = pagedetails.FileName
                                PageId = pagedetails.PageId
                                ' Takes the bare file name after the last backslash to test its
                                ' first character.
                                Dim strsubstring As String = strfilename.Substring(strfilename.LastIndexOf("\") + 1)
                                ' A current file whose name starts with an underscore gets a fresh
                                ' folder named after the page id under strScanFolderName.
                                ' Numbering there starts at Etmpscan0.
                                If strsubstring.StartsWith("_") Then

                                    strfilename = "Etmpscan0"

                                    System.IO.Directory.CreateDirectory(strScanFolderName & PageId)
                                    strfilename = strScanFolderName & PageId & "\" & strfilename

                                Else
                                    ' Position of the first dot in the bare file name. It ends the
                                    ' numeric part that follows the 8-character prefix.
                                    Dim indexval As Integer = IO.Path.GetFileName(strfilename).IndexOf(".") 'don't add 1 - used for insertion start position
                                    ' Assumes the name is the prefix, a number, then the
                                    ' extension. For example, Etmpscan3.tif has its dot at 9, so
                                    ' Substring(8, 1) gives 3. A name without a number there makes
                                    ' CInt or Substring throw, and the Catch block logs it.
                                    Dim ivalue As Integer = CInt(IO.Path.GetFileName(strfilename).Substring(8, indexval - 8))
                                    ivalue = ivalue + 1
                                    ' The new name keeps the old directory and uses the next
                                    ' number, so Etmpscan3 becomes Etmpscan4. The old file is
                                    ' never overwritten.
                                    strfilename = IO.Path.Combine(IO.Path.GetDirectoryName(strfilename), String.Format("Etmpscan{0}", ivalue))

                                End If
                                ' getExtension picks the output format. PDF output is still stored
                                ' here as a LZW TIFF. icompression becomes 1 only for TIFF in a
                                ' black-and-white scan mode, and 0 for the other TIFF and PDF
                                ' cases.
                                If getExtension() = ".TIF" Then
                                    strfilename = strfilename & ".tif"
                                    oGdPictureImaging.SaveAsTIFF(m_imageid, strfilename, TiffCompression.TiffCompressionLZW)
                                    If strscanmode.Contains("Black and White") Then
                                        icompression = 1

                                    Else
                                        icompression = 0
                                    End If
                                ElseIf getExtension() = ".PDF" Then
                                    strfilename = strfilename & ".tif"
                                    oGdPictureImaging.SaveAsTIFF(m_imageid, strfilename, TiffCompression.TiffCompressionLZW)


                                    icompression = 0
                                ElseIf getExtension() = ".JPG" Then
                                    strfilename = strfilename & ".jpg"
                                    oGdPictureImaging.SaveAsJPEG(m_imageid, strfilename)
                                ElseIf getExtension() = ".BMP" Then
                                    strfilename = strfilename & ".bmp"
                                    oGdPictureImaging.SaveAsBMP(m_imageid, strfilename)
                                ElseIf getExtension() = ".PNG" Then
                                    strfilename = strfilename & ".png"
                                    oGdPictureImaging.SaveAsPNG(m_imageid, strfilename)
                                End If

                                Dim dr As DataRow
                                ' Rows.Find looks the page up by the CHILD table's primary key. If
                                ' no row matches it returns Nothing, the next line throws, and the
                                ' exception is logged by the Catch block.
                                dr = dsscan.Tables("CHILD").Rows.Find(PageId)
                                dr("FILENAME") = strfilename
                                ' AcceptChanges commits the new file name at once, so the row is
                                ' not left in a modified state.
                                dsscan.Tables("CHILD").AcceptChanges()
                                ' The GdPicture image is released only after it is saved, which
                                ' frees its memory before the next acquisition.
                                oGdPictureImaging.ReleaseGdPictureImage(m_imageid)

                                Dim pagearr As New ArrayList
                                pagearr.Add(pagedetails.PageId)
                                ' UpdateImage is given just this page's id, so the viewer reloads
                                ' only the replaced page.
                                sylaLin.UpdateImage(pagearr)
                                ipos = ipos + 1
                            Else
                                ' Later images are anchored on the last selected page. They take
                                ' its document id and its ORDERID as the lower bound for the new
                                ' position.
                                Dim pagedetails As DVViewer.pagedetails = arrays(arrays.Count - 1)
                                Dim emm As EnumerableRowCollection = dsscan.Tables("CHILD").AsEnumerable
                                qDocID = pagedetails.DocId
                                qOrderid = pagedetails.OrderId
                                ' The new page id is one above the highest id the viewer knows,
                                ' and the page's scan folder is named after it.
                                PageId = sylaLin.GetMaxPageId() + 1


                                ' Default upper bound when no page follows the anchor. With anchor
                                ' order 3 it is 4, which gives 3.5 below.
                                d_orderid = qOrderid + 1
                                ' Picks the smallest ORDERID greater than the anchor's by sorting
                                ' the larger ones and stopping at the first.
                                For Each dr As DataRow In From N In emm Where N!ORDERID > qOrderid Order By N!ORDERID Select N
                                    d_orderid = dr!ORDERID
                                    Exit For
                                Next

                                ' An inserted page always starts a new folder named after its page
                                ' id, with the file Etmpscan0.
                                strfilename = "Etmpscan0"

                                System.IO.Directory.CreateDirectory(strScanFolderName & PageId)
                                strfilename = strScanFolderName & PageId & "\" & strfilename
                                ' Same format choice and icompression rule as in the replace
                                ' branch.
                                If getExtension() = ".TIF" Then
                                    strfilename = strfilename & ".tif"
                                    oGdPictureImaging.SaveAsTIFF(m_imageid, strfilename, TiffCompression.TiffCompressionLZW)
                                    If strscanmode.Contains("Black and White") Then
                                        icompression = 1
                                    Else
                                        icompression = 0
                                    End If
                                ElseIf getExtension() = ".PDF" Then
                                    strfilename = strfilename & ".tif"
                                    oGdPictureImaging.SaveAsTIFF(m_imageid, strfilename, TiffCompression.TiffCompressionLZW)
                                    icompression = 0
                                ElseIf getExtension() = ".JPG" Then
                                    strfilename = strfilename & ".jpg"
                                    oGdPictureImaging.SaveAsJPEG(m_imageid, strfilename)
                                ElseIf getExtension() = ".BMP" Then
                                    strfilename = strfilename & ".bmp"
                                    oGdPictureImaging.SaveAsBMP(m_imageid, strfilename)
                                ElseIf getExtension() = ".PNG" Then
                                    strfilename = strfilename & ".png"
                                    oGdPictureImaging.SaveAsPNG(m_imageid, strfilename)
                                End If

                                Dim tblnewrow As DataRow
                                tblnewrow = dsscan.Tables("CHILD").NewRow()
                                tblnewrow("PAGEID") = PageId
                                tblnewrow("DOCID") = qDocID
                                ' The new page sits halfway between the anchor and the next page.
                                ' For example, anchor 3 and next page 4 give ORDERID 3.5, so
                                ' existing pages never need renumbering.
                                tblnewrow("ORDERID") = (d_orderid + qOrderid) / 2
                                tblnewrow("FILENAME") = strfilename
                                oGdPictureImaging.ReleaseGdPictureImage(m_imageid)
                                ' The added row is not followed by AcceptChanges here, unlike the
                                ' replaced row in the other branch.
                                dsscan.Tables("CHILD").Rows.Add(tblnewrow)

                                Dim pagearr As New ArrayList
                                pagearr.Add(pagedetails.PageId)
                                ' Refreshes the viewer using the anchor page's id. The full
                                ' gallery is refilled in the Finally block.
                                sylaLin.UpdateImage(pagearr)
                                qOrderid = (d_orderid + qOrderid) / 2
                                ipos = ipos + 1
                            End If

                            ' Each page written, whether replaced or inserted, adds one row to
                            ' dtChanges under this click's PKID with the RescanReplaceFirstPage
                            ' action. The row records the new file name and page id.
                            drow = dtChanges.NewRow()
                            drow("PKID") = pkChangeid
                            drow("ACTIONID") = ActionId.RescanReplaceFirstPage
                            drow("VIEWMODE") = 0
                            ' The dataset name is built from dscounter, which ties the row to the
                            ' serialised scanner XML.
                            drow("DSNAME") = "Scannerxml_" & dscounter & ".xml"
                            drow("UNDOFLAG") = 0
                            drow("CURRENT_PAGENAME") = strfilename
                            drow("PAGEID") = PageId
                            drow("ACTION NAME") = My.Resources.Scanner_dtchanges_act_rescanreplacefst
                            dtChanges.Rows.Add(drow)
                            ' Recounts the pages in CHILD, because the insert branch adds rows.
                            ipagecnt = (From S In dsscan.Tables("CHILD") Select S("PAGEID")).Count
                            ' The dataset is serialised after every page, so the pages already
                            ' written stay stored if a later step fails.
                            SerialiseDataset()
                        End If

                        ' A TWAIN state above 5 means the source still has a transfer pending, for
                        ' example more sheets in the feeder. The loop then acquires again without
                        ' asking the user.
                        If oGdPictureImaging.TwainGetState > 5 Then
                            blnresponse = True
                        Else
                            ' When the source has no pending transfer, a dialog asks whether to
                            ' scan more, scan the reverse side or finish. It is given the current
                            ' ireverse value.
                            Dim scan_Resolution As New frmdialogscan(ireverse, blndonescanning)
                            Dim result = scan_Resolution.ShowDialog()
                            Dim ioption As Integer
                            ' The tests run in order, so a later flag overrides an earlier one and
                            ' done wins over both other choices. Closing the dialog other than
                            ' with OK counts as done.
                            If result = Windows.Forms.DialogResult.OK Then
                                If scan_Resolution.blnscanmore = True Then ' scan more
                                    ioption = 1
                                End If
                                If scan_Resolution.blnreverseside = True Then ' scan reverse side
                                    ioption = 2
                                End If
                                If scan_Resolution.blndonescanning = True Then
                                    ioption = 3
                                End If

                            Else
                                ioption = 3
                            End If
                            scan_Resolution.Dispose()


                            ' Reverse side sets ireverse to 1. Scan more moves it from 1 or less
                            ' to 2, and from 2 to 0. Starting at 1, three scan-more choices give
                            ' 2, then 0, then 2.
                            If ioption <> 3 Then
                                blnresponse = True
                                If ioption = 2 Then
                                    ireverse = 1
                                Else

                                    If ireverse <= 1 Then
                                        ireverse = 2
                                    Else
                                        ireverse = 0
                                    End If

                                End If
                                ' Before the next acquisition the source is opened again and the
                                ' UI, size, feeder, deskew and indicator settings are applied once
                                ' more.
                                oGdPictureImaging.TwainSetMultiTransfer(True)
                                If oGdPictureImaging.TwainOpenSource(Me.Handle, strDefaultScanner) = True Then
                                    If Not chkScanUI.Checked Then
                                        setBrit_cont_thresh()
                                        setpapersize()
                                        setresolution()
                                        setscanmode()
                                    Else
                                        oGdPictureImaging.TwainSetAutoSize(True)
                                    End If
                                    If chkScanUI.Checked Then
                                        oGdPictureImaging.TwainSetHideUI(False)
                                    Else
                                        oGdPictureImaging.TwainSetHideUI(True)
                                    End If
                                    oGdPictureImaging.TwainSetMultiTransfer(True)
                                    If blnfeeder = True Then
                                        oGdPictureImaging.TwainSelectFeeder(True)
                                        oGdPictureImaging.TwainSetAutoFeed(True)
                                        oGdPictureImaging.TwainSetAutoScan(True)
                                    Else
                                        oGdPictureImaging.TwainSelectFeeder(False)
                                        oGdPictureImaging.TwainSetAutoFeed(False)
                                        oGdPictureImaging.TwainSetAutoScan(False)
                                    End If
                                    If chkAutoDeskew.Checked Then
                                        oGdPictureImaging.TwainSetAutomaticDeskew(True)
                                    Else
                                        oGdPictureImaging.TwainSetAutomaticDeskew(False)
                                    End If
                                    If chkHdIndi.Checked Then
                                        oGdPictureImaging.TwainSetIndicators(False)
                                    Else
                                        oGdPictureImaging.TwainSetIndicators(True)
                                    End If
                                Else
                                    ' If the source cannot be reopened, message A35 is shown and
                                    ' the loop ends.
                                    XtraMessageBox.Show(MainModule.Message("A35"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    blnresponse = False

                                End If
                            Else
                                ' Done or cancel ends the loop.
                                blnresponse = False
                            End If

                        End If
                    Loop While blnresponse
                    ' Resets ireverse so that the next session starts from the initial value.
                    ireverse = 0
                    ' When edge fill or post-scan deskew is enabled, PostScan runs in RESCAN mode
                    ' over the selected page list.
                    If blnedgefillup = True Or blnpost_autodeskew = True Then PostScan("RESCAN", arrays)
                End If
            End If
        Catch ex As Exception
            ' Errors are logged, not rethrown. Pages already written stay in the dataset.
            WriteLogError(LogLocation.dvClient, ex)
        Finally
            ' The source is closed on every exit path, including the early Exit Sub.
            oGdPictureImaging.TwainCloseSource()
            ' Refills the gallery at the current position for the focused document so that
            ' replaced and inserted pages show up.
            sylaLin.FillGallery(DVViewer.SelectDocPosition.Current_position, sylaLin.GetFocusedDocInfo.DocId, -1)
            TotalPagecount()
        End Try
    End Sub

    ''' <summary>
    ''' Replaces each selected page in selection order with one scanned image each. Images acquired
    ''' after every selected page has been replaced are released without being saved.
    ''' </summary>
    Private Sub tbtnReplaceRescan_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnReplaceRescan.ItemClick
        Dim arrays As New ArrayList
        Dim drow As DataRow
        Dim PageId As Integer
        Dim ipos As Integer = 0
        Dim qDocID As Integer
        Try

            ' The selection is read once and reused for the whole session and for PostScan.
            arrays = sylaLin.GetSelectedPageInfo

            ' A missing or empty selection ends the handler before the scanner is touched.
            If arrays Is Nothing Then Exit Sub
            If arrays.Count < 1 Then Exit Sub
            oGdPictureImaging.TwainSetMultiTransfer(True)
            If oGdPictureImaging.TwainOpenSource(Me.Handle, strDefaultScanner) = True Then
                ' blnresponse drives the acquisition loop, and ireverse starts at 1 for the
                ' follow-up dialog.
                blnresponse = True
                    ireverse = 1
                    If Not chkScanUI.Checked Then
                        setBrit_cont_thresh()
                        setpapersize()
                        setresolution()
                        setscanmode()
                    Else
                        oGdPictureImaging.TwainSetAutoSize(True)

                    End If
                    If chkScanUI.Checked Then
                        oGdPictureImaging.TwainSetHideUI(False)
                    Else
                        oGdPictureImaging.TwainSetHideUI(True)
                    End If
                    If chkDplx.Checked Then
                        oGdPictureImaging.TwainEnableDuplex(True)
                    Else
                        oGdPictureImaging.TwainEnableDuplex(False)
                    End If

                    If blnfeeder = True Then
                        oGdPictureImaging.TwainSelectFeeder(True)
                        oGdPictureImaging.TwainSetAutoFeed(True)
                        oGdPictureImaging.TwainSetAutoScan(True)
                    Else
                        oGdPictureImaging.TwainSelectFeeder(False)
                        oGdPictureImaging.TwainSetAutoFeed(False)
                        oGdPictureImaging.TwainSetAutoScan(False)
                    End If

                    If chkAutoDeskew.Checked Then
                        oGdPictureImaging.TwainSetAutomaticDeskew(True)
                    Else
                        oGdPictureImaging.TwainSetAutomaticDeskew(False)
                    End If

                    If chkHdIndi.Checked Then
                        oGdPictureImaging.TwainSetIndicators(False)
                    Else
                        oGdPictureImaging.TwainSetIndicators(True)
                    End If

                    ' One PKID for the whole click, shared by every change row this rescan writes.
                    pkChangeid = pkChangeid + 1
                Do
                    m_imageid = oGdPictureImaging.TwainAcquireToGdPictureImage(Me.Handle)
                    ' A zero image id here shows message A35 and stops the loop. The first handler
                    ' instead goes on to the state check.
                    If m_imageid <> 0 Then
                        TotalPagecount()
                        ' True while some selected page has not yet been replaced. With three
                        ' pages selected, the fourth and later images take the Else branch.
                        If arrays.Count - 1 >= ipos Then
                            ' Scan preferences are applied only to images that will be kept.
                            ScanPref(m_imageid)
                            Dim pagedetails As DVViewer.pagedetails = arrays(ipos)
                            qDocID = pagedetails.DocId

                            strfilename = pagedetails.FileName
                            PageId = pagedetails.PageId
                            Dim strsubstring As String = strfilename.Substring(strfilename.LastIndexOf("\") + 1)
                            ' Same naming rule as the first handler: underscore names get a new
                            ' page-id folder starting at Etmpscan0, while other names get the next
                            ' number after the 8-character prefix.
                            If strsubstring.StartsWith("_") Then

                                strfilename = "Etmpscan0"

                                System.IO.Directory.CreateDirectory(strScanFolderName & PageId)
                                strfilename = strScanFolderName & PageId & "\" & strfilename

                            Else
                                Dim indexval As Integer = IO.Path.GetFileName(strfilename).IndexOf(".") 'don't add 1 - used for insertion start position
                                ' Example: Etmpscan12.png has its dot at 10, so Substring(8, 2)
                                ' gives 12 and the new file becomes Etmpscan13.
                                Dim ivalue As Integer = CInt(IO.Path.GetFileName(strfilename).Substring(8, indexval - 8))
                                ivalue = ivalue + 1
                                strfilename = IO.Path.Combine(IO.Path.GetDirectoryName(strfilename), String.Format("Etmpscan{0}", ivalue))

                            End If
                            ' Same format choice and icompression rule as the other handler. PDF
                            ' output is saved as TIFF.
                            If getExtension() = ".TIF" Then
                                strfilename = strfilename & ".tif"
                                oGdPictureImaging.SaveAsTIFF(m_imageid, strfilename, TiffCompression.TiffCompressionLZW)
                                If strscanmode.Contains("Black and White") Then
                                    icompression = 1

                                Else
                                    icompression = 0
                                End If
                            ElseIf getExtension() = ".PDF" Then
                                strfilename = strfilename & ".tif"
                                oGdPictureImaging.SaveAsTIFF(m_imageid, strfilename, TiffCompression.TiffCompressionLZW)


                                icompression = 0
                            ElseIf getExtension() = ".JPG" Then
                                strfilename = strfilename & ".jpg"
                                oGdPictureImaging.SaveAsJPEG(m_imageid, strfilename)
                            ElseIf getExtension() = ".BMP" Then
                                strfilename = strfilename & ".bmp"
                                oGdPictureImaging.SaveAsBMP(m_imageid, strfilename)
                            ElseIf getExtension() = ".PNG" Then
                                strfilename = strfilename & ".png"
                                oGdPictureImaging.SaveAsPNG(m_imageid, strfilename)
                            End If

                            Dim dr As DataRow
                            ' Looks up the page by primary key. A missing row throws on the next
                            ' line, and the Catch block logs it.
                            dr = dsscan.Tables("CHILD").Rows.Find(PageId)
                            dr("FILENAME") = strfilename
                            dsscan.Tables("CHILD").AcceptChanges()
                            oGdPictureImaging.ReleaseGdPictureImage(m_imageid)

                            Dim pagearr As New ArrayList
                            pagearr.Add(pagedetails.PageId)
                            sylaLin.UpdateImage(pagearr)
                            ' Moves to the next selected page for the next acquired image.
                            ipos = ipos + 1


                            drow = dtChanges.NewRow()
                            drow("PKID") = pkChangeid
                            ' Logged as RescanReplaceSelectedPages, with the new file name and the
                            ' replaced page id.
                            drow("ACTIONID") = ActionId.RescanReplaceSelectedPages
                            drow("VIEWMODE") = 0
                            drow("DSNAME") = "Scannerxml_" & dscounter & ".xml"
                            drow("UNDOFLAG") = 0
                            drow("CURRENT_PAGENAME") = strfilename
                            drow("PAGEID") = PageId
                            drow("ACTION NAME") = My.Resources.Scanner_dtchanges_act_rescanreplace
                            dtChanges.Rows.Add(drow)
                            ' Serialises after every replaced page.
                            SerialiseDataset()
                        Else
                            ' Surplus images beyond the selection are only released from memory.
                            ' Nothing is saved or logged for them.
                            oGdPictureImaging.ReleaseGdPictureImage(m_imageid)
                        End If

                        ' Pending transfers keep the loop going without a prompt. Otherwise the
                        ' same scan-more, reverse-side or done dialog decides.
                        If oGdPictureImaging.TwainGetState > 5 Then
                            blnresponse = True
                        Else
                            Dim scan_Resolution As New frmdialogscan(ireverse, blndonescanning)
                            Dim result = scan_Resolution.ShowDialog()
                            Dim ioption As Integer
                            If result = Windows.Forms.DialogResult.OK Then
                                If scan_Resolution.blnscanmore = True Then ' scan more
                                    ioption = 1
                                End If
                                If scan_Resolution.blnreverseside = True Then ' scan reverse side
                                    ioption = 2
                                End If
                                If scan_Resolution.blndonescanning = True Then
                                    ioption = 3
                                End If

                            Else
                                ioption = 3
                            End If
                            scan_Resolution.Dispose()


                            If ioption <> 3 Then
                                blnresponse = True
                                If ioption = 2 Then
                                    ireverse = 1
                                Else

                                    ' Same ireverse cycle as the first handler: reverse side sets
                                    ' 1, and scan more moves 1 or less to 2 and 2 to 0.
                                    If ireverse <= 1 Then
                                        ireverse = 2
                                    Else
                                        ireverse = 0
                                    End If

                                End If

                                ' The source is reopened for the next pass. When its UI is hidden,
                                ' auto-size is turned off before the explicit paper size is
                                ' applied.
                                If oGdPictureImaging.TwainOpenSource(Me.Handle, strDefaultScanner) = True Then
                                    If Not chkScanUI.Checked Then
                                        oGdPictureImaging.TwainSetAutoSize(False)
                                        setBrit_cont_thresh()
                                        setpapersize()
                                        setresolution()
                                        setscanmode()
                                    Else
                                        oGdPictureImaging.TwainSetAutoSize(True)
                                    End If

                                    ' Here multi-transfer and duplex are set after reopening,
                                    ' together with the UI, feeder, deskew and indicator settings.
                                    oGdPictureImaging.TwainSetMultiTransfer(True)
                                    If chkScanUI.Checked Then
                                        oGdPictureImaging.TwainSetHideUI(False)
                                    Else
                                        oGdPictureImaging.TwainSetHideUI(True)
                                    End If
                                    If chkDplx.Checked Then
                                        oGdPictureImaging.TwainEnableDuplex(True)
                                    Else
                                        oGdPictureImaging.TwainEnableDuplex(False)
                                    End If

                                    If blnfeeder = True Then
                                        oGdPictureImaging.TwainSelectFeeder(True)
                                        oGdPictureImaging.TwainSetAutoFeed(True)
                                        oGdPictureImaging.TwainSetAutoScan(True)
                                    Else
                                        oGdPictureImaging.TwainSelectFeeder(False)
                                        oGdPictureImaging.TwainSetAutoFeed(False)
                                        oGdPictureImaging.TwainSetAutoScan(False)
                                    End If
                                    If chkAutoDeskew.Checked Then
                                        oGdPictureImaging.TwainSetAutomaticDeskew(True)
                                    Else
                                        oGdPictureImaging.TwainSetAutomaticDeskew(False)
                                    End If
                                    If chkHdIndi.Checked Then
                                        oGdPictureImaging.TwainSetIndicators(False)
                                    Else
                                        oGdPictureImaging.TwainSetIndicators(True)
                                    End If
                                Else
                                    XtraMessageBox.Show(MainModule.Message("A35"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    blnresponse = False
                                End If
                            Else
                                blnresponse = False
                            End If

                        End If
                    Else
                        ' Shown when acquisition returns no image, and the loop stops.
                        XtraMessageBox.Show(MainModule.Message("A35"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        blnresponse = False
                    End If
                Loop While blnresponse
                ireverse = 0
                ' Optional post-processing over the selected pages once scanning ends.
                If blnedgefillup = True Or blnpost_autodeskew = True Then PostScan("RESCAN", arrays)
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.dvClient, ex)
        Finally
            ' Closes the source on every exit path, then recounts pages and refills the gallery
            ' for the focused document.
            oGdPictureImaging.TwainCloseSource()
            TotalPagecount()
            sylaLin.FillGallery(DVViewer.SelectDocPosition.Current_position, sylaLin.GetFocusedDocInfo.DocId, -1)

        End Try
    End Sub

End Class
