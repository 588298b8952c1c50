' Image-tool handlers for the scanner form's viewer toolbar: choosing what the mouse wheel does,
' filling page edges with a solid colour on one page or on every page, toggling a redaction
' selection mode, removing punch holes, and loading a flag picker from the database. The editing
' handlers share one flow. Each alters the in-memory image identified by Main_image_id and
' redisplays it in GdViewer1. Each then appends a row to dtChanges keyed by the next pkChangeid,
' calls ShowPageAfterChanges, and passes the touched page IDs to sylaLin.UpdateImage. The margins
' and colour read by both fill handlers are fields that the settings handler updates from its
' dialog.
Imports GalbeRio.ModMain
Imports GdPicture10
Imports DevExpress.XtraEditors.Controls
Imports GalbeRio
Imports DevExpress.XtraEditors

Partial Public Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' The three wheel-mode buttons behave as a radio group. Each handler sets the viewer's wheel
    ''' mode and releases the Down state of the other two buttons. It does not set the Down state of
    ''' the button that was clicked.
    ''' </summary>
    Private Sub btnMouseWheelPageChanging_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnMouseWheelPageChanging.ItemClick
        Try
            GdViewer1.MouseWheelMode = ViewerMouseWheelMode.ViewerMouseWheelModeChangePage
            btnMouseWheelZoomChange.Down = False
            btnMouseWheelPageScroll.Down = False
        Catch ex As Exception
            ' Every handler here logs the exception and swallows it. A failure part-way leaves
            ' earlier steps in place, for example an image already redrawn but with no change row
            ' recorded.
            WriteLogError(LogLocation.Errorlog, ex)
        End Try
    End Sub

    Private Sub btnMouseWheelPageScroll_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnMouseWheelPageScroll.ItemClick
        Try
            GdViewer1.MouseWheelMode = ViewerMouseWheelMode.ViewerMouseWheelModeChangeScroll
            btnMouseWheelPageChanging.Down = False
            btnMouseWheelZoomChange.Down = False
        Catch ex As Exception
            WriteLogError(LogLocation.Errorlog, ex)
        End Try
    End Sub

    Private Sub btnMouseWheelZoomChange_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnMouseWheelZoomChange.ItemClick
        Try
            GdViewer1.MouseWheelMode = ViewerMouseWheelMode.ViewerMouseWheelModeChangeZoom
            btnMouseWheelPageChanging.Down = False
            btnMouseWheelPageScroll.Down = False
        Catch ex As Exception
            WriteLogError(LogLocation.Errorlog, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills a band along each edge of the current page with Edge_fillupColor. For example, with a
    ''' width of 2480 and Edge_fillupRight = 50, the right band starts at x = 2430 and is 50 pixels
    ''' wide, so it ends exactly at the image edge. The bottom band uses hheight - Edge_fillupBottom
    ''' in the same way. The top and left bands both start at 0,0 and overlap in the corner.
    ''' </summary>
    Private Sub tbtnEdgeFillup_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnEdgeFillup.ItemClick
        Try
            ' Clears any selection rectangle on the viewer before the image is changed.
            GdViewer1.ClearRect()
            Dim hwidth As Integer
            Dim hheight As Integer
            hwidth = oGdPictureImaging.GetWidth(Main_image_id)
            hheight = oGdPictureImaging.GetHeight(Main_image_id)
            ' The four rectangles are drawn identically in all three branches; only the conversion
            ' afterwards differs. Bitonal pages go back to 1 bpp, pages in the GRAY_BLACKIS3
            ' colour space go to 8-bit greyscale, and all other pages keep whatever format the
            ' drawing left.
            If oGdPictureImaging.IsBitonal(Main_image_id) Then
                oGdPictureImaging.DrawFilledRectangle(Main_image_id, 0, 0, hwidth, CInt(Edge_fillupTop), Edge_fillupColor, False) 'Top
                oGdPictureImaging.DrawFilledRectangle(Main_image_id, 0, 0, CInt(Edge_fillupLeft), hheight, Edge_fillupColor, False) 'Left
                oGdPictureImaging.DrawFilledRectangle(Main_image_id, CInt(hwidth - Edge_fillupRight), 0, CInt(Edge_fillupRight), hheight, Edge_fillupColor, False) 'Right
                oGdPictureImaging.DrawFilledRectangle(Main_image_id, 0, CInt(hheight - Edge_fillupBottom), hwidth, CInt(Edge_fillupBottom), Edge_fillupColor, False) 'Bottom
                oGdPictureImaging.ConvertTo1Bpp(Main_image_id)
            ElseIf oGdPictureImaging.GetImageColorSpace(Main_image_id) = ImageColorSpace.ImageColorSpaceGRAY_BLACKIS3 Then
                oGdPictureImaging.DrawFilledRectangle(Main_image_id, 0, 0, hwidth, CInt(Edge_fillupTop), Edge_fillupColor, False) 'Top
                oGdPictureImaging.DrawFilledRectangle(Main_image_id, 0, 0, CInt(Edge_fillupLeft), hheight, Edge_fillupColor, False) 'Left
                oGdPictureImaging.DrawFilledRectangle(Main_image_id, CInt(hwidth - Edge_fillupRight), 0, CInt(Edge_fillupRight), hheight, Edge_fillupColor, False) 'Right
                oGdPictureImaging.DrawFilledRectangle(Main_image_id, 0, CInt(hheight - Edge_fillupBottom), hwidth, CInt(Edge_fillupBottom), Edge_fillupColor, False) 'Bottom
                oGdPictureImaging.ConvertTo8BppGrayScaleAdv(Main_image_id)
            Else
                oGdPictureImaging.DrawFilledRectangle(Main_image_id, 0, 0, hwidth, CInt(Edge_fillupTop), Edge_fillupColor, False) 'Top
                oGdPictureImaging.DrawFilledRectangle(Main_image_id, 0, 0, CInt(Edge_fillupLeft), hheight, Edge_fillupColor, False) 'Left
                oGdPictureImaging.DrawFilledRectangle(Main_image_id, CInt(hwidth - Edge_fillupRight), 0, CInt(Edge_fillupRight), hheight, Edge_fillupColor, False) 'Right
                oGdPictureImaging.DrawFilledRectangle(Main_image_id, 0, CInt(hheight - Edge_fillupBottom), hwidth, CInt(Edge_fillupBottom), Edge_fillupColor, False) 'Bottom
            End If
            ' The viewer is refreshed from the edited image before the change is recorded, so the
            ' user sees the result even if recording throws.
            GdViewer1.DisplayFromGdPictureImage(Main_image_id)

            ' PKID takes pkChangeid + 1 and pkChangeid is then advanced, so each row gets a new
            ' key; pkChangeid 7 gives PKID 8 and leaves the counter at 8. DSNAME comes from
            ' dscounter, so 3 gives "Scannerxml_3.xml". UNDOFLAG starts at 0.
            Dim drVersion As DataRow = dtChanges.NewRow()
            drVersion("PKID") = pkChangeid + 1
            pkChangeid = pkChangeid + 1
            drVersion("ACTIONID") = ActionId.CleanUP
            drVersion("VIEWMODE") = 1
            drVersion("DSNAME") = "Scannerxml_" & dscounter & ".xml"
            drVersion("UNDOFLAG") = 0
            drVersion("CURRENT_PAGENAME") = strCurrentfilename
            drVersion("PAGEID") = iCurrtentPageID
            drVersion("ACTION NAME") = My.Resources.Scanner_dtchanges_act_edgefill
            dtChanges.Rows.Add(drVersion)
            ' Runs after the row is added. SetBlns follows, then UpdateImage receives a list
            ' holding only the current page ID.
            ShowPageAfterChanges()
            SetBlns()
            Dim arrpgids As New ArrayList
            arrpgids.Add(iCurrtentPageID)
            sylaLin.UpdateImage(arrpgids)
        Catch ex As Exception
            WriteLogError(LogLocation.Errorlog, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the edge settings dialog, seeded with the current margins and colour. The five fields
    ''' change only when the dialog returns OK, so cancelling keeps the previous values. The Using
    ''' block disposes the dialog on both paths. Each EditValue is assigned directly, relying on
    ''' Visual Basic's implicit conversion into the field.
    ''' </summary>
    Private Sub tbtnSettingsEdgeFillup_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnSettingsEdgeFillup.ItemClick
        Try
            Using frmedgefill As New frmEdgeFillup(Edge_fillupTop, Edge_fillupBottom, Edge_fillupLeft, Edge_fillupRight, Edge_fillupColor)
                If frmedgefill.ShowDialog = DialogResult.OK Then
                    Edge_fillupBottom = frmedgefill.tbtnBottom.EditValue
                    Edge_fillupLeft = frmedgefill.tbtnLeft.EditValue
                    Edge_fillupRight = frmedgefill.tbtnRight.EditValue
                    Edge_fillupTop = frmedgefill.tbtnTop.EditValue
                    Edge_fillupColor = frmedgefill.tbtnColor.EditValue
                End If
            End Using
        Catch ex As Exception
            WriteLogError(LogLocation.Errorlog, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same edge fill to every row of the CHILD table by loading each row's file into
    ''' Main_image_id in turn. Afterwards it reloads the page that was current before the loop. The
    ''' current page ID and file name are saved first because the loop overwrites iCurrtentPageID,
    ''' strCurrentfilename and Main_image_id on each pass.
    ''' </summary>
    Private Sub tbtnApplytoAllEdgeFillup_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnApplytoAllEdgeFillup.ItemClick
        Try
            Dim arrpgids As New ArrayList
            Dim strCurrentfilename1 As String
            GdViewer1.GetRectCoordinatesOnDocument(x1, y1, wd, ht1)
            Dim iCurrentpageID1 As Integer = iCurrtentPageID
            strCurrentfilename1 = strCurrentfilename
            For Each drow As DataRow In dsscan.Tables("CHILD").Rows
                tbtnUndo.Enabled = True
                ' Releases the previous image before the next file is loaded into the same
                ' Main_image_id, so each page's image is freed before the ID is reused.
                oGdPictureImaging.ReleaseGdPictureImage(Main_image_id)
                iCurrtentPageID = CInt(drow("PAGEID"))
                strCurrentfilename = CStr(drow("FILENAME"))
                Main_image_id = oGdPictureImaging.CreateGdPictureImageFromFile(strCurrentfilename)
                ' The code treats an ID of 0 as a failed load. That page is skipped entirely: it
                ' gets no change row and is not passed to UpdateImage.
                If Main_image_id = 0 Then Continue For
                Dim hwidth As Integer
                Dim hheight As Integer
                GdViewer1.ClearRect()
                hwidth = oGdPictureImaging.GetWidth(Main_image_id)
                hheight = oGdPictureImaging.GetHeight(Main_image_id)
                ' Same three-way branch as the single-page fill. Each page's own format decides
                ' the conversion, so a set that mixes bitonal and colour pages is handled page by
                ' page.
                If oGdPictureImaging.IsBitonal(Main_image_id) Then
                    oGdPictureImaging.DrawFilledRectangle(Main_image_id, 0, 0, hwidth, CInt(Edge_fillupTop), Edge_fillupColor, False) 'Top
                    oGdPictureImaging.DrawFilledRectangle(Main_image_id, 0, 0, CInt(Edge_fillupLeft), hheight, Edge_fillupColor, False) 'Left
                    oGdPictureImaging.DrawFilledRectangle(Main_image_id, CInt(hwidth - Edge_fillupRight), 0, CInt(Edge_fillupRight), hheight, Edge_fillupColor, False) 'Right
                    oGdPictureImaging.DrawFilledRectangle(Main_image_id, 0, CInt(hheight - Edge_fillupBottom), hwidth, CInt(Edge_fillupBottom), Edge_fillupColor, False) 'Bottom
                    oGdPictureImaging.ConvertTo1Bpp(Main_image_id)
                ElseIf oGdPictureImaging.GetImageColorSpace(Main_image_id) = ImageColorSpace.ImageColorSpaceGRAY_BLACKIS3 Then
                    oGdPictureImaging.DrawFilledRectangle(Main_image_id, 0, 0, hwidth, CInt(Edge_fillupTop), Edge_fillupColor, False) 'Top
                    oGdPictureImaging.DrawFilledRectangle(Main_image_id, 0, 0, CInt(Edge_fillupLeft), hheight, Edge_fillupColor, False) 'Left
                    oGdPictureImaging.DrawFilledRectangle(Main_image_id, CInt(hwidth - Edge_fillupRight), 0, CInt(Edge_fillupRight), hheight, Edge_fillupColor, False) 'Right
                    oGdPictureImaging.DrawFilledRectangle(Main_image_id, 0, CInt(hheight - Edge_fillupBottom), hwidth, CInt(Edge_fillupBottom), Edge_fillupColor, False) 'Bottom
                    oGdPictureImaging.ConvertTo8BppGrayScaleAdv(Main_image_id)
                Else
                    oGdPictureImaging.DrawFilledRectangle(Main_image_id, 0, 0, hwidth, CInt(Edge_fillupTop), Edge_fillupColor, False) 'Top
                    oGdPictureImaging.DrawFilledRectangle(Main_image_id, 0, 0, CInt(Edge_fillupLeft), hheight, Edge_fillupColor, False) 'Left
                    oGdPictureImaging.DrawFilledRectangle(Main_image_id, CInt(hwidth - Edge_fillupRight), 0, CInt(Edge_fillupRight), hheight, Edge_fillupColor, False) 'Right
                    oGdPictureImaging.DrawFilledRectangle(Main_image_id, 0, CInt(hheight - Edge_fillupBottom), hwidth, CInt(Edge_fillupBottom), Edge_fillupColor, False) 'Bottom
                End If
                GdViewer1.DisplayFromGdPictureImage(Main_image_id)
                ' Each page gets its own dtChanges row with its own PKID, all under the same
                ' DSNAME. Unlike the single-page handler, SetBlns is not called here.
                Dim drVersion As DataRow = dtChanges.NewRow()
                drVersion("PKID") = pkChangeid + 1
                pkChangeid = pkChangeid + 1
                drVersion("ACTIONID") = ActionId.CleanUP
                drVersion("VIEWMODE") = 1
                drVersion("DSNAME") = "Scannerxml_" & dscounter & ".xml"
                drVersion("UNDOFLAG") = 0
                drVersion("CURRENT_PAGENAME") = strCurrentfilename
                drVersion("PAGEID") = iCurrtentPageID
                drVersion("ACTION NAME") = My.Resources.Scanner_dtchanges_act_edgefill
                dtChanges.Rows.Add(drVersion)
                ShowPageAfterChanges()
                ' Page IDs accumulate so that UpdateImage runs once after the loop with every
                ' edited page. For example, pages 4, 5 and 6 produce one call with a three-item
                ' list.
                arrpgids.Add(iCurrtentPageID)
            Next
            ' Hides the crop bar and puts the viewer back into zoom mode once all pages are done.
            BarCrop.Visible = False
            GdViewer1.MouseMode = ViewerMouseMode.ViewerMouseModeZoom
            sylaLin.UpdateImage(arrpgids)
            GdViewer1.ClearRect()
            ' Finds the CHILD row for the page that was current before the loop. The saved Integer
            ' is compared against PAGEID converted to Long. Only the first match is loaded,
            ' because of Exit For, and it is displayed only if the load returns a non-zero ID. If
            ' no row matches, Main_image_id still holds the last page loaded by the loop.
            Dim dr123 = From row In dsscan.Tables("CHILD")
                        Select row Where CLng(row("PAGEID")) = iCurrentpageID1
            If dr123.Count > 0 Then
                oGdPictureImaging.ReleaseGdPictureImage(Main_image_id)
                For Each drgetrow As DataRow In dr123
                    strCurrentfilename = CStr(drgetrow("FILENAME"))
                    Main_image_id = oGdPictureImaging.CreateGdPictureImageFromFile(strCurrentfilename)
                    If Main_image_id > 0 Then
                        GdViewer1.CloseDocument()
                        GdViewer1.DisplayFromGdPictureImage(Main_image_id)
                    End If
                    Exit For
                Next
            End If
            ' The saved page ID is restored whether or not its row was found and reloaded.
            iCurrtentPageID = iCurrentpageID1
        Catch ex As Exception
            WriteLogError(LogLocation.Errorlog, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles redaction mode, tracked by blnredact. Entering switches the viewer to selection mode
    ''' so a rectangle can be drawn. Leaving returns it to zoom mode and releases the button. The
    ''' cursor is reset to the form's default in both cases.
    ''' </summary>
    Private Sub tbtnRedact_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnRedact.ItemClick
        Try
            If blnredact = False Then
                blnredact = True
                GdViewer1.Cursor = Me.DefaultCursor
                GdViewer1.MouseMode = ViewerMouseMode.ViewerMouseModeSelection
            Else
                GdViewer1.Cursor = Me.DefaultCursor
                GdViewer1.MouseMode = ViewerMouseMode.ViewerMouseModeZoom
                tbtnRedact.Down = False
                blnredact = False
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Errorlog, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Removes punch holes from all margins of the current page. A page that is not bitonal is
    ''' first confirmed with the user through message A403; answering No changes and records
    ''' nothing. A bitonal page is processed without asking. Both paths then record a
    ''' RemoveHolePunch row and update the single current page, as the edge fill does.
    ''' </summary>
    Private Sub tbtnRemovePunchHole_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnRemovePunchHole.ItemClick
        Try
            If oGdPictureImaging.IsBitonal(Main_image_id) = False Then
                If XtraMessageBox.Show(Message("A403") _
                                   , strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    ' The conversion to 1 bpp happens before RemoveHolePunch and is not reversed,
                    ' so a colour or grey page stays bitonal afterwards.
                    oGdPictureImaging.ConvertTo1Bpp(Main_image_id)
                    oGdPictureImaging.RemoveHolePunch(Main_image_id, HolePunchMargins.HolePunchMarginsAll)
                    GdViewer1.DisplayFromGdPictureImage(Main_image_id)
                    Dim drVersion As DataRow = dtChanges.NewRow()
                    drVersion("PKID") = pkChangeid + 1
                    pkChangeid = pkChangeid + 1
                    drVersion("ACTIONID") = ActionId.RemoveHolePunch
                    drVersion("VIEWMODE") = 1
                    drVersion("DSNAME") = "Scannerxml_" & dscounter & ".xml"
                    drVersion("UNDOFLAG") = 0
                    drVersion("CURRENT_PAGENAME") = strCurrentfilename
                    drVersion("PAGEID") = iCurrtentPageID
                    drVersion("ACTION NAME") = My.Resources.Scanner_dtchanges_act_removepunchholes
                    dtChanges.Rows.Add(drVersion)
                    ShowPageAfterChanges()
                    SetBlns()
                    Dim arrpgids As New ArrayList
                    arrpgids.Add(iCurrtentPageID)
                    sylaLin.UpdateImage(arrpgids)
                End If
            Else
                oGdPictureImaging.RemoveHolePunch(Main_image_id, HolePunchMargins.HolePunchMarginsAll)
                GdViewer1.DisplayFromGdPictureImage(Main_image_id)
                Dim drVersion As DataRow = dtChanges.NewRow()
                drVersion("PKID") = pkChangeid + 1
                pkChangeid = pkChangeid + 1
                drVersion("ACTIONID") = ActionId.RemoveHolePunch
                drVersion("VIEWMODE") = 1
                drVersion("DSNAME") = "Scannerxml_" & dscounter & ".xml"
                drVersion("UNDOFLAG") = 0
                drVersion("CURRENT_PAGENAME") = strCurrentfilename
                drVersion("PAGEID") = iCurrtentPageID
                drVersion("ACTION NAME") = My.Resources.Scanner_dtchanges_act_removepunchholes
                dtChanges.Rows.Add(drVersion)
                ShowPageAfterChanges()
                SetBlns()
                Dim arrpgids As New ArrayList
                arrpgids.Add(iCurrtentPageID)
                sylaLin.UpdateImage(arrpgids)
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.Errorlog, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills an image combo box from FLAGMASTER. A blank item with value -1 and no image comes
    ''' first. Then there is one item per row, with FLGNAME as the caption, FLAGID as the value and
    ''' FLAGIMAGEID as the image index into ImgFlag. ImgFlag is assigned before the items are added.
    ''' An empty table leaves only the blank item.
    ''' </summary>
    Public Sub FillFlag(ByRef cmbicon As ImageComboBoxEdit)
        Try
            cmbicon.Properties.Items.Clear()
            cmbicon.Properties.SmallImages = ImgFlag
            Dim dtImages As DataTable = objdb.cmdDataTable("SELECT FLAGID,FLAGIMAGEID,FLGNAME FROM FLAGMASTER")
            cmbicon.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", -1, -1)})
            For count As Integer = 0 To dtImages.Rows.Count - 1
                cmbicon.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(dtImages.Rows(count)("FLGNAME"), dtImages.Rows(count)("FLAGID"), dtImages.Rows(count)("FLAGIMAGEID"))})
            Next
            ' The table is disposed once all its rows have been read into items.
            dtImages.Dispose()
            ' Selects the blank item with value -1, so the box starts with no flag chosen.
            cmbicon.Value = -1
        Catch ex As Exception
            ' A failed query or item build is logged here and the box may be left partly filled.
            WriteLogError(LogLocation.Errorlog, ex)
        End Try
    End Sub

End Class
