' Partial form code that switches the scanner screen between a thumbnail view of scanned documents
' (the sylaLin control) and a single-page image view (GdViewer1), and keeps the document and page
' navigation buttons in step with the focused item. The two toggle handlers act only when their
' own button becomes checked, and each unchecks the other. They share form-level state: the loaded
' image handle Main_image_id, the current document and page counters, and the undo flags.
' setBarcode separately turns a comma-separated list of barcode type names into a matching list of
' numeric codes.
Imports SylaLin.My.Resources
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Columns
Imports DVImageViewer.Events
Imports DVImageViewer
Imports GalbeRio.ModMain

Partial Public Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Switches to thumbnail mode, and only when the button has just become checked; an uncheck
    ''' event does nothing here. Unchecking the page-view button below re-enters that button's
    ''' handler, which also ignores the uncheck.
    ''' </summary>
    Private Sub tbtnThumbnail_CheckedChanged(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnThumbnail.CheckedChanged
        Try
            If tbtnThumbnail.Checked = True Then
                tbtnPageView.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                tbtnThumbnail.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                ' Page view and thumbnail view are mutually exclusive, so the other toggle is
                ' cleared whenever both end up checked.
                If tbtnPageView.Checked = True AndAlso tbtnThumbnail.Checked = True Then
                    tbtnPageView.Checked = False
                End If
                tbstTotalPages.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                RibbonPage1.Text = Thumbnail_Hint
                ' Page-editing ribbon groups are hidden, while the document-level groups (reset,
                ' edit, rescan, merge) stay available in thumbnail mode.
                rpgClarity.Visible = False
                rpgImageCorr.Visible = False
                rpgDelete.Visible = False
                rpgOCR.Visible = False
                rpgColor.Visible = False
                rpgSplitPgview.Visible = False
                rpgReset.Visible = True
                rpgEdit.Visible = True
                rpgRescan.Visible = True
                rpgMerge.Visible = True
                ' The thumbnail control replaces the page viewer, so only one of the two is ever
                ' visible after this handler runs.
                sylaLin.Visible = True
                GdViewer1.Visible = False
                rpgHighlight.Visible = False

                ' The page image is freed when leaving page view. Main_image_id is an Integer, so
                ' comparing it with Nothing tests for a nonzero handle. Setting it back to 0 stops
                ' the page-view handler from releasing the same handle a second time.
                If Main_image_id <> Nothing Then
                    oGdPictureImaging.ReleaseGdPictureImage(Main_image_id)
                    GdViewer1.CloseDocument()
                    Main_image_id = 0
                End If
                SetBlns()
                ' Only the thumbnail zoom bar stays visible; the page zoom, pan, selection, fit
                ' and page/document navigation items apply only to the single-page viewer and are
                ' hidden.
                ttbarzoomth.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                ttbarzoompg.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                tbtnpan.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                tbtnZoom.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                tbtnAreaSelection.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                tbstPageno.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                tbtnFirstPg.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                tbtnPrevPg.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                tbtnNextPg.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                tbtnLastPg.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                tbtnPrevDoc.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                bstDoc.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                tbtnNextDoc.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                tbtnActualSize.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                tbtnFitHeight.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                tbtnFitWidth.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                tbtnfitpage.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                btnMousewheel.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                enable_disable_Ribbon(0)
                ' Pending undo steps (iundocntr above zero) are written out through
                ' SerialiseDataset when returning to thumbnails, and the counter restarts at zero.
                If iundocntr > 0 Then
                    SerialiseDataset()
                    iundocntr = 0
                End If
            End If
        Catch ex As Exception
            ' Any failure while switching views is logged to the scan log and not rethrown, so the
            ' form may be left partly switched.
            WriteLogError(LogLocation.ScanLog, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Removes entries from GdViewer1's built-in context menu by numeric id: 1 to 16 and 32 to 38.
    ''' Every call sits in one Try, so an exception on one id skips all the ids after it.
    ''' </summary>
    Private Sub remove_gdViewer_ContextMenus()
        Try
            GdViewer1.RemoveItemMenu(1)
            GdViewer1.RemoveItemMenu(2)
            GdViewer1.RemoveItemMenu(3)
            GdViewer1.RemoveItemMenu(4)
            GdViewer1.RemoveItemMenu(5)
            GdViewer1.RemoveItemMenu(6)
            GdViewer1.RemoveItemMenu(7)
            GdViewer1.RemoveItemMenu(8)
            GdViewer1.RemoveItemMenu(9)
            GdViewer1.RemoveItemMenu(10)
            GdViewer1.RemoveItemMenu(11)
            GdViewer1.RemoveItemMenu(12)
            GdViewer1.RemoveItemMenu(13)
            GdViewer1.RemoveItemMenu(14)
            GdViewer1.RemoveItemMenu(15)
            GdViewer1.RemoveItemMenu(16)
            GdViewer1.RemoveItemMenu(32)
            GdViewer1.RemoveItemMenu(33)
            GdViewer1.RemoveItemMenu(34)
            GdViewer1.RemoveItemMenu(35)
            GdViewer1.RemoveItemMenu(36)
            GdViewer1.RemoveItemMenu(37)
            GdViewer1.RemoveItemMenu(38)
        Catch ex As Exception
            WriteLogError(LogLocation.ScanLog, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Switches to single-page mode for the page focused in the thumbnail control, then loads that
    ''' page's image file into GdViewer1.
    ''' </summary>
    Private Sub tbtnPageView_CheckedChanged(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnPageView.CheckedChanged
        Try

            If tbtnPageView.Checked = True Then
                ' Nothing happens unless the thumbnail control has a focused page or document. An
                ' empty CHILD table also ends the handler early, which skips the final uncheck
                ' check at the bottom.
                If sylaLin.GetFocusedPageInfo IsNot Nothing OrElse sylaLin.GetFocusedDocInfo IsNot Nothing Then
                    If dsscan.Tables("CHILD").Rows.Count = 0 Then
                        Exit Sub
                    End If

                    ' With a document focused but no page, the viewer is moved to its current
                    ' position so that a page can become focused. With no document focused, the
                    ' handler exits.
                    If sylaLin.GetFocusedPageInfo Is Nothing And sylaLin.GetFocusedDocInfo IsNot Nothing Then
                        sylaLin.MovePosition(DVImageViewer.DVViewer.MoveTo.Current)
                    ElseIf sylaLin.GetFocusedDocInfo Is Nothing Then
                        Exit Sub
                    End If
                    If tbtnPageView.Checked = True AndAlso tbtnThumbnail.Checked = True Then
                        tbtnThumbnail.Checked = False
                    End If

                    tbstTotalPages.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                    tbtnThumbnail.Visibility = DevExpress.XtraBars.BarItemVisibility.Always

                    RibbonPage1.Text = Scanner_RibbonPagePg_Text
                    rpgClarity.Visible = True
                    rpgImageCorr.Visible = True
                    rpgDelete.Visible = True
                    rpgColor.Visible = True
                    rpgOCR.Visible = True
                    rpgReset.Visible = True
                    rpgEdit.Visible = False
                    rpgRescan.Visible = False
                    rpgMerge.Visible = False
                    rpgSplitPgview.Visible = True
                    rpgHighlight.Visible = True
                    ' The highlight, stamp and erase modes are reset so page view always opens
                    ' with no annotation tool active.
                    blnhighlight = False
                    blnstamp = False
                    blnerase = False
                    sylaLin.Visible = False
                    GdViewer1.Visible = True
                    GdViewer1.BringToFront()
                    ttbarzoomth.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                    ttbarzoompg.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                    tbtnpan.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                    tbtnZoom.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                    tbtnAreaSelection.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                    tbstPageno.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                    tbtnFirstPg.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                    tbtnPrevPg.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                    tbtnNextPg.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                    tbtnPrevDoc.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                    bstDoc.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                    tbtnNextDoc.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                    tbtnLastPg.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                    tbtnActualSize.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                    tbtnFitHeight.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                    tbtnFitWidth.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                    tbtnfitpage.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                    btnMousewheel.Visibility = DevExpress.XtraBars.BarItemVisibility.Always

                    ' Page id, file name and 1-based position are taken from the focused page. If
                    ' no page is focused, the earlier values stay in place, including
                    ' strCurrentfilename.
                    If sylaLin.GetFocusedPageInfo IsNot Nothing Then
                        iCurrtentPageID = sylaLin.GetFocusedPageInfo.PageId
                        strCurrentfilename = sylaLin.GetFocusedPageInfo.FileName
                        iDoc_CrntPg = sylaLin.CurrentPagePosition
                    End If

                    iDocPageCount = sylaLin.GetFocusedDocumentPageCount
                    ' The document position is found by the focused document's id among the MASTER
                    ' rows. For example, the second of five documents gives the caption text
                    ' "2/5", and page 3 of 4 gives "3/4".
                    Dim ifocDoc As Integer = sylaLin.GetFocusedDocInfo.DocId
                    iDocCnt = dsscan.Tables("MASTER").Rows.Count
                    iCrntDoc = CurrentDocIndx(ifocDoc)
                    bstDoc.Caption = Scanner_bstDoc_Caption & " " & iCrntDoc & "/" & iDocCnt
                    tbstPageno.Caption = App_Page & ": " & iDoc_CrntPg & "/" & iDocPageCount
                    ' Must run after iDocCnt, iCrntDoc, iDoc_CrntPg and iDocPageCount are set
                    ' above, because the navigation button states are computed from them.
                    enable_Disable_prevNext()
                    Enable_Disable_Menus_Pageview(0)
                    ' During an undo, the image already shown is kept. Only the flag is cleared,
                    ' so the next page-view switch reloads the image from file.
                    If blnundoaction = False Then

                        ' The previous image handle is released before a new one is created, so
                        ' that only one loaded page image is held at a time.
                        If Main_image_id <> Nothing Then
                            oGdPictureImaging.ReleaseGdPictureImage(Main_image_id)
                        End If

                        If strCurrentfilename <> "" Then

                            ' A returned handle of zero counts as a failed load, and the viewer is
                            ' left unchanged.
                            Main_image_id = oGdPictureImaging.CreateGdPictureImageFromFile(strCurrentfilename)
                            If Main_image_id <> Nothing Then
                                GdViewer1.SetLicenseNumber("YOUR_GDPICTURE_LICENSE_KEY")
                                GdViewer1.DisplayFromGdPictureImage(Main_image_id)
                                ' Each newly shown page starts fitted to the viewer width.
                                GdViewer1.ZoomMode = GdPicture10.ViewerZoomMode.ZoomModeWidthViewer
                            End If
                        End If
                    Else
                        blnundoaction = False
                    End If

                End If
            End If
            ' If no page ended up focused, the page-view button is unchecked again so it does not
            ' stay checked with no page on screen.
            If sylaLin.GetFocusedPageInfo Is Nothing Then
                tbtnPageView.Checked = False
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.ScanLog, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Enables the document and page navigation buttons from the 1-based counters set by the
    ''' page-view handler. It reads the state but does not change it.
    ''' </summary>
    Private Sub enable_Disable_prevNext()
        Try
            ' With zero or one document, every document navigation button is disabled on both
            ' toolbars, including the first/last document items on the second toolbar.
            If iDocCnt <= 1 Then
                tbtnPrevDoc.Enabled = False
                tbtnNextDoc.Enabled = False
                tbtnPrevDoc11.Enabled = False
                tbtnNextDoc11.Enabled = False
                tbtnDocFirst11.Enabled = False
                tbtnlastdoc11.Enabled = False
            Else
                ' On the first document only forward moves are possible; on the last only backward
                ' moves are. For example, iDocCnt = 3 and iCrntDoc = 3 enables previous/first and
                ' disables next/last. A middle document enables them all.
                If iCrntDoc = 1 Then

                    tbtnPrevDoc.Enabled = False
                    tbtnDocFirst11.Enabled = False
                    tbtnPrevDoc11.Enabled = False

                    tbtnNextDoc.Enabled = True
                    tbtnlastdoc11.Enabled = True
                    tbtnNextDoc11.Enabled = True
                ElseIf iCrntDoc = iDocCnt Then
                    tbtnPrevDoc.Enabled = True
                    tbtnPrevDoc11.Enabled = True
                    tbtnDocFirst11.Enabled = True
                    tbtnNextDoc.Enabled = False
                    tbtnNextDoc11.Enabled = False
                    tbtnlastdoc11.Enabled = False
                Else
                    tbtnNextDoc.Enabled = True
                    tbtnPrevDoc.Enabled = True
                    tbtnPrevDoc11.Enabled = True
                    tbtnDocFirst11.Enabled = True
                    tbtnNextDoc11.Enabled = True
                    tbtnlastdoc11.Enabled = True
                End If
            End If

            ' The same rule is applied to pages. With iDocPageCount = 4 and iDoc_CrntPg = 1,
            ' first/previous are disabled and next/last are enabled. A document of one page
            ' disables all four buttons.
            If iDocPageCount <= 1 Then
                tbtnPrevPg.Enabled = False
                tbtnNextPg.Enabled = False
                tbtnFirstPg.Enabled = False
                tbtnLastPg.Enabled = False

            Else
                If iDoc_CrntPg = 1 Then
                    tbtnPrevPg.Enabled = False
                    tbtnFirstPg.Enabled = False

                    tbtnLastPg.Enabled = True
                    tbtnNextPg.Enabled = True

                ElseIf iDoc_CrntPg = iDocPageCount Then
                    tbtnPrevPg.Enabled = True
                    tbtnFirstPg.Enabled = True

                    tbtnLastPg.Enabled = False
                    tbtnNextPg.Enabled = False
                Else
                    tbtnPrevPg.Enabled = True
                    tbtnFirstPg.Enabled = True
                    tbtnLastPg.Enabled = True
                    tbtnNextPg.Enabled = True
                End If
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.ScanLog, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The ribbon group's caption button opens PopupMenu1 at the current mouse position.
    ''' </summary>
    Private Sub rpgClarity_CaptionButtonClick(sender As Object, e As DevExpress.XtraBars.Ribbon.RibbonPageGroupEventArgs) Handles rpgClarity.CaptionButtonClick
        Try
            PopupMenu1.ShowPopup(Cursor.Position)


        Catch ex As Exception
            WriteLogError(LogLocation.ScanLog, ex)
        End Try
    End Sub

    Private Sub BarButtonItem52_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem52.ItemClick
        Try

        Catch ex As Exception
            WriteLogError(LogLocation.ScanLog, ex)
        End Try
    End Sub
    ' Code 39 | Code 93 | Industrial 2 of 5 | Inverted 2 of 5 | Interleaved 2 of 5 | Iata 2 of 5 | Matrix 2 of 5 | Codabar | Bcd Matrix | DataLogic 2 of 5 | Code 128 | EAN 8 | EAN 13 | UPC Version A | UPC Version B | ADD 2 | ADD 5

    Private Function setBarcode(ByVal strbrcd As String) As String

        ' Converts a comma-separated list of barcode type names into a comma-separated list of
        ' numeric codes, in the same order as the names. Each code is a single power of two.
        Dim split As String()
        Dim strSplit As String = ""
        Try
            ' Each name is trimmed before it is compared, so spaces after the commas do not
            ' matter. The comparison is case-sensitive: "code 39" does not match "Code 39".
            split = strbrcd.Split(","c)
            For i As Integer = 0 To split.Length - 1
                ' Each matched name adds its code to the output, preceded by a comma unless it is
                ' the first. For example, "Code 39, EAN 13" becomes "32,32768". Duplicate names
                ' produce duplicate codes.
                If split(i).Trim() = "Code 39" Then
                    If strSplit = "" Then
                        strSplit = CStr(32)
                    Else
                        strSplit = strSplit & "," & CStr(32)
                    End If

                ElseIf split(i).Trim() = "Code 93" Then
                    If strSplit = "" Then
                        strSplit = CStr(16384)
                    Else
                        strSplit = strSplit & "," & CStr(16384)
                    End If

                ElseIf split(i).Trim() = "Industrial 2 of 5" Then
                    If strSplit = "" Then
                        strSplit = CStr(1)
                    Else
                        strSplit = strSplit & "," & CStr(1)
                    End If

                ElseIf split(i).Trim() = "Inverted 2 of 5" Then
                    If strSplit = "" Then
                        strSplit = CStr(2)
                    Else
                        strSplit = strSplit & "," & CStr(2)
                    End If

                ElseIf split(i).Trim() = "Interleaved 2 of 5" Then
                    If strSplit = "" Then
                        strSplit = CStr(4)
                    Else
                        strSplit = strSplit & "," & CStr(4)
                    End If

                ElseIf split(i).Trim() = "Iata 2 of 5" Then
                    If strSplit = "" Then
                        strSplit = CStr(8)
                    Else
                        strSplit = strSplit & "," & CStr(8)
                    End If

                ElseIf split(i).Trim() = "Matrix 2 of 5" Then
                    If strSplit = "" Then
                        strSplit = CStr(16)
                    Else
                        strSplit = strSplit & "," & CStr(16)
                    End If

                ElseIf split(i).Trim() = "Codabar" Then
                    If strSplit = "" Then
                        strSplit = CStr(64)
                    Else
                        strSplit = strSplit & "," & CStr(64)
                    End If

                ElseIf split(i).Trim() = "Bcd Matrix" Then
                    If strSplit = "" Then
                        strSplit = CStr(128)
                    Else
                        strSplit = strSplit & "," & CStr(128)
                    End If

                ElseIf split(i).Trim() = "DataLogic 2 of 5" Then
                    If strSplit = "" Then
                        strSplit = CStr(256)
                    Else
                        strSplit = strSplit & "," & CStr(256)
                    End If

                ElseIf split(i).Trim() = "Code 128" Then
                    If strSplit = "" Then
                        strSplit = CStr(4096)
                    Else
                        strSplit = strSplit & "," & CStr(4096)
                    End If

                ElseIf split(i).Trim() = "EAN 8" Then
                    If strSplit = "" Then
                        strSplit = CStr(131072)
                    Else
                        strSplit = strSplit & "," & CStr(131072)
                    End If

                ElseIf split(i).Trim() = "EAN 13" Then
                    If strSplit = "" Then
                        strSplit = CStr(32768)
                    Else
                        strSplit = strSplit & "," & CStr(32768)
                    End If

                ElseIf split(i).Trim() = "UPC Version A" Then
                    If strSplit = "" Then
                        strSplit = CStr(65536)
                    Else
                        strSplit = strSplit & "," & CStr(65536)
                    End If

                ElseIf split(i).Trim() = "UPC Version B" Then
                    If strSplit = "" Then
                        strSplit = CStr(262144)
                    Else
                        strSplit = strSplit & "," & CStr(262144)
                    End If


                ElseIf split(i).Trim() = "ADD 2" Then
                    If strSplit = "" Then
                        strSplit = CStr(1048576)
                    Else
                        strSplit = strSplit & "," & CStr(1048576)
                    End If

                ElseIf split(i).Trim() = "ADD 5" Then
                    If strSplit = "" Then
                        strSplit = CStr(524288)
                    Else
                        strSplit = strSplit & "," & CStr(524288)
                    End If
                Else
                    ' Any name that matches no entry still adds an item with the value 0, so the
                    ' output has one item per input name. An empty input string splits into one
                    ' empty name and returns "0".
                    If strSplit = "" Then
                        strSplit = CStr(0)
                    Else
                        strSplit = strSplit & "," & CStr(0)
                    End If
                End If
            Next


            ' The result is assigned only after the loop finishes. If an exception is logged
            ' instead, for example when strbrcd is Nothing, the function returns Nothing.
            setBarcode = strSplit

        Catch ex As Exception
            WriteLogError(LogLocation.ScanLog, ex)
        End Try
    End Function


End Class
