' Sets up and drives a multi-format document preview control, choosing which viewer loads a file
' and which panel and toolbar items are shown. PreviewDocument upper-cases the file's extension to
' pick a viewer type. It releases the previous CAD and GdPicture content, then loads the file into
' the rich-text, spreadsheet, GdPicture (PDF or DICOM), email or CAD viewer. The load status then
' decides between SetVisibilityControl for that type and the SetNoPreview fallback, which clears
' FileName and FileID. InitiateDocViewer docks every panel and ends in the no-preview state, so
' the control starts empty.
Imports System.IO
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraRichEdit
Imports CADImport.CADImportControls
Imports GdPicture10
Imports GalbeRio

Partial Public Class valvoTix
    Inherits UserControl


    ''' <summary>
    ''' When bln is True, shows every save, export, checkout, print and CAD display item on the RTF,
    ''' spreadsheet, PDF and CAD toolbars; when False, hides them. Both branches must name the same
    ''' items, or an item would keep its previous visibility.
    ''' </summary>
    Private Sub SetToolbarVisibility(bln As Boolean)
        Try
            If bln = False Then
                tbRTFExportPDF.Visibility = BarItemVisibility.Never
                btnRTFSaveAs.Visibility = BarItemVisibility.Never

                tbRTFCheckOut.Visibility = BarItemVisibility.Never
                tbRTFPrint.Visibility = BarItemVisibility.Never
                tbSSExportPDF.Visibility = BarItemVisibility.Never
                btnSSSaveAs.Visibility = BarItemVisibility.Never
                tbSSCheckout.Visibility = BarItemVisibility.Never

                tbSSPrint.Visibility = BarItemVisibility.Never
                btnPDFSaveAs.Visibility = BarItemVisibility.Never
                tbPDFCheckout.Visibility = BarItemVisibility.Never
                tbPDFPrint.Visibility = BarItemVisibility.Never
                tbCADExport.Visibility = BarItemVisibility.Never
                btnCADSaveAs.Visibility = BarItemVisibility.Never
                tbCADChekIn.Visibility = BarItemVisibility.Never

                tbCADPrint.Visibility = BarItemVisibility.Never
                tbCADRotate10.Visibility = BarItemVisibility.Never
                tbCADColorDrawing.Visibility = BarItemVisibility.Never
                tbCADBlackDrawing.Visibility = BarItemVisibility.Never
                tbCADBackground_Black.Visibility = BarItemVisibility.Never
                tbCADBackground_White.Visibility = BarItemVisibility.Never
                tbCADBackgroundColor.Visibility = BarItemVisibility.Never
                tbCADBuffering.Visibility = BarItemVisibility.Never
                tbCADAxes.Visibility = BarItemVisibility.Never
                tbCADShowText.Visibility = BarItemVisibility.Never
                tbCADShowDimention.Visibility = BarItemVisibility.Never
                tbCADSHXfont.Visibility = BarItemVisibility.Never
            Else
                tbRTFExportPDF.Visibility = BarItemVisibility.Always
                btnRTFSaveAs.Visibility = BarItemVisibility.Always

                tbRTFCheckOut.Visibility = BarItemVisibility.Always
                tbRTFPrint.Visibility = BarItemVisibility.Always
                tbSSExportPDF.Visibility = BarItemVisibility.Always
                btnSSSaveAs.Visibility = BarItemVisibility.Always
                tbSSCheckout.Visibility = BarItemVisibility.Always

                tbSSPrint.Visibility = BarItemVisibility.Always
                btnPDFSaveAs.Visibility = BarItemVisibility.Always
                tbPDFCheckout.Visibility = BarItemVisibility.Always
                tbPDFPrint.Visibility = BarItemVisibility.Always
                tbCADExport.Visibility = BarItemVisibility.Always
                btnCADSaveAs.Visibility = BarItemVisibility.Always
                tbCADChekIn.Visibility = BarItemVisibility.Always

                tbCADPrint.Visibility = BarItemVisibility.Always
                tbCADRotate10.Visibility = BarItemVisibility.Always
                tbCADColorDrawing.Visibility = BarItemVisibility.Always
                tbCADBlackDrawing.Visibility = BarItemVisibility.Always
                tbCADBackground_Black.Visibility = BarItemVisibility.Always
                tbCADBackground_White.Visibility = BarItemVisibility.Always
                tbCADBackgroundColor.Visibility = BarItemVisibility.Always
                tbCADBuffering.Visibility = BarItemVisibility.Always
                tbCADAxes.Visibility = BarItemVisibility.Always
                tbCADShowText.Visibility = BarItemVisibility.Always
                tbCADShowDimention.Visibility = BarItemVisibility.Always
                tbCADSHXfont.Visibility = BarItemVisibility.Always
            End If
            ' Runs after either branch, so the email viewer's PDF export button always follows the
            ' same flag as the toolbars.
            DvEmailViewer.ShowHidePDFExportBtn = bln
        Catch ex As Exception
            WriteLogError(LogLocation.Local, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Every panel fills the control, so whichever one SetVisibilityControl shows takes the full
    ''' area.
    ''' </summary>
    Public Sub InitiateDocViewer()
        Try
            pnlRTF.Dock = DockStyle.Fill
            pnlSheet.Dock = DockStyle.Fill
            pnlPDF.Dock = DockStyle.Fill
            pnlNoPrev.Dock = DockStyle.Fill
            pnlEmail.Dock = DockStyle.Fill
            pnlDrawing.Dock = DockStyle.Fill

            gdPDFViewer.MouseWheelMode = ViewerMouseWheelMode.MouseWheelModeVerticalScroll
            ' Both toggle buttons start released, matching the vertical-scroll wheel mode set just
            ' above.
            tbPageScrolling.Down = False
            tbZoomChanging.Down = False
            SetNoPreview()
        Catch ex As Exception
            WriteLogError(LogLocation.Local, ex)
        End Try
    End Sub

    ''' <summary>
    ''' FileName and FileID are emptied on every call, so any code reading them afterwards sees no
    ''' current file. pwdprotected only chooses which resource text the placeholder shows and
    ''' whether the page-displayed handler is invoked directly.
    ''' </summary>
    Public Sub SetNoPreview(Optional pwdprotected As Boolean = False)
        Try
            SetVisibilityControl(ViewerType.None)
            FileName = ""
            FileID = ""
            If pwdprotected Then
                PictureEdit1.Properties.NullText = My.Resources.PreviewTextPDF

                gdPDFViewer_PageDisplayed()
            Else
                PictureEdit1.Properties.NullText = My.Resources.PreviewText
            End If


        Catch ex As Exception
            WriteLogError(LogLocation.Local, ex)
        End Try
    End Sub


    Private Sub SetDicomToolbar(bln As Boolean)
        Try
            ' The page count is read on every call, whatever bln is, so this must run after the
            ' image has been loaded. For example, a one-page image leaves animation disabled, and
            ' a three-page image enables it.
            If gdPDFViewer.PageCount > 1 Then
                tbDicomAnimate.Enabled = True
            Else
                tbDicomAnimate.Enabled = False
            End If

            ' DICOM tools and the text-selection item are shown as opposites: one set is visible
            ' exactly when the other is hidden.
            If bln = True Then
                tbDicomAnimate.Visibility = BarItemVisibility.Always
                tbDicomEnableWL.Visibility = BarItemVisibility.Always
                tbDicomProp.Visibility = BarItemVisibility.Always
                tbDicomRestore.Visibility = BarItemVisibility.Always
                tbPDFSelectText.Visibility = BarItemVisibility.Never
            Else
                tbDicomAnimate.Visibility = BarItemVisibility.Never
                tbDicomEnableWL.Visibility = BarItemVisibility.Never
                tbDicomProp.Visibility = BarItemVisibility.Never
                tbDicomRestore.Visibility = BarItemVisibility.Never
                tbPDFSelectText.Visibility = BarItemVisibility.Always
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Local, ex)
        End Try
    End Sub

    ''' <summary>
    ''' WaitCursor is set first, and the Finally block restores the cursor on every path, including
    ''' the early Exit Sub for unsupported types.
    ''' </summary>
    Public Sub PreviewDocument(FilePath As String, userid As String)
        Try
            WaitCursor()
            FileName = Path.GetFileName(FilePath)
            ' The file is previewed by path, so FileID stays empty here, and the email branch
            ' receives this empty value.
            FileID = ""

            Me.UserID = userid

            Dim FileType As ViewerType = CanOpenbyDevExpress(Path.GetExtension(FileName).ToUpper(cl_en))
            ' An unsupported extension returns before anything is released, so content disposed
            ' below is only cleared when a new viewer type is actually loaded.
            If FileType = ViewerType.None Then
                SetNoPreview()
                Exit Sub
            End If

            ' The previous drawing is disposed and repainted empty before another file loads, so
            ' the old image is not kept alive.
            If CadViewerControl.Image IsNot Nothing Then
                CadViewerControl.Image.Dispose()
                CadViewerControl.Image = Nothing
                CadViewerControl.InvalidateImage()
            End If


            ReleaseGDPImage()


            ' The window-leveling toggle is synchronised with the mouse mode left by the previous
            ' file.
            If m_mouseMode = MouseMode.MouseModeWindowLeveling Then
                tbDicomEnableWL.Down = True
            Else
                tbDicomEnableWL.Down = False
            End If

            ' Success is preset, and only the PDF branch can change it. Other branches count as
            ' successful unless they throw, which sends control to the Catch block.
            LoadStatus = DocumentLoadStatus.Success

            Dim dStatus As GdPictureStatus
            Select Case FileType
                Case ViewerType.Document
                    ''txt, rtf, docm, doc, docx
                    rtfViewer.BeginUpdate()
                    ' Try/Finally guarantees EndUpdate even when LoadDocument throws; the
                    ' exception still reaches the outer Catch.
                    Try
                        rtfViewer.LoadDocument(FilePath)
                    Finally
                        rtfViewer.EndUpdate()
                    End Try

                    LastRTFString = ""

                Case ViewerType.Spreadsheet : SheetViewer.BeginUpdate()
                    Try
                    SheetViewer.LoadDocument(FilePath)
                    ' The 0.85 zoom is applied inside the update block, right after loading, so
                    ' each spreadsheet opens at that factor.
                    SheetViewer.ActiveView.ZoomFactor = 0.85F
                    Finally
                        SheetViewer.EndUpdate()
                    End Try
                    LastSSString = ""
                Case ViewerType.PDF
                    ' Occurrence, lastPgSrch and LastPDFString restart at their initial values, so
                    ' state from the previous file does not carry over.
                    Occurrence = 1
                    lastPgSrch = 1
                    LastPDFString = ""
                    gdPDFViewer.BackColor = GetSkinBackolor()
                    ' A name ending in .DCM uses the DICOM loader and default mouse mode; other
                    ' files here use the generic loader with pan mode and a released
                    ' text-selection toggle.
                    If FileName.ToUpper(cl).EndsWith(".DCM") Then
                        IsDicomFile = True
                        dStatus = GDPImageFromFileDicom(FilePath)
                        gdPDFViewer.MouseMode = ViewerMouseMode.MouseModeDefault
                    Else
                        IsDicomFile = False
                        dStatus = GDPImageFromFile(FilePath)
                        gdPDFViewer.Cursor = Cursors.Default
                        gdPDFViewer.MouseMode = ViewerMouseMode.MouseModePan
                        tbPDFSelectText.Down = False
                    End If
                    SetDicomToolbar(IsDicomFile)
                    ' This overrides the text-selection visibility just set by SetDicomToolbar: a
                    ' non-DICOM file whose name does not end in .PDF ends up with the item hidden.
                    If FileName.ToUpper(cl).EndsWith(".PDF") Then
                        tbPDFSelectText.Visibility = BarItemVisibility.Always
                    Else
                        tbPDFSelectText.Visibility = BarItemVisibility.Never
                    End If

                    ' Any status other than OK is treated as password protection, which later
                    ' leads to SetNoPreview(True).
                    If dStatus = GdPictureStatus.OK Then
                        LoadStatus = DocumentLoadStatus.Success
                    Else
                        LoadStatus = DocumentLoadStatus.PasswordProtectred
                    End If

                Case ViewerType.Email
                    'Email

                    DvEmailViewer.LoadDocument(FileID, FilePath, FileFolderRight(FileID, mainMod.RIGHT.READ, userid))
                    DvEmailViewer.ExportFileName = GetVersionAppendFileName()

                Case ViewerType.DrawingFile
                    CadViewerControl.LoadFile(FilePath)
                    ' Default CAD settings are applied only after the file is loaded, and
                    ' ChangeState runs after them.
                    SetCADImportDefaultSettings()

                    ChangeState()

                Case ViewerType.None
                    SetNoPreview()

            End Select

            ' Pending window messages are processed, letting the freshly loaded control handle
            ' queued UI work before the panel switch.
            Application.DoEvents()

            Select Case LoadStatus
                Case DocumentLoadStatus.Success
                    SetVisibilityControl(FileType)
                    ' Fit-to-width is clicked only for the first document loaded. Nothing here
                    ' resets blnFirstDocLoaded, so later documents keep their current zoom.
                    If FileType = ViewerType.Document AndAlso blnFirstDocLoaded = False Then
                        'Fit to width for rtf file, not for new files in email.

                        tbRTFFittoWidth.PerformClick()
                        blnFirstDocLoaded = True
                    End If
                Case DocumentLoadStatus.PasswordProtectred
                    SetNoPreview(True)
                Case Else
                    SetNoPreview()
            End Select

        Catch ex As Exception
            ' Any failure is logged and the control falls back to the plain no-preview state.
            WriteLogError(LogLocation.Local, ex)
            SetNoPreview()
        Finally
            DefaultCursorSB()
        End Try
    End Sub

End Class
