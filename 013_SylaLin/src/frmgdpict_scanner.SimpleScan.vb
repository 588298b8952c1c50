' Drives TWAIN scanning through GdPicture for a DevExpress form. SimpleScan_test opens the source
' and applies settings from the form's check boxes and from the strscanmode, strpapersize and
' strdpi fields, using the set* helpers. It then acquires pages in a loop, saves each kept page to
' its own file and adds a row for it to the CHILD table of dsscan. Between batches a dialog asks
' whether to scan more, scan reverse sides or stop. The counters ipagecnt, iRvrsPgCnt and ireverse
' are form state, so file numbering and ORDERID values run on from one call to the next.
' AddComboItems builds the file-format list, and its indices are what SimpleScan_test switches on;
' enable_disable_Ribbon sets which editing buttons are available.
Imports GalbeRio.ModMain
Imports System
Imports System.Data
Imports GdPicture10
Imports System.Collections
Imports System.Drawing
Imports DVImport
Imports System.Windows
Imports System.Windows.Forms
Imports DevExpress.XtraEditors


Partial Public Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' An argument of 0 enables the editing buttons, and any other value disables them all. When
    ''' enabling, some buttons still depend on form flags, and a few are left in their current state
    ''' rather than forced on or off.
    ''' </summary>
    Private Sub enable_disable_Ribbon(ByVal i As Short)
        Try
            If i = 0 Then
                tbtnThumbnail.Enabled = True
                tbtnCut.Enabled = True
                tbtnCopy.Enabled = True
                ' Paste is offered only when blnPasteEnable is set, so enabling the ribbon cannot
                ' enable Paste while there is nothing to paste.
                If blnPasteEnable = True Then
                    tbtnPaste.Enabled = True
                    poptbtnPaste.Enabled = True
                Else
                    tbtnPaste.Enabled = False
                    poptbtnPaste.Enabled = False
                End If

                tbtnRotateleft.Enabled = True
                tbtnRotateright.Enabled = True
                tbtnDelPg.Enabled = True
                tbtnDeletetillend.Enabled = True
                tbtnDelPg.Enabled = True
                tbtnDeleteDoc.Enabled = True
                tbtnDelblnkpg.Enabled = True
                tbtnDeleteBlnkPg.Enabled = True

                ' When appending (blnApndFlg True), the split buttons are not touched here, so
                ' they keep whatever state they had before.
                If blnApndFlg = False Then
                    tbtnSplit.Enabled = True
                    poptbtnSplit.Enabled = True
                    tbtnSplitPgView.Enabled = True
                End If

                tbtnDeskew.Enabled = True

                ' Rescan buttons need a scanner source, so they stay off when pages came from a
                ' folder rather than a scan.
                If strscanfrom = "FOLDER" Then
                    tbtnReplaceRescan.Enabled = False
                    tbtnInsertRescan.Enabled = False
                    tbtnReplaceSelRescan.Enabled = False
                Else
                    tbtnReplaceRescan.Enabled = True
                    tbtnInsertRescan.Enabled = True
                    tbtnReplaceSelRescan.Enabled = True
                End If
                ' Undo and Reset are only switched on once scanning has started; otherwise they
                ' are left as they were.
                If blnscanstart = True Then
                    tbtnUndo.Enabled = True
                    tbtnReset.Enabled = True
                End If
                tbtnMrgPrev.Enabled = True
                tbtnMrgNext.Enabled = True
            Else
                tbtnThumbnail.Enabled = False
                tbtnCut.Enabled = False
                tbtnCopy.Enabled = False
                tbtnPaste.Enabled = False
                poptbtnPaste.Enabled = False
                tbtnRotateleft.Enabled = False
                tbtnRotateright.Enabled = False

                tbtnDelPg.Enabled = False
                tbtnDeletetillend.Enabled = False
                tbtnDeleteDoc.Enabled = False
                tbtnDelblnkpg.Enabled = False
                poptbtnSplit.Enabled = False
                tbtnSplitPgView.Enabled = False
                tbtnSplitPgView.Enabled = False
                tbtnDeleteBlnkPg.Enabled = False
                tbtnSplit.Enabled = False
                tbtnReplaceRescan.Enabled = False
                tbtnDeskew.Enabled = False
                tbtnInsertRescan.Enabled = False
                tbtnReplaceSelRescan.Enabled = False
                tbtnUndo.Enabled = False
                tbtnReset.Enabled = False
                tbtnMrgPrev.Enabled = False
                tbtnMrgNext.Enabled = False
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the profile property map has at least one row whose MAPPEDTO column is
    ''' 'FLNAME'. With an empty map, or after a logged exception, no value is assigned, so the
    ''' Boolean default False is returned.
    ''' </summary>
    Private Function getdynname_scan() As Boolean
        Try
            Dim dynsrow As DataRow()
            If PropProfSim.dtProfPropMap.Rows.Count > 0 Then
                ' DataTable.Select takes a filter expression, so the string literal is quoted
                ' inside it; this is an exact match on the MAPPEDTO column.
                dynsrow = PropProfSim.dtProfPropMap.Select("MAPPEDTO='FLNAME'")
                If dynsrow.Length > 0 Then
                    getdynname_scan = True
                Else
                    getdynname_scan = False
                End If
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Function

    Private Sub ScanDocuments()
        Try
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Runs one whole scanning session. It opens the default source, configures it, then loops:
    ''' acquire a page, keep or skip it, save it, record it, and repeat while the source reports
    ''' more transfers. When a batch ends it asks the user what to do next and reopens the source if
    ''' scanning goes on. The Finally block always closes the source and the source manager, so the
    ''' method leaves no TWAIN session open.
    ''' </summary>
    Private Sub SimpleScan_test()
        Dim scrow As DataRow
        Dim blnIsCurrentImageBlank As Boolean
        Dim strscanfile As String
        Dim strformat As String
        Dim scanresults As Integer
        Try
            ' The selected index is kept as a string, and Select Case below compares it with
            ' integer cases. For example, index 3 gives "3", which matches Case 3 (JPEG). A
            ' SelectedIndex of -1 matches no case, so no file is written for that page.
            strformat = cmbFileFormat.SelectedIndex.ToString()
            ' Every TwainSet* call must come after a successful TwainOpenSource, because the
            ' settings apply to the open source.
            If oGdPictureImaging.TwainOpenSource(Me.Handle, strDefaultScanner) = True Then
                If chkScanUI.Checked Then
                    oGdPictureImaging.TwainSetHideUI(False)
                Else
                    oGdPictureImaging.TwainSetHideUI(True)
                End If
                If chkHdIndi.Checked Then
                    oGdPictureImaging.TwainSetIndicators(False)
                Else
                    oGdPictureImaging.TwainSetIndicators(True)
                End If

                ' Feeder mode turns on both auto-feed and auto-scan, so the source can deliver a
                ' stack of pages in one batch; flatbed mode turns both off.
                If blnfeeder = True Then
                    oGdPictureImaging.TwainSetAutoFeed(True)
                    oGdPictureImaging.TwainSetAutoScan(True)
                Else
                    oGdPictureImaging.TwainSetAutoFeed(False)
                    oGdPictureImaging.TwainSetAutoScan(False)
                End If

                ' The detailed settings are applied only when the driver's own UI is hidden. With
                ' the UI shown, the user picks them in the driver, and only auto-size is forced
                ' on.
                If Not chkScanUI.Checked Then
                    setBrit_cont_thresh()
                    setpapersize()
                    setresolution()
                    setscanmode()
                Else
                    oGdPictureImaging.TwainSetAutoSize(True)
                End If
                oGdPictureImaging.TwainSetAutomaticDeskew(chkAutoDeskew.Checked)
                oGdPictureImaging.TwainEnableDuplex(chkDplx.Checked)


                ' Each pass acquires one page. The loop repeats while blnresponse is True, which
                ' is set either by a pending transfer in the same batch or by the user choosing to
                ' scan again.
                Do
                    m_imageid = oGdPictureImaging.TwainAcquireToGdPictureImage(Me.Handle)
                    ' An image id of 0 means nothing was acquired; the Else branch reports message
                    ' A35 and ends the loop.
                    If m_imageid <> 0 Then
                        Call ScanPref(m_imageid)

                        ' True here means the page will be kept. That happens when blank-page
                        ' skipping is off, or when IsBlank reports the page as not blank at the
                        ' spnBlnkPg sensitivity.
                        blnIsCurrentImageBlank = False
                        If chkSkpBlnkPg.Checked = False Then
                            blnIsCurrentImageBlank = True
                        Else
                            If oGdPictureImaging.IsBlank(m_imageid, spnBlnkPg.Value) = False Then
                                blnIsCurrentImageBlank = True
                            Else
                                blnIsCurrentImageBlank = False
                            End If
                        End If


                        ' Only one counter moves per page: ipagecnt on front sides and iRvrsPgCnt
                        ' during a reverse pass (ireverse = 1). Their sum gives each file a number
                        ' that no earlier page used.
                        If blnIsCurrentImageBlank = True Then
                            If ireverse = 1 Then
                                iRvrsPgCnt = iRvrsPgCnt + 1
                            Else
                                ipagecnt = ipagecnt + 1
                            End If

                            ' strfilename is a format string filled with the running page number.
                            ' For example, after 3 front pages, the first reverse page gets number
                            ' 3 + 1 = 4.
                            strscanfile = String.Format(strfilename, ipagecnt + iRvrsPgCnt)

                            ' Indices 0 to 2 all write an LZW TIFF and differ only in
                            ' icompression: 1 for index 0, 0 for indices 1 and 2. Indices 3, 4 and
                            ' 5 write JPEG, BMP and PNG and leave icompression unchanged.
                            Select Case strformat
                                Case 0
                                    ' In append mode, index 0 is either the PDF entry or the
                                    ' black-and-white TIFF entry (see AddComboItems). Both save
                                    ' the page as an LZW TIFF with icompression 1; any other
                                    ' append target saves nothing here.
                                    If blnApndFlg = True Then
                                        If strsaveto.ToUpper(Cl_En).EndsWith("PDF") Then
                                            oGdPictureImaging.SaveAsTIFF(m_imageid, strScanFolderName & strscanfile, TiffCompression.TiffCompressionLZW)
                                            icompression = 1
                                        ElseIf strsaveto.ToUpper(Cl_En).EndsWith("TIFF") OrElse strsaveto.ToUpper(Cl_En).EndsWith("TIF") Then
                                            oGdPictureImaging.SaveAsTIFF(m_imageid, strScanFolderName & strscanfile, TiffCompression.TiffCompressionLZW)
                                            icompression = 1
                                        End If
                                    Else
                                        oGdPictureImaging.SaveAsTIFF(m_imageid, strScanFolderName & strscanfile, TiffCompression.TiffCompressionLZW)
                                        icompression = 1
                                    End If
                                Case 1
                                    oGdPictureImaging.SaveAsTIFF(m_imageid, strScanFolderName & strscanfile, TiffCompression.TiffCompressionLZW)
                                    icompression = 0
                                Case 2
                                    oGdPictureImaging.SaveAsTIFF(m_imageid, strScanFolderName & strscanfile, TiffCompression.TiffCompressionLZW)
                                    icompression = 0
                                Case 3
                                    oGdPictureImaging.SaveAsJPEG(m_imageid, strScanFolderName & strscanfile)
                                Case 4
                                    oGdPictureImaging.SaveAsBMP(m_imageid, strScanFolderName & strscanfile)
                                Case 5
                                    oGdPictureImaging.SaveAsPNG(m_imageid, strScanFolderName & strscanfile)
                            End Select

                            ' One CHILD row is added per kept page, linking it to document
                            ' iDocucnt and to the file just written.
                            scrow = dsscan.Tables("CHILD").NewRow()
                            scrow.Item("DOCID") = iDocucnt

                            If ireverse = 1 Then
                                scrow.Item("PAGEID") = sylaLin.GetMaxPageId
                                If iRvrsPgCnt <= ipagecnt Then
                                    ' Reverse pages come in opposite order, so each one is placed
                                    ' after the front page it backs. With ipagecnt = 3, reverse
                                    ' pages 1, 2 and 3 get 3.5, 2.5 and 1.5, following front pages
                                    ' 3, 2 and 1.
                                    scrow.Item("ORDERID") = (ipagecnt - iRvrsPgCnt) + 1.5
                                Else
                                    ' This branch is used once there are more reverse pages than
                                    ' front pages, and the value reduces to iRvrsPgCnt. For
                                    ' example, with ipagecnt = 3, a fourth reverse page gets 4.
                                    scrow.Item("ORDERID") = ipagecnt + (iRvrsPgCnt - ipagecnt)
                                End If
                            Else
                                scrow.Item("PAGEID") = sylaLin.GetMaxPageId
                                scrow.Item("ORDERID") = ipagecnt
                            End If
                            scrow.Item("FILENAME") = strScanFolderName & strscanfile
                            dsscan.Tables("CHILD").Rows.Add(scrow)
                            ' AcceptChanges marks the new row as Unchanged, so DataTable change
                            ' tracking will not list it as an added row.
                            dsscan.Tables("CHILD").AcceptChanges()


                            DVImport.MainModule.OptimizeMemory()
                        Else
                            ' This branch is reached only when blank skipping is on and the page
                            ' tested blank. The page is not saved, but its counter still advances.
                            ' For example, if page 2 is blank, the files are numbered 1 and 3,
                            ' leaving a gap for the skipped page.
                            If chkSkpBlnkPg.Checked = True Then
                                If oGdPictureImaging.IsBlank(m_imageid, spnBlnkPg.Value) = True Then
                                    ' Shows the blank-page status item so the user can tell that
                                    ' at least one page was dropped.
                                    tbstBlbkPg.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                                    If ireverse = 1 Then
                                        iRvrsPgCnt = iRvrsPgCnt + 1
                                    Else
                                        ipagecnt = ipagecnt + 1
                                    End If
                                End If
                            End If
                        End If
                        ' The GdPicture image is released on every path once the page is saved or
                        ' skipped, and page totals are then refreshed.
                        oGdPictureImaging.ReleaseGdPictureImage(m_imageid)
                        GC.Collect()
                        TotalPagecount()
                    Else
                        ' A failed acquisition ends the whole session: blnresponse is cleared and
                        ' the loop is left without showing the scan-again dialog.
                        DevExpress.XtraEditors.XtraMessageBox.Show(Message("A35"), strDVTitleClient, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk)
                        blnresponse = False
                        Exit Do
                    End If


                    ' In TWAIN, a state above 5 means the source still has transfers pending, so
                    ' the loop fetches the next page at once (the Else branch). At state 5 or
                    ' below the batch is over: the source is closed and the user is asked what to
                    ' do next.
                    If oGdPictureImaging.TwainGetState <= 5 Then
                        oGdPictureImaging.TwainCloseSource()
                        ' The dialog receives the current reverse flag and the done flag, and its
                        ' three result flags are read after it closes.
                        Dim frmdsscan As New frmdialogscan(ireverse, blndonescanning)
                        ' The flags are tested in order, so a later one wins: done overrides
                        ' reverse, and reverse overrides scan more. Closing the dialog with
                        ' anything other than OK counts as done (3).
                        If frmdsscan.ShowDialog = Windows.Forms.DialogResult.OK Then
                            If frmdsscan.blnscanmore = True Then
                                scanresults = 1
                            End If
                            If frmdsscan.blnreverseside = True Then
                                scanresults = 2
                            End If
                            If frmdsscan.blndonescanning = True Then
                                scanresults = 3
                            End If
                        Else
                            scanresults = 3
                        End If
                        frmdsscan.Dispose()
                        ' Any result other than 3 goes on scanning. Result 2 starts or continues a
                        ' reverse pass; any other value, including 0 when OK was pressed with no
                        ' flag set, goes back to front sides.
                        If scanresults <> 3 Then
                            blnresponse = True
                            If scanresults = 2 Then
                                ireverse = 1
                            Else
                                ireverse = 0
                            End If
                            ' The source was closed above, so every setting must be applied again
                            ' after reopening. Multi-transfer and feeder selection are set only
                            ' here. The first opening at the top sets UI, indicators, feed,
                            ' resolution, brightness, paper size, scan mode, deskew and duplex.
                            If oGdPictureImaging.TwainOpenSource(Me.Handle, strDefaultScanner) = True Then
                                ' The scan settings are applied before the UI, feed and deskew
                                ' flags, the same order as the first opening. Reopening has to
                                ' succeed before any of them can take effect.
                                If Not chkScanUI.Checked Then
                                    setBrit_cont_thresh()
                                    setpapersize()
                                    setresolution()
                                    setscanmode()
                                End If
                                If chkScanUI.Checked Then
                                    oGdPictureImaging.TwainSetHideUI(False)
                                Else
                                    oGdPictureImaging.TwainSetHideUI(True)
                                End If
                                ' Multi-transfer lets the reopened source deliver several pages in
                                ' a row, which the state test above relies on to keep looping
                                ' without a dialog.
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
                            Else
                                ' If the source cannot be reopened, the session ends and the
                                ' counters are still folded together below.
                                DevExpress.XtraEditors.XtraMessageBox.Show(Message("A35"), strDVTitleClient, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk)
                                blnresponse = False
                            End If

                        Else
                            ' Result 3 (done or dialog cancelled) ends the loop; the source is
                            ' already closed at this point.
                            blnresponse = False
                        End If
                    Else
                        ' More transfers are pending in the current batch, so the loop runs again
                        ' without asking the user.
                        blnresponse = True
                    End If
                Loop While blnresponse

                ' Only the reverse-side state is reset. Reverse pages are folded into ipagecnt
                ' first, so a later scan on this form continues the page and file numbering.
                ipagecnt = ipagecnt + iRvrsPgCnt
                ireverse = 0
                iRvrsPgCnt = 0

            Else
                ' The source could not be opened, so nothing is scanned; the Finally block still
                ' runs.
                DevExpress.XtraEditors.XtraMessageBox.Show(Message("A35"), strDVTitleClient, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk)

            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        Finally
            ' Runs on success, failure and exception alike: the viewer goes back to the first
            ' page, the source and the source manager are closed, and memory is tidied.
            sylaLin.MoveDocumentPosition(DVImageViewer.DVViewer.MoveTo.FirstPage)
            oGdPictureImaging.TwainCloseSource()
            oGdPictureImaging.TwainCloseSourceManager(Me.Handle)
            DVImport.MainModule.OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Builds a thumbnail of the first page of file arr(i), sized picwd by picht on a gray
    ''' background. It returns Nothing when the file fails to load, when no thumbnail is produced,
    ''' or on an exception. The file is loaded into GdViewer1, so this call replaces whatever that
    ''' viewer was showing.
    ''' </summary>
    Private Function ThumbnailCreate(i As Integer) As Bitmap
        Try
            Dim status As GdPicture10.GdPictureStatus
            status = GdViewer1.DisplayFromFile(arr(i))
            If (status = GdPicture10.GdPictureStatus.OK) Then
                ' The third argument asks for page 1, so multi-page files are shown by their first
                ' page only.
                Dim imageId As Integer = GdViewer1.GetPageThumbnail(picwd, picht, 1, Color.Gray)
                If (Not imageId = 0) Then
                    ' A new Bitmap is built from the GdPicture bitmap before the GdPicture image
                    ' is released, so the result is a separate object that the caller owns.
                    ThumbnailCreate = New Bitmap(oGdPictureImaging.GetBitmapFromGdPictureImage(imageId))
                    oGdPictureImaging.ReleaseGdPictureImage(imageId)
                Else
                    ThumbnailCreate = Nothing
                End If
            Else
                ThumbnailCreate = Nothing
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            ThumbnailCreate = Nothing
        End Try
    End Function
    Private Sub ScanPref(ByRef imgid As Integer)
        Try
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Must run while the source is open. Black-and-white mode sets only a threshold, and other
    ''' modes set brightness and contrast. The mode is matched by substring on strscanmode, the same
    ''' test setscanmode uses.
    ''' </summary>
    Private Sub setBrit_cont_thresh()
        Try
            If strscanmode.Contains("Black and White") Then
                ' The spin value is scaled around a midpoint of 127. For example, 10 gives 127 +
                ' 50.8 = 177.8, 0 gives 127, and -25 gives 0.
                oGdPictureImaging.TwainSetThreshold(127 + (spnThres.EditValue * 5.08))
            Else
                oGdPictureImaging.TwainSetAutoBrightness(False)
                ' Auto-brightness is turned off first so the manual values take effect. Both spins
                ' are scaled by 20; for example, a brightness of 5 sends 100.
                oGdPictureImaging.TwainSetBrightness(spnBrig.EditValue * 20)
                oGdPictureImaging.TwainSetContrast(spnContrast.EditValue * 20)
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Maps the paper-size text to a TWAIN paper size by substring, and the first match wins. Text
    ''' that matches nothing leaves the source's paper size unchanged. Matching is by text, not by
    ''' combo index, so the order of the list in AddComboItems does not matter here.
    ''' </summary>
    Private Sub setpapersize()
        Try
            If strpapersize.Contains("A4 Letter") Then
                oGdPictureImaging.TwainSetPaperSize(TwainPaperSize.PaperA4)
            ElseIf (strpapersize.Contains("B5 Letter")) Then
                oGdPictureImaging.TwainSetPaperSize(TwainPaperSize.PaperB5)
            ElseIf (strpapersize.Contains("US Letter")) Then
                oGdPictureImaging.TwainSetPaperSize(TwainPaperSize.PaperUsLetter)
            ElseIf (strpapersize.Contains("US Legal")) Then
                oGdPictureImaging.TwainSetPaperSize(TwainPaperSize.PaperUsLegal)
            ElseIf (strpapersize.Contains("A5")) Then
                oGdPictureImaging.TwainSetPaperSize(TwainPaperSize.PaperA5)
            ElseIf (strpapersize.Contains("B4")) Then
                oGdPictureImaging.TwainSetPaperSize(TwainPaperSize.PaperB4)
            ElseIf (strpapersize.Contains("B6")) Then
                oGdPictureImaging.TwainSetPaperSize(TwainPaperSize.PaperB6)
            ElseIf (strpapersize.Contains("US Ledger")) Then
                oGdPictureImaging.TwainSetPaperSize(TwainPaperSize.PaperUsLedger)
            ElseIf (strpapersize.Contains("US Executive")) Then
                oGdPictureImaging.TwainSetPaperSize(TwainPaperSize.PaperUsExecutive)
            ElseIf (strpapersize.Contains("A3")) Then
                oGdPictureImaging.TwainSetPaperSize(TwainPaperSize.PaperA3)
            ElseIf (strpapersize.Contains("A2 Letter")) Then
                oGdPictureImaging.TwainSetPaperSize(TwainPaperSize.PaperA2)
            ElseIf (strpapersize.Contains("A1 Letter")) Then
                oGdPictureImaging.TwainSetPaperSize(TwainPaperSize.PaperA1)
            ElseIf (strpapersize.Contains("A0 Letter")) Then
                oGdPictureImaging.TwainSetPaperSize(TwainPaperSize.PaperA0)
            ElseIf (strpapersize.Contains("Auto Size")) Then
                oGdPictureImaging.TwainSetAutoSize(True)
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the scan-mode, paper-size, quality and file-format combos and selects a default in
    ''' each. The file-format indices set here are the cases that SimpleScan_test switches on, so
    ''' adding or reordering entries changes which format is saved.
    ''' </summary>
    Private Sub AddComboItems()
        Try
            cmbScanMode.Properties.Items.Add(My.Resources.Scanner_ScanMode_BW)
            cmbScanMode.Properties.Items.Add(My.Resources.Scanner_ScanMode_Gray)
            cmbScanMode.Properties.Items.Add(My.Resources.Scanner_ScanMode_Color)
            cmbScanMode.SelectedIndex = 0

            cmbPaperSize.Properties.Items.Add(My.Resources.Scanner_PaperSize_A4)
            cmbPaperSize.Properties.Items.Add(My.Resources.Scanner_PaperSize_B5)
            cmbPaperSize.Properties.Items.Add(My.Resources.Scanner_PaperSize_US_ltr)
            cmbPaperSize.Properties.Items.Add(My.Resources.Scanner_PaperSize_US_legal)
            cmbPaperSize.Properties.Items.Add(My.Resources.Scanner_PaperSize_A5)
            cmbPaperSize.Properties.Items.Add(My.Resources.Scanner_PaperSize_B4)
            cmbPaperSize.Properties.Items.Add(My.Resources.Scanner_PaperSize_B6)
            cmbPaperSize.Properties.Items.Add(My.Resources.Scanner_PaperSize_US_Ledger)
            cmbPaperSize.Properties.Items.Add(My.Resources.Scanner_PaperSize_US_Exec)
            cmbPaperSize.Properties.Items.Add(My.Resources.Scanner_PaperSize_A3)
            cmbPaperSize.Properties.Items.Add(My.Resources.Scanner_PaperSize_Auto)
            cmbPaperSize.Properties.Items.Add(My.Resources.Scanner_PaperSize_A0)
            cmbPaperSize.Properties.Items.Add(My.Resources.Scanner_PaperSize_A1)
            cmbPaperSize.Properties.Items.Add(My.Resources.Scanner_PaperSize_A2)
            cmbPaperSize.SelectedIndex = 0

            cmbQuality.Properties.Items.Add(My.Resources.Scanner_Quality_Fast)
            cmbQuality.Properties.Items.Add(My.Resources.Scanner_Quality_Normal)
            cmbQuality.Properties.Items.Add(My.Resources.Scanner_Quality_Good)
            cmbQuality.Properties.Items.Add(My.Resources.Scanner_Quality_Better)
            cmbQuality.Properties.Items.Add(My.Resources.Scanner_Quality_Best)
            cmbQuality.SelectedIndex = 0

            ' Appending to a TIFF offers only the two TIFF entries, with LZW (index 1)
            ' preselected. Appending to a PDF offers a single PDF entry at index 0. Any other
            ' append target leaves the list empty with no selection.
            If blnApndFlg Then
                If strsaveto.ToUpper(Cl_En).EndsWith("TIF") Or strsaveto.ToUpper(Cl_En).EndsWith("TIFF") Then
                    cmbFileFormat.Properties.Items.Add("TIFF - Black & White (*.tif)")
                    cmbFileFormat.Properties.Items.Add("TIFF- LZW (*.tif)")
                    cmbFileFormat.SelectedIndex = 1
                ElseIf strsaveto.ToUpper(Cl_En).EndsWith("PDF") Then
                    cmbFileFormat.Properties.Items.Add("PDF File (*.pdf)")
                    cmbFileFormat.SelectedIndex = 0
                End If
            Else
                cmbFileFormat.Properties.Items.Add("TIFF - Black & White (*.tif)")
                cmbFileFormat.Properties.Items.Add("TIFF- LZW (*.tif)")
                cmbFileFormat.Properties.Items.Add("PDF File (*.pdf)")
                cmbFileFormat.Properties.Items.Add("JPEG (*.jpg)")
                cmbFileFormat.Properties.Items.Add("Windows Bitmap File (*.bmp)")
                cmbFileFormat.Properties.Items.Add("Portable Network Graphics (*.png)")
                cmbFileFormat.SelectedIndex = 0
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)

        End Try
    End Sub
    ''' <summary>
    ''' Sets the scan resolution from the first of 100, 150, 200, 300 or 600 found in strdpi. If
    ''' none is found, the resolution is left unchanged. It has to run while the source is open.
    ''' </summary>
    Private Sub setresolution()
        Try
            If strdpi.Contains("100") Then
                oGdPictureImaging.TwainSetResolution(100)
            ElseIf (strdpi.Contains("150")) Then
                oGdPictureImaging.TwainSetResolution(150)
            ElseIf (strdpi.Contains("200")) Then
                oGdPictureImaging.TwainSetResolution(200)
            ElseIf (strdpi.Contains("300")) Then
                oGdPictureImaging.TwainSetResolution(300)
            ElseIf (strdpi.Contains("600")) Then
                oGdPictureImaging.TwainSetResolution(600)
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets pixel type by substring of strscanmode. Black and white uses 1 bit and gray uses 8
    ''' bits. Color sets only the pixel type, so the bit depth is left to the source. If no mode
    ''' matches, nothing changes.
    ''' </summary>
    Private Sub setscanmode()
        Try
            If strscanmode.Contains("Black and White") Then
                oGdPictureImaging.TwainSetPixelType(TwainPixelType.TwainPixelBW)
                oGdPictureImaging.TwainSetBitDepth(1)
            ElseIf strscanmode.Contains("Gray") Then
                oGdPictureImaging.TwainSetPixelType(TwainPixelType.TwainPixelGray)
                oGdPictureImaging.TwainSetBitDepth(8)
            ElseIf strscanmode.Contains("Color") Then
                oGdPictureImaging.TwainSetPixelType(TwainPixelType.TwainPixelColor)
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub
End Class
