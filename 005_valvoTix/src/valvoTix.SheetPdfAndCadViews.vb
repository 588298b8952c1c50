' Handles the toolbar, search and mouse events of the spreadsheet, PDF and CAD viewers hosted in
' this user control, and passes their activity to the host through the AuditEventChanged and
' DocumentCheckout events. Export and print first check the user's read right on FileID and then
' raise an audit record carrying FileID. Checkout only packages FileID and FileName for the host
' to act on. Sheet and PDF text search keep state between calls (the last search string plus a
' result index or occurrence counter), so repeating the same search steps to the next match. Most
' handlers catch any exception and write it to the exception log instead of letting it reach the
' host.
Imports System.ComponentModel
Imports DevExpress.Spreadsheet
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports dvEmailReader
Imports dvEmailReader.dvEmailReader
Imports valvoTix.AuditEventArg

Partial Public Class valvoTix
    Inherits System.Windows.Forms.UserControl


#Region "Spread Sheet Designer"


#End Region


#Region "PDF Designer"

#End Region

#Region "CAD Designer"

#End Region

#Region "Spread Sheet Events"

    ''' <summary>
    ''' Exports the active spreadsheet view to a PDF file the user picks, then raises an Export
    ''' audit record holding the chosen path.
    ''' </summary>
    Private Sub tbSSExportPDF_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbSSExportPDF.ItemClick
        Try

            ' Without read right on FileID the user gets a warning and nothing is exported or
            ' audited.
            If FileFolderRight(FileID, mainMod.RIGHT.READ, UserID) = False Then
                XtraMessageBox.Show(My.Resources.A49, GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If


            Using saveFileDialog As New SaveFileDialog()
            saveFileDialog.DefaultExt = "pdf"
            saveFileDialog.Filter = "PDF Files|*.pdf"
            ' The suggested file name comes from GetVersionAppendFileName, and the user may change
            ' it in the dialog.
            saveFileDialog.FileName = GetVersionAppendFileName()


            If saveFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' ExportPath is a class field, so the last chosen export path stays readable by
                ' other code after this handler returns.
                ExportPath = saveFileDialog.FileName

                ' Paths longer than 256 characters are refused after the dialog closes, so no file
                ' is written and no audit record is raised.
                If ExportPath.Length > 256 Then
                    XtraMessageBox.Show(My.Resources.A99, GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                SheetViewer.ExportToPdf(ExportPath)



                ' The audit record is raised only after ExportToPdf returns normally. If the
                ' export throws, the outer Catch logs it and neither the audit nor the success
                ' message happens.
                Dim evenit As AuditEventArg = New AuditEventArg
                evenit.FileId = FileID
                evenit.AuditType = AuditEvent.Export
                evenit.ExportLocation = ExportPath
                RaiseEvent AuditEventChanged(evenit)

                XtraMessageBox.Show(My.Resources.EX1, GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            End Using

        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Does no checkout itself. It hands the current FileID and FileName to whatever handles
    ''' DocumentCheckout.
    ''' </summary>
    Private Sub tbSSCheckout_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbSSCheckout.ItemClick
        Try

            Dim DocumentCheckout As New DocumentCheckoutArg
            DocumentCheckout.FileID = FileID
            DocumentCheckout.FileName = FileName
            RaiseEvent DocumentCheckout(DocumentCheckout)

        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Steps through case-insensitive, partial-cell matches in the active worksheet, one match per
    ''' call. Example with three matches for the same term: calls select results 0, 1 and 2. The
    ''' fourth call indexes past the end, shows the not-found message and resets the index, so the
    ''' fifth call selects result 0 again.
    ''' </summary>
    Private Sub SearchSpreadSheetWord(strText As String, Optional blnShowMessage As Boolean = True)
        Try
            If strText = "" Then Exit Sub

            ' Results are rebuilt only when the term changes. Repeating the same term reuses
            ' searchSSResultCell and advances LastSSOccurance.
            If LastSSString <> strText Then
                Dim options = New SearchOptions()

                options.MatchCase = False
                options.MatchEntireCellContents = False

                ' The results are copied into a list so they can be addressed by index across
                ' separate calls.
                Dim result As IEnumerable(Of Cell) = SheetViewer.ActiveWorksheet.Search(strText, options)

                searchSSResultCell = New List(Of Cell)
                LastSSOccurance = 0

                For Each Cell As Cell In result
                    searchSSResultCell.Add(Cell)
                Next


            End If

            Try
                ' When there are no matches, or the index has passed the last one, the list
                ' indexer throws. The inner Catch treats that as the end of the results.
                SheetViewer.ActiveWorksheet.SelectedCell = searchSSResultCell(LastSSOccurance)
                LastSSOccurance = LastSSOccurance + 1

            Catch ex As Exception
                If blnShowMessage = True Then
                    XtraMessageBox.Show(My.Resources.A1, GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                ' Resetting to 0 makes the next search for the same term start again at the first
                ' match.
                LastSSOccurance = 0
            End Try


            ' This is recorded after the search, so the next call can tell whether the term
            ' changed.
            LastSSString = strText

        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Searches are started only for non-empty text, and the trimmed text is what gets searched.
    ''' </summary>
    Private Sub rpSSSearch_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles rpSSSearch.ButtonClick
        Try
            If CType(sender, ButtonEdit).Text <> "" Then
                Dim rpsender As ButtonEdit = sender
                SearchSpreadSheetWord(rpsender.Text.Trim)
            End If

        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    ''' <summary>
    ''' The same search also runs when the editor validates, for example when focus leaves it, so
    ''' each validation advances one match.
    ''' </summary>
    Private Sub rpSSSearch_Validating(sender As Object, e As CancelEventArgs) Handles rpSSSearch.Validating
        Try

            If CType(sender, ButtonEdit).Text <> "" Then
                Dim rpsender As ButtonEdit = sender
                SearchSpreadSheetWord(rpsender.Text.Trim)
            End If

        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try

    End Sub

#End Region

#Region "PDF Evnets"

    ''' <summary>
    ''' Prints the PDF through the viewer's print dialog after the read-right check, using FileName
    ''' as the print job's document name.
    ''' </summary>
    Private Sub tbPDFPrint_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbPDFPrint.ItemClick
        Try

            If FileFolderRight(FileID, mainMod.RIGHT.READ, UserID) = False Then
                XtraMessageBox.Show(My.Resources.A49, GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If

            gdPDFViewer.PrintSetDocumentName(FileName)
            Dim evenit As AuditEventArg = New AuditEventArg
            evenit.FileId = FileID
            evenit.AuditType = AuditEvent.PrintPreview
            evenit.ExportLocation = ""
            ' The PrintPreview audit record is raised before PrintDialogFit is called, so it does
            ' not depend on what the user does in that dialog.
            RaiseEvent AuditEventChanged(evenit)
            gdPDFViewer.PrintDialogFit(Me)

        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    ''' <summary>
    ''' In region-selection mode, a mouse release highlights the rectangle just drawn and copies the
    ''' text under it on the current page to the clipboard.
    ''' </summary>
    Private Sub gdPDFViewer_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gdPDFViewer.MouseUp
        Try
            Dim left, top, right, bottom As Single
            If (gdPDFViewer.MouseMode = GdPicture10.ViewerMouseMode.MouseRegionSelection) Then
                ' Earlier highlights, including search hits, are removed first, so only one
                ' selection highlight is visible at a time.
                gdPDFViewer.RemoveAllRegions()
                Refresh()
                gdPDFViewer.GetRectCoordinatesOnDocumentInches(left, top, right, bottom)

                ' The region is drawn in opaque yellow with an AND mix, so the page content stays
                ' visible under the highlight.
                gdPDFViewer.AddRegionInches("Region" & 1, left, top, right, bottom, GdPicture10.ForegroundMixMode.SRCAND, gdPDFViewer.ARGB(&HFF, &HFF, &HFF, 0))
                Dim txt As String = String.Empty
                txt = gdPDFViewer.PdfGetPageTextArea(gdPDFViewer.CurrentPage, left, top, right, bottom)
                ' Text that is empty or only whitespace is not copied, so the clipboard keeps its
                ' previous contents.
                If txt.Trim.Length > 0 Then
                    Clipboard.SetText(txt.Trim)
                End If
                ' ClearRect removes the drawn selection rectangle, leaving only the added region.
                gdPDFViewer.ClearRect()
                Refresh()
            End If


        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    ''' <summary>
    ''' This toggle decides the viewer's mouse mode. The text-copy behaviour in gdPDFViewer_MouseUp
    ''' only runs while it is down; when released, the viewer goes back to panning.
    ''' </summary>
    Private Sub tbPDFSelectText_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbPDFSelectText.ItemClick
        Try

            If tbPDFSelectText.Down = True Then
                gdPDFViewer.Cursor = System.Windows.Forms.Cursors.Arrow
                gdPDFViewer.MouseMode = GdPicture10.ViewerMouseMode.MouseRegionSelection
            Else
                gdPDFViewer.Cursor = System.Windows.Forms.Cursors.Default
                gdPDFViewer.MouseMode = GdPicture10.ViewerMouseMode.MousePan
            End If

        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Refreshes the page counter and the navigation button states each time a page is shown. With
    ''' a one-page document both checks match, so all four navigation buttons are disabled.
    ''' </summary>
    Private Sub gdPDFViewer_PageDisplayed() Handles gdPDFViewer.PageDisplayed
        Try

            tbstNoOfPage.Caption = String.Format(My.Resources.PDFViewerPage, gdPDFViewer.CurrentPage.ToString, gdPDFViewer.PageCount.ToString)

            If gdPDFViewer.CurrentPage = gdPDFViewer.PageCount Then
                tbPDFNext.Enabled = False
                tbPDFLast.Enabled = False
            Else
                tbPDFNext.Enabled = True
                tbPDFLast.Enabled = True
            End If

            If gdPDFViewer.CurrentPage = 1 Then
                tbPDFPrev.Enabled = False
                tbPDFFirst.Enabled = False
            Else
                tbPDFPrev.Enabled = True
                tbPDFFirst.Enabled = True
            End If


        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    Private Sub tbPDFLast_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbPDFLast.ItemClick
        Try
            gdPDFViewer.DisplayLastPage()


        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    Private Sub tbPDFNext_ItemClick(Sender As Object, e As ItemClickEventArgs) Handles tbPDFNext.ItemClick
        Try
            gdPDFViewer.DisplayNextPage()

        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    Private Sub tbPDFPrev_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbPDFPrev.ItemClick
        Try
            gdPDFViewer.DisplayPreviousPage()

        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    Private Sub tbPDFFirst_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbPDFFirst.ItemClick
        Try
            gdPDFViewer.DisplayFirstPage()

        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Besides switching the viewer to pan mode, this also jumps to the first page.
    ''' </summary>
    Private Sub tbPDFPan_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbPDFPan.ItemClick
        Try
            gdPDFViewer.DisplayFirstPage()

            gdPDFViewer.Cursor = System.Windows.Forms.Cursors.Default
            gdPDFViewer.MouseMode = GdPicture10.ViewerMouseMode.MousePan
        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Rotate90FlipNone turns the page clockwise. Rotate270FlipNone in the left-rotate handler is
    ''' the matching counter-clockwise turn.
    ''' </summary>
    Private Sub tbPDFRotateRight_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbPDFRotateRight.ItemClick
        Try
            gdPDFViewer.Rotate(System.Drawing.RotateFlipType.Rotate90FlipNone)
        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    Private Sub tbPDFRotateLeft_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbPDFRotateLeft.ItemClick
        Try
            gdPDFViewer.Rotate(System.Drawing.RotateFlipType.Rotate270FlipNone)
        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same checkout hand-off as the spreadsheet toolbar, raised from the PDF toolbar.
    ''' </summary>
    Private Sub tbPDFCheckout_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbPDFCheckout.ItemClick
        Try

            Dim DocumentCheckout As New DocumentCheckoutArg
            DocumentCheckout.FileID = FileID
            DocumentCheckout.FileName = FileName
            RaiseEvent DocumentCheckout(DocumentCheckout)

        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    ''' <summary>
    ''' These handlers only set the viewer's zoom mode or step its zoom; page and rotation are left
    ''' unchanged.
    ''' </summary>
    Private Sub tbPDFActualSize_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbPDFActualSize.ItemClick
        Try
            gdPDFViewer.ZoomMode = GdPicture10.ViewerZoomMode.ZoomModeOneHundredPercent

        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    Private Sub tbPDFFittoScreen_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbPDFFittoScreen.ItemClick
        Try
            gdPDFViewer.ZoomMode = GdPicture10.ViewerZoomMode.ZoomModeFitInsideViewer

        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    Private Sub tbRDFFitToWidth_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbRDFFitToWidth.ItemClick
        Try
            gdPDFViewer.ZoomMode = GdPicture10.ViewerZoomMode.ZoomModeFitInsideViewerWidth

        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    Private Sub tbPDFZoomIn_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbPDFZoomIn.ItemClick
        Try
            gdPDFViewer.ZoomIN()

        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    Private Sub tbPDFZoomOut_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbPDFZoomOut.ItemClick
        Try
            gdPDFViewer.ZoomOUT()

        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    Private Sub tbPDFSaveAs_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbPDFSaveAs.ItemClick

    End Sub

    ''' <summary>
    ''' Finds the next case-insensitive hit from the current page forward, highlights it and centres
    ''' on it. Occurrence is the 1-based hit number to look for on the page being searched. Example:
    ''' two hits on page 3 and one on page 5, starting on page 3. Calls find page 3 hits 1 and 2.
    ''' The next call misses hit 3, resets to 1 and finds page 5 hit 1. The call after that finds
    ''' nothing and shows the message. Earlier pages are never searched again.
    ''' </summary>
    Private Sub SearchPDFWord(strText As String, Optional blnShowMessage As Boolean = True)
        Try

            If strText = "" Then Exit Sub

            ' A new term restarts at the first hit. The same term continues from the stored
            ' Occurrence.
            If LastPDFString <> strText Then Occurrence = 1

            ' lastPgSrch records where the search started, so the view can return there if nothing
            ' more is found.
            lastPgSrch = gdPDFViewer.CurrentPage

            gdPDFViewer.RemoveAllRegions()
            Refresh()

            Dim pageItr As Short
            Dim p As Short = gdPDFViewer.CurrentPage
            Dim left As Single
            Dim right As Single
            Dim bottom As Single
            Dim top As Single

            Dim foundFromPg As Boolean
            ' The loop starts at the current page. If that is already past PageCount the loop does
            ' not run, foundFromPg stays False and the not-found branch follows.
            For pageItr = p To gdPDFViewer.PageCount

                foundFromPg = gdPDFViewer.PdfSearchText(pageItr, strText, Occurrence, False, left, top, right, bottom)

                If foundFromPg = True Then
                    ' The page is switched only on a page's first hit. Later hits on the same page
                    ' are already on screen.
                    If Occurrence = 1 Then
                        gdPDFViewer.DisplayPage(pageItr)
                        lastPgSrch = pageItr
                    End If

                    ' Occurrence is advanced before Exit For, so the next call with the same term
                    ' asks for the following hit on this page.
                    Occurrence = Occurrence + 1

                    gdPDFViewer.AddRegionInches("Region" & Str(Occurrence), left, top, right, bottom, GdPicture10.ForegroundMixMode.SRCAND, gdPDFViewer.ARGB(&HFF, &HFF, &HFF, 0))
                    gdPDFViewer.SetRectCoordinatesOnDocumentInches(left, top, right, bottom)
                    gdPDFViewer.CenterOnRect()

                    gdPDFViewer.Redraw()
                    Exit For
                Else
                    ' A miss on a page means that page has no more hits, so counting restarts at 1
                    ' for the next page.
                    Occurrence = 1
                End If
            Next

            ' When no hit is found, the view goes back to lastPgSrch. Occurrence is already 1
            ' here, so repeating the search begins again from the current page's first hit.
            If foundFromPg = False Then
                gdPDFViewer.DisplayPage(lastPgSrch)
                gdPDFViewer.Redraw()

                If blnShowMessage = True Then
                    XtraMessageBox.Show(My.Resources.A1, GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            End If


            LastPDFString = strText

        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub

    Private Sub rpPDFSearch_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles rpPDFSearch.ButtonClick
        Try

            If CType(sender, ButtonEdit).Text <> "" Then
                Dim rpsender As ButtonEdit = sender
                SearchPDFWord(rpsender.Text.Trim)
            End If

        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Marks Enter as a key the editor itself needs, so it reaches rpPDFSearch_KeyDown below
    ''' instead of being used by the surrounding bar or form.
    ''' </summary>
    Private Sub rpPDFSearch_QueryProcessKey(sender As Object, e As DevExpress.XtraEditors.Controls.QueryProcessKeyEventArgs) Handles rpPDFSearch.QueryProcessKey
        Try

            If e.KeyData = Keys.Enter Then
                e.IsNeededKey = True
            End If

        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    Private Sub rpPDFSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles rpPDFSearch.KeyDown
        Try
            ' KeyData must equal Enter alone, so Enter pressed with a modifier such as Shift does
            ' not start a search.
            If e.KeyData = Keys.Enter Then
                Dim rpsender As ButtonEdit = sender
                SearchPDFWord(rpsender.Text.Trim)
            End If

        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub

#End Region

#Region "Window Form"

    ''' <summary>
    ''' Registers the license for the CAD import library when the control loads. This handler has no
    ''' Try block, so a failure here is not written to the exception log.
    ''' </summary>
    Private Sub valvoTix_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim lic As String
        lic = "YOUR_CADIMPORT_LICENSE_KEY"

        CADImport.Protection.Register("Sample Licensee", "licensee@company.example", lic, False)
    End Sub
    ''' <summary>
    ''' The page counter is re-aligned on every resize of the control.
    ''' </summary>
    Private Sub valvoTix_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try
            AlignCenterPageCounter()
        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Re-raises the email viewer's audit events as this control's own AuditEventArg, copying
    ''' FileId, AuditType and ExportLocation. This lets the host subscribe to one AuditEventChanged
    ''' event for all viewers.
    ''' </summary>
    Private Sub DvEmailViewer_AuditEventChanged(e As dvEmailReader.dvEmailReader.AuditEventArg) Handles DvEmailViewer.AuditEventChanged

        Try

            Dim evenit As AuditEventArg = New AuditEventArg
            evenit.FileId = e.FileId
            evenit.AuditType = e.AuditType
            evenit.ExportLocation = e.ExportLocation
            RaiseEvent AuditEventChanged(evenit)

        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try

    End Sub

#Region "CAD Events"

    ''' <summary>
    ''' Each CAD toolbar or menu item makes a single call on CadViewerControl. Actual size resets
    ''' the scaling instead of setting a zoom percentage.
    ''' </summary>
    Private Sub tbCADZoomIn_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbCADZoomIn.ItemClick
        Try
            CadViewerControl.DoZoomIn()
        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    Private Sub tbCADZoomOut_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbCADZoomOut.ItemClick
        Try
            CadViewerControl.DoZoomOut()
        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    Private Sub tbCADactualSize_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbCADactualSize.ItemClick
        Try
            CadViewerControl.ResetScaling()
        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    ''' <summary>
    ''' The view items switch the CAD viewer to a fixed projection: back, front, right, left, bottom
    ''' or top.
    ''' </summary>
    Private Sub miBackView_ItemClick(sender As Object, e As ItemClickEventArgs) Handles miBackView.ItemClick
        Try
            CadViewerControl.SetBackView()
        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    Private Sub miFrontView_ItemClick(sender As Object, e As ItemClickEventArgs) Handles miFrontView.ItemClick
        Try
            CadViewerControl.SetFrontView()
        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    Private Sub miRightView_ItemClick(sender As Object, e As ItemClickEventArgs) Handles miRightView.ItemClick
        Try
            CadViewerControl.SetRightView()
        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    Private Sub miLeftView_ItemClick(sender As Object, e As ItemClickEventArgs) Handles miLeftView.ItemClick
        Try
            CadViewerControl.SetLeftView()
        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    Private Sub miBottomView_ItemClick(sender As Object, e As ItemClickEventArgs) Handles miBottomView.ItemClick
        Try
            CadViewerControl.SetBottomView()
        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub
    Private Sub miTopView_ItemClick(sender As Object, e As ItemClickEventArgs) Handles miTopView.ItemClick
        Try
            CadViewerControl.SetTopView()
        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.ExceptionLogs, ex)
        End Try
    End Sub

#End Region

End Class
