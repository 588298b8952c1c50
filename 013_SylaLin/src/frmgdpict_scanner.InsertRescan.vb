' Inserts newly scanned pages into the scanner form's working dataset and viewer, and keeps the
' page total label up to date. The insert handler reads the viewer selection, opens the default
' TWAIN source set up from the form's checkboxes, and then loops to acquire images. Each image is
' saved to its own folder, added as a row to the CHILD table, shown through sylaLin.AddPage and
' logged in dtChanges under one change id per click. Between batches a dialog decides whether to
' keep scanning, and the source is reopened and set up again for each new batch. The focus handler
' and TotalPagecount refresh toolbar state and the page total, and a key press on the form rolls
' back a pending cut in the viewer.
Imports DevExpress.XtraEditors
Imports GalbeRio

Partial Public Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' The selection picks the mode. With no page selected, each scanned image is appended to the
    ''' end of the first selected document. Otherwise each image is inserted after the last selected
    ''' page. With nothing selected at all it scans nothing, but the Finally block still runs.
    ''' </summary>
    Private Sub tbtnInsertRescan_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnInsertRescan.ItemClick

        Dim alSelectedRecords As New ArrayList()
        Dim blnDocSelect As Boolean = False
        ' Declared outside the acquisition loop so that, in page mode, the row added for one image
        ' becomes the anchor for the next image.
        Dim insertrow As DataRow
        Dim initpageid As Integer = 0


        Try

            ' A page count of zero means only documents are selected, so document mode is used.
            If sylaLin.GetSelectedPageCount = 0 Then
                blnDocSelect = True
                alSelectedRecords = sylaLin.GetSelectedDocInfo
            Else
                alSelectedRecords = sylaLin.GetSelectedPageInfo
                blnDocSelect = False
            End If
            ' Exit Try skips the scan, but the Finally block still closes the source, refills the
            ' gallery and recounts pages.
            If alSelectedRecords Is Nothing Then
                Exit Try
            End If
            If alSelectedRecords.Count < 1 Then Exit Try

            oGdPictureImaging.TwainSetMultiTransfer(True)
            ' If the source cannot be opened, nothing is scanned and SerialiseDataset is not
            ' called; only the Finally block runs.
            If oGdPictureImaging.TwainOpenSource(Me.Handle, strDefaultScanner) Then
                ireverse = 1

                ' Without the driver's own UI, brightness, contrast, threshold, paper size,
                ' resolution and mode come from the form's helpers. With the UI shown, only
                ' auto-size is set here and the driver dialog supplies the rest.
                If chkScanUI.Checked = False Then
                    setBrit_cont_thresh()
                    setpapersize()
                    setresolution()
                    setscanmode()
                Else
                    oGdPictureImaging.TwainSetAutoSize(True)
                End If

                If chkScanUI.Checked = True Then
                    oGdPictureImaging.TwainSetHideUI(False)
                Else
                    oGdPictureImaging.TwainSetHideUI(True)
                End If


                If chkDplx.Checked = True Then
                    oGdPictureImaging.TwainEnableDuplex(True)
                Else
                    oGdPictureImaging.TwainEnableDuplex(False)
                End If

                oGdPictureImaging.TwainSetMultiTransfer(True)
                ' blnfeeder turns feeder, auto-feed and auto-scan on or off together, so a feeder
                ' batch arrives as successive acquisitions in the loop below.
                If blnfeeder = True Then
                    oGdPictureImaging.TwainSelectFeeder(True)
                    oGdPictureImaging.TwainSetAutoFeed(True)
                    oGdPictureImaging.TwainSetAutoScan(True)
                Else
                    oGdPictureImaging.TwainSelectFeeder(False)
                    oGdPictureImaging.TwainSetAutoFeed(False)
                    oGdPictureImaging.TwainSetAutoScan(False)
                End If

                If chkAutoDeskew.Checked = True Then
                    oGdPictureImaging.TwainSetAutomaticDeskew(True)
                Else
                    oGdPictureImaging.TwainSetAutomaticDeskew(False)
                End If
                ' The checkbox is inverted: when it is checked, the scanner's progress indicators
                ' are turned off.
                If chkHdIndi.Checked = True Then
                    oGdPictureImaging.TwainSetIndicators(False)
                Else
                    oGdPictureImaging.TwainSetIndicators(True)
                End If

                ' One PKID per click: every dtChanges row written during this session shares it,
                ' so all pages inserted by one click are logged as one action.
                pkChangeid = pkChangeid + 1

                Do

                    ' Each pass acquires one image. A zero id shows message A35 and ends the loop.
                    m_imageid = oGdPictureImaging.TwainAcquireToGdPictureImage(Me.Handle)
                    ' Called before this image's row is added, so the label still shows the count
                    ' without it.
                    TotalPagecount()
                    If m_imageid <> 0 Then
                        ScanPref(m_imageid)
                        If blnDocSelect = False Then
                            ' The last selected entry is the anchor. With pages 2 and 5 selected,
                            ' the scanned pages go after page 5.
                            Dim pagedet As DVImageViewer.DVViewer.PageDetails = CType(alSelectedRecords(alSelectedRecords.Count - 1), DVImageViewer.DVViewer.PageDetails)
                            Dim test As EnumerableRowCollection = dsscan.Tables("CHILD").AsEnumerable()
                            Dim ldouble As Double
                            Dim ldocid As Integer = pagedet.DocId
                            ' Each later page of the session goes after the page inserted before it.
                            Dim lorderid As Double = If(insertrow Is Nothing, pagedet.OrderId, CDbl(insertrow("ORDERID")))
                            ' Worked out again for each image, after the previous image has
                            ' already been passed to AddPage.
                            Dim initpgid As Integer = sylaLin.GetMaxPageId + 1
                            ' Rows of the same document are sorted ascending and the loop stops at
                            ' the first one, so ldouble takes the next ORDERID above the selected
                            ' page. If no row lies above it, ldouble is the selected ORDERID plus 1.
                            Dim query As EnumerableRowCollection = (From N In test
                                         Where N("DOCID") = ldocid AndAlso N("ORDERID") > lorderid
                                         Order By N("ORDERID") Ascending
                                         Select N)
                            ' Upper bound used when no later page exists in the document, so the
                            ' midpoint below still lands above the anchor.
                            ldouble = lorderid + 1
                            For Each row As DataRow In query
                                ldouble = CDbl(row("ORDERID"))
                                Exit For
                            Next

                            ' Each image gets a folder named after its page id, so the fixed base
                            ' name never repeats inside a folder. For example, page id 12 with TIF
                            ' output is saved as strScanFolderName & "12\Etmpscan0.tif".
                            strfilename = "Etmpscan0"
                            System.IO.Directory.CreateDirectory(strScanFolderName & initpgid)
                            strfilename = strScanFolderName & initpgid & "\" & strfilename
                            ' PDF output is stored as an LZW TIFF at this stage with icompression
                            ' 0. TIF output sets icompression to 1 only in black-and-white scan
                            ' mode. JPG, BMP and PNG leave icompression unchanged.
                            If getExtension() = ".TIF" Then
                                strfilename = strfilename & ".tif"
                                oGdPictureImaging.SaveAsTIFF(m_imageid, strfilename, GdPicture10.TiffCompression.TiffCompressionLZW)
                                If strscanmode.Contains("Black and White") Then
                                    icompression = 1
                                Else
                                    icompression = 0
                                End If
                            ElseIf getExtension() = ".PDF" Then
                                strfilename = strfilename & ".tif"
                                oGdPictureImaging.SaveAsTIFF(m_imageid, strfilename, GdPicture10.TiffCompression.TiffCompressionLZW)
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

                            insertrow = dsscan.Tables("CHILD").NewRow()
                            insertrow("PAGEID") = initpgid
                            insertrow("DOCID") = ldocid
                            ' Midpoint between the anchor and the next ORDERID. With the selected
                            ' page at 3 and the next at 4, the first image gets 3.5; the next
                            ' anchors on 3.5, still below 4, and gets 3.75. If the selected page
                            ' is last at 5, the bound is 6, giving 5.5 and then 5.75.
                            insertrow("ORDERID") = (lorderid + ldouble) / 2
                            insertrow("FILENAME") = strfilename
                            oGdPictureImaging.ReleaseGdPictureImage(m_imageid)
                            dsscan.Tables("CHILD").Rows.Add(insertrow)
                            ldouble = (lorderid + ldouble) / 2

                            initpageid = initpageid + 1
                            oGdPictureImaging.ReleaseGdPictureImage(m_imageid)

                            Dim pageids1 As New ArrayList()
                            pageids1.Add(pagedet.PageId)
                            ' The page id, order and file name are read back from the row just
                            ' added, so the viewer and the CHILD table hold the same values.
                            sylaLin.AddPage(sylaLin.GetDocument(ldocid), CInt(insertrow("PAGEID")), ldocid, CDbl(insertrow("ORDERID")), CStr(insertrow("FILENAME")))
                            ' Logs the inserted page under this session's PKID, with the saved
                            ' file and new page id, so the change table can find it again.
                            Dim drow As DataRow = dtChanges.NewRow()
                            drow("PKID") = pkChangeid
                            drow("ACTIONID") = ActionId.RescanInsertPages
                            drow("VIEWMODE") = 0
                            drow("DSNAME") = "Scannerxml_" & dscounter & ".xml"
                            drow("UNDOFLAG") = 0
                            drow("CURRENT_PAGENAME") = strfilename
                            drow("PAGEID") = initpgid
                            drow("ACTION NAME") = My.Resources.Scanner_dtchanges_act_rescanIns
                            dtChanges.Rows.Add(drow)

                        Else

                            ' Document mode uses only the first selected document, even when
                            ' several are selected.
                            Dim dcdet As DVImageViewer.DVViewer.DocDetails = CType(alSelectedRecords(0), DVImageViewer.DVViewer.DocDetails)
                            Dim test As EnumerableRowCollection = dsscan.Tables("CHILD").AsEnumerable()
                            Dim ldocid As Integer = dcdet.DocId
                            Dim initpgid As Integer = sylaLin.GetMaxPageId + 1

                            ' Appends after the document's highest ORDERID. The query runs again
                            ' for each image after the previous row is added, so with a maximum of
                            ' 7 the images get 8, then 9.
                            Dim lorderid As Double = (From N In test
                                                     Where N("DOCID") = ldocid
                                                     Select N("ORDERID")).Max() + 1

                            strfilename = "Etmpscan0"
                            System.IO.Directory.CreateDirectory(strScanFolderName & initpgid)
                            strfilename = strScanFolderName & initpgid & "\" & strfilename
                            If getExtension() = ".TIF" Then
                                strfilename = strfilename & ".tif"
                                oGdPictureImaging.SaveAsTIFF(m_imageid, strfilename, GdPicture10.TiffCompression.TiffCompressionLZW)
                                If strscanmode.Contains("Black and White") Then
                                    icompression = 1
                                Else
                                    icompression = 0
                                End If
                            ElseIf getExtension() = ".PDF" Then
                                strfilename = strfilename & ".tif"
                                oGdPictureImaging.SaveAsTIFF(m_imageid, strfilename, GdPicture10.TiffCompression.TiffCompressionLZW)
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

                            insertrow = dsscan.Tables("CHILD").NewRow()
                            insertrow("PAGEID") = initpgid
                            insertrow("DOCID") = ldocid
                            insertrow("ORDERID") = lorderid
                            insertrow("FILENAME") = strfilename
                            oGdPictureImaging.ReleaseGdPictureImage(m_imageid)
                            dsscan.Tables("CHILD").Rows.Add(insertrow)
                            Dim pageids1 As New ArrayList()
                            pageids1.Add(initpgid)

                            ' Same values as the new CHILD row, passed straight to the viewer for
                            ' the document being appended to.
                            sylaLin.AddPage(sylaLin.GetDocument(ldocid), initpgid, ldocid, lorderid, strfilename)
                            initpageid = initpageid + 1
                            oGdPictureImaging.ReleaseGdPictureImage(m_imageid)
                            initpageid = initpageid + 1
                            Dim drow As DataRow = dtChanges.NewRow()
                            drow("PKID") = pkChangeid
                            drow("ACTIONID") = ActionId.RescanInsertPages
                            drow("VIEWMODE") = 0
                            drow("DSNAME") = "Scannerxml_" & dscounter & ".xml"
                            drow("UNDOFLAG") = 0
                            drow("CURRENT_PAGENAME") = strfilename
                            drow("PAGEID") = initpgid
                            drow("ACTION NAME") = My.Resources.Scanner_dtchanges_act_rescanIns
                            dtChanges.Rows.Add(drow)
                        End If


                        ' Under the TWAIN state model, states above 5 mean the source still has a
                        ' transfer ready, for example more sheets in the feeder, so the loop goes
                        ' on without asking. At 5 or below the batch is over and the user is
                        ' asked.
                        If oGdPictureImaging.TwainGetState() <= 5 Then
                            Dim dlogscan = New frmdialogscan(ireverse, blndonescanning)
                            Dim iscanningdone As Integer
                            Dim res = dlogscan.ShowDialog()

                            ' The flags are checked in order, so later ones win: done overrides
                            ' reverse side, which overrides scan more. Any result other than OK
                            ' counts as done. OK with no flag set leaves 0, which continues
                            ' scanning.
                            If (res = DialogResult.OK) Then
                                If dlogscan.blnscanmore = True Then
                                    iscanningdone = 1
                                End If
                                If dlogscan.blnreverseside = True Then
                                    iscanningdone = 2
                                End If
                                If dlogscan.blndonescanning = True Then
                                    iscanningdone = 3
                                End If
                            Else
                                iscanningdone = 3
                            End If
                            dlogscan.Dispose()
                            ' Any choice other than done keeps the loop running and reopens the
                            ' source for the next batch.
                            If Not iscanningdone = 3 Then

                                blnresponse = True
                                If iscanningdone = 2 Then
                                    ireverse = 1
                                Else
                                    If ireverse <= 1 Then
                                        ireverse = 2
                                    Else
                                        ireverse = 0
                                    End If
                                End If
                                ' Reopens the source and repeats the first-open setup. A failure
                                ' shows A35 and ends the loop.
                                If (oGdPictureImaging.TwainOpenSource(Me.Handle, strDefaultScanner)) Then

                                    If chkScanUI.Checked = False Then
                                        setBrit_cont_thresh()
                                        setpapersize()
                                        setresolution()
                                        setscanmode()
                                    End If
                                    If chkScanUI.Checked = True Then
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

                                    If chkAutoDeskew.Checked = True Then
                                        oGdPictureImaging.TwainSetAutomaticDeskew(True)
                                    Else
                                        oGdPictureImaging.TwainSetAutomaticDeskew(False)
                                    End If
                                    If chkHdIndi.Checked = True Then
                                        oGdPictureImaging.TwainSetIndicators(False)
                                    Else
                                        oGdPictureImaging.TwainSetIndicators(True)
                                    End If

                                    If chkScanUI.Checked = True Then
                                        oGdPictureImaging.TwainSetHideUI(False)
                                    Else
                                        oGdPictureImaging.TwainSetHideUI(True)
                                    End If

                                    If chkDplx.Checked = True Then
                                        oGdPictureImaging.TwainEnableDuplex(True)
                                    Else
                                        oGdPictureImaging.TwainEnableDuplex(False)
                                    End If
                                    If chkHdIndi.Checked = True Then
                                        oGdPictureImaging.TwainSetIndicators(False)
                                    Else
                                        oGdPictureImaging.TwainSetIndicators(True)
                                    End If

                                Else
                                    XtraMessageBox.Show(Message("A35"), GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    blnresponse = False
                                End If
                            Else
                                blnresponse = False

                            End If

                        Else
                            ' A transfer is still pending, so the next pass acquires it straight
                            ' away.
                            blnresponse = True
                        End If


                    Else
                        XtraMessageBox.Show(Message("A35"), GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        blnresponse = False
                    End If
                    ireverse = 0

                Loop While blnresponse = True
                ' Counts one PAGEID per CHILD row, including the rows added in this session,
                ' before the dataset is serialised.
                ipagecnt = (From s As DataRow In dsscan.Tables("CHILD") Select s("PAGEID")).Count()
                SerialiseDataset()

            End If

        Catch ex As Exception
            ' Errors are logged and not rethrown. Rows, files and viewer pages added before the
            ' failure stay in place.
            WriteLogError(LogLocation.clsArchiving, ex)
        Finally
            ' Runs on every path, including the early exits for an empty selection and a failed
            ' open.
            oGdPictureImaging.TwainCloseSource()

            ' Rebuilds the gallery around the focused document, so inserted pages appear in their
            ' ORDERID positions.
            sylaLin.FillGallery(DVImageViewer.DVViewer.SelectDocPosition.Focused, sylaLin.GetFocusedDocInfo.DocId, -1)
            TotalPagecount()
        End Try

    End Sub

    ''' <summary>
    ''' Syncs the paste controls, the page view button and the apply-to-all button with the viewer's
    ''' new focus, then refreshes the page total.
    ''' </summary>
    Private Sub sylaLin_FocusChanged(e As DVImageViewer.DVViewer.FocusArg) Handles sylaLin.FocusChanged
        Dim dePages As New ArrayList
        Try

            ' The paste state from the event drives the toolbar button, the popup button and the
            ' blnPasteEnable flag together.
            tbtnPaste.Enabled = e.PasteState
            blnPasteEnable = e.PasteState
            poptbtnPaste.Enabled = e.PasteState
            ' Page view is available only when the focus is on a page or a document, not on the
            ' gallery itself.
            If e.FocusOn = DVImageViewer.DVViewer.SelectionOn.Page Or e.FocusOn = DVImageViewer.DVViewer.SelectionOn.Doc Then
                tbtnPageView.Enabled = True
            Else
                tbtnPageView.Enabled = False
            End If


            ' The tag switches between two resource texts depending on whether more than one
            ' document is selected. It changes only when the focus is off the gallery.
            If Not e.FocusOn = DVImageViewer.DVViewer.SelectionOn.Gallery Then

                If sylaLin.GetSelectedDocInfo.Count > 1 Then
                    btnapplytoall.Tag = My.Resources.Scanner_btnApplyToAll_Text
                Else
                    btnapplytoall.Tag = My.Resources.Scanner_btnApplyToAll_Text1
                End If

            End If
            TotalPagecount()
        Catch ex As Exception
            WriteLogError(LogLocation.clsArchiving, ex)
        End Try

    End Sub


    ''' <summary>
    ''' Writes the CHILD row count into the status item, with a singular caption only for exactly
    ''' one row. For example, 1 gives "1 " &amp; App_Page, while 0 or 3 use the plural caption.
    ''' </summary>
    Private Sub TotalPagecount()
        Try

            Dim cnt As Integer = dsscan.Tables("CHILD").Rows.Count
            If cnt = 1 Then
                tbstTotalPages.EditValue = dsscan.Tables("CHILD").Rows.Count & " " & My.Resources.App_Page
            Else
                tbstTotalPages.EditValue = dsscan.Tables("CHILD").Rows.Count & " " & My.Resources.clsGrid_Cap_PageCount
            End If
            tbstTotalPages.Refresh()

        Catch ex As Exception
            WriteLogError(LogLocation.clsArchiving, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Any key-down event the form receives cancels a pending cut in the viewer, so a cut is
    ''' dropped unless the paste follows without a key press on the form.
    ''' </summary>
    Private Sub frmgdpict_scanner_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            sylaLin.RollbackCutOperation()

        Catch ex As Exception
            WriteLogError(LogLocation.clsArchiving, ex)
        End Try
    End Sub

End Class
