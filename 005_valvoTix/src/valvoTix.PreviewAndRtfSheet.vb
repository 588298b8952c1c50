' Shows a stored file in one of several embedded viewers chosen by its extension, and drives the
' toolbar commands of the rich-text and spreadsheet viewers. PreviewDocument resolves the file
' (following link entries), loads its bytes through clsFileStream into the matching viewer, then
' uses the shared LoadStatus field to decide between showing the viewer and a no-preview state.
' The viewers' exception events write into that same LoadStatus while a load is in progress, which
' is why PreviewDocument sets it to Success before loading and reads it only afterwards. Print and
' export commands check the READ right for the current FileID and UserID and raise
' AuditEventChanged before acting.
Imports DevExpress.XtraEditors
Imports System.Security.Permissions
Imports System.Security
Imports DevExpress.XtraBars
Imports System.IO
Imports DevExpress.Utils
Imports GdPicture10
Imports System.Drawing.Imaging
Imports dvEmailReader
Imports DevExpress.XtraEditors.Repository
Imports System.ComponentModel
Imports DVImport
Imports GalbeRio
Imports CADImport
Imports DevExpress.LookAndFeel

Partial Public Class valvoTix
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Loads one file for preview; strSearchWord, when not empty, is highlighted after a successful
    ''' load. Every failure path, including any exception, ends in SetNoPreview(False), and the
    ''' cursor is restored in the Finally block whatever happens.
    ''' </summary>
    Public Sub PreviewDocument(ByVal FileID As String, ByVal FileName As String, ByVal strSearchWord As String, ByVal userid As String)
        Try
            WaitCursor()
            ' IDs starting with "FD" are not previewed at all; the same no-preview state is shown
            ' as for a missing file.
            If FileID.StartsWith("FD") = True Then
                SetNoPreview(False)
                Exit Sub
            End If
            If Not IsFileFolderExist(FileID) Then
                SetNoPreview(False)
                Exit Sub
            End If
            ' A ".lnk" entry is replaced by the file it points to: the ID comes from the LINKTO
            ' column, and stripping the last extension exposes the target's own, e.g.
            ' "plan.docx.lnk" becomes "plan.docx", so the DOCX branch is chosen below. Single
            ' quotes in the ID are doubled so the ID stays one SQL string literal.
            If FileName.ToUpper(Cl).EndsWith(".LNK") Then
                FileID = objDB.cmdExecuteScalar("SELECT LINKTO FROM CONTAINER WHERE FILEID='" & FileID.Replace("'", "''") & "'", False)
                FileName = Path.GetFileNameWithoutExtension(FileName)
            End If
            ' The upper-cased extension alone selects the viewer; an unsupported extension exits
            ' before any bytes are read.
            Dim view As ViewerType = CanOpenbyDevExpress(System.IO.Path.GetExtension(FileName).ToUpper(Cl_En))

            If view = ViewerType.None Then
                SetNoPreview(False)
                Exit Sub
            Else
                ' Assumed success until a viewer reports otherwise; the InvalidFormatException and
                ' UnhandledException handlers further down overwrite this if they are raised
                ' during the load.
                LoadStatus = DocumentLoadStatus.Success
            End If

            ' Holds the file's bytes; the same object is later stored by AddHashTable, so it is
            ' kept past the load.
            Dim byteArray As New clsFileStream(FileID)
            ' These fields are what the toolbar handlers use later for rights checks, audit events
            ' and export names, so they must match the file that is actually shown.
            Me.FileName = FileName
            Me.FileID = FileID
            Me.UserID = userid
            ' Resources of the previously shown CAD drawing and GdPicture image are released
            ' before a new file of any type is loaded.
            CloseCADFile()
            ReleaseGDPImage()


            ' The window-leveling toolbar button mirrors the current mouse mode, so it stays
            ' correct when switching between DICOM files.
            If (m_mouseMode = MouseMode.MouseModeWindowLeveling) Then
                tbDicomEnableWL.Down = True
            Else
                tbDicomEnableWL.Down = False
            End If

            Select Case view
                Case ViewerType.Documents

                    ' BeginUpdate/EndUpdate bracket the load so the control repaints once; the
                    ' Finally ensures EndUpdate runs even when LoadDocument throws.
                    Me.rtfViewer.BeginUpdate()
                    Try
                    Select Case System.IO.Path.GetExtension(FileName).ToUpper(Cl_En)
                        Case ".RTF"
                            Me.rtfViewer.LoadDocument(byteArray.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.Rtf)
                        Case ".DOC"
                            Me.rtfViewer.LoadDocument(byteArray.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.Doc)
                        Case ".DOCX", ".DOCM"
                            Me.rtfViewer.LoadDocument(byteArray.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.OpenXml)
                        Case ".MHT"
                            Me.rtfViewer.LoadDocument(byteArray.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.Mht)
                        Case ".HTML", ".HTM"
                            Me.rtfViewer.LoadDocument(byteArray.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.Html)
                        Case ".ODT"
                            Me.rtfViewer.LoadDocument(byteArray.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.OpenDocument)
                        Case ".EPUB"
                            Me.rtfViewer.LoadDocument(byteArray.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.ePub)
                        ' Plain-text-like extensions, XML and config files included, are shown as
                        ' unformatted text.
                        Case ".TXT", ".LOG", ".INI", ".SQL", ".CONFIG", ".XML"
                            Me.rtfViewer.LoadDocument(byteArray.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.PlainText)

                    End Select
                    Finally
                        Me.rtfViewer.EndUpdate()
                    End Try
                    ' Resetting the last search text makes the next search start over in the new
                    ' document.
                    LastRTFString = ""
                    tbRTFSearchText.EditValue = ""

                    ' Without the READ right the copy command is disabled, so text can be viewed
                    ' but not copied out.
                    If FileFolderRight(FileID, mainMod.RIGHT.READ, userid) = False Then
                        Me.rtfViewer.Options.Behavior.Copy = DevExpress.XtraRichEdit.DocumentCapability.Disabled
                    Else
                        Me.rtfViewer.Options.Behavior.Copy = DevExpress.XtraRichEdit.DocumentCapability.Default
                    End If
                    Exit Select

                Case ViewerType.Sheet

                    Me.SheetViewer.BeginUpdate()
                    Try
                    Select Case System.IO.Path.GetExtension(FileName).ToUpper(Cl_En)

                        Case ".XLS"
                            Me.SheetViewer.LoadDocument(byteArray.FileMemoryStream, DevExpress.Spreadsheet.DocumentFormat.Xls)
                        Case ".XLSX"
                            Me.SheetViewer.LoadDocument(byteArray.FileMemoryStream, DevExpress.Spreadsheet.DocumentFormat.OpenXml)
                        Case ".XLSM"
                            Me.SheetViewer.LoadDocument(byteArray.FileMemoryStream, DevExpress.Spreadsheet.DocumentFormat.Xlsm)
                        Case ".CSV"
                            Me.SheetViewer.LoadDocument(byteArray.FileMemoryStream, DevExpress.Spreadsheet.DocumentFormat.Csv)
                    End Select
                    ' The zoom is set inside the update bracket so the sheet first appears at 85
                    ' percent without an extra repaint.
                    Me.SheetViewer.ActiveView.ZoomFactor = 0.85F
                    Finally
                        Me.SheetViewer.EndUpdate()
                    End Try
                    ' Same reset and copy rule as the document branch, applied to the spreadsheet
                    ' viewer.
                    LastSSString = ""
                    tbSSSearch1.EditValue = ""

                    If FileFolderRight(FileID, mainMod.RIGHT.READ, userid) = False Then
                        Me.SheetViewer.Options.Behavior.Copy = DevExpress.XtraSpreadsheet.DocumentCapability.Disabled
                    Else
                        Me.SheetViewer.Options.Behavior.Copy = DevExpress.XtraSpreadsheet.DocumentCapability.Default
                    End If

                Case ViewerType.PDF

                    ' The PDF viewer branch also handles DICOM images; the search counters are
                    ' reset to the first occurrence on the first page.
                    Dim st As GdPictureStatus
                    Occurrence = 1
                    lastPgSrch = 1
                    LastPDFString = ""

                    gdPDFViewer.BackColor = GetSkinBackolor()
                    ' DICOM files use a separate loader and the default mouse mode, while other
                    ' files open in pan mode with text selection switched off.
                    If FileName.ToUpper(Cl).EndsWith(".DCM") Then
                        IsDicomFile = True
                        st = GDPImageFromFileStreamDicom(byteArray.FileMemoryStream)
                        gdPDFViewer.MouseMode = ViewerMouseMode.MouseModeDefault
                    Else
                        IsDicomFile = False
                        st = GDPImageFromFileStream(byteArray.FileMemoryStream)
                        gdPDFViewer.Cursor = Windows.Forms.Cursors.Default
                        gdPDFViewer.MouseMode = ViewerMouseMode.MouseModePan
                        tbPDFSelectText.Down = False
                    End If
                    ' DICOM-specific toolbar items are shown or hidden to match the file just
                    ' loaded.
                    SetDicomToolbar(IsDicomFile)

                    ' Text selection is offered only for PDF files; image-type files loaded here
                    ' never show that button.
                    If FileName.ToUpper(Cl).EndsWith(".PDF") Then
                        tbPDFSelectText.Visibility = BarItemVisibility.Always

                    Else
                        tbPDFSelectText.Visibility = BarItemVisibility.Never

                    End If


                    ' Any GdPicture status other than OK is reported as PasswordProtectred, which
                    ' leads to SetNoPreview(True) below rather than the generic no-preview state.
                    If st = GdPictureStatus.OK Then
                        LoadStatus = DocumentLoadStatus.Success
                    Else
                        LoadStatus = DocumentLoadStatus.PasswordProtectred
                    End If

                    tbPDFSearch.EditValue = ""

                Case ViewerType.Emails

                    ' The READ-right result is handed to the email viewer, which receives the
                    ' stream, ID and name in one call.
                    DvEmailViewer.LoadDocument(byteArray.FileMemoryStream, FileID, FileName, FileFolderRight(FileID, mainMod.RIGHT.READ, userid))
                    DvEmailViewer.ExportFileName = GetVersionAppendFileName()

                Case ViewerType.CAD
                    ' The CAD image class is chosen by the file name's extension, loaded from the
                    ' stream, attached to the viewer, configured, then invalidated so it is
                    ' redrawn.
                    cadImageFld = New CADImage
                    cadImageFld = CADImage.CreateImageByExtension(FileName)
                    cadImageFld.LoadFromStream(byteArray.FileMemoryStream)
                    CadViewerControl.Image = cadImageFld
                    SetCADImportDefaultSettings()
                    CadViewerControl.SetCADImageOptions()
                    CadViewerControl.InvalidateImage()
                    ChangeState()
                Case ViewerType.None
                    SetNoPreview(False)


            End Select
            ' The file's stream object is registered under its ID after every branch that got this
            ' far, whether or not the load succeeded.
            AddHashTable(FileID, byteArray)

            ' LoadStatus now reflects both the GdPicture status and any viewer exception event
            ' raised during loading.
            Select Case LoadStatus

                Case DocumentLoadStatus.Success
                    SetVisibilityControl(view)
                    ' Only the first document successfully shown in this control's lifetime is
                    ' automatically fitted to width; later documents keep the current zoom.
                    If view = ViewerType.Documents AndAlso blnFirstDocLoaded = False Then
                        Me.tbRTFFittoWidth.PerformClick()
                        blnFirstDocLoaded = True
                    End If

                Case DocumentLoadStatus.PasswordProtectred
                    SetNoPreview(True)

                Case Else
                    SetNoPreview(False)

            End Select

            If strSearchWord <> "" Then
                HighlightSearchResult(strSearchWord, view)
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.eventLog, ex)
            SetNoPreview(False)
        Finally
            DefaultCursorSB()
        End Try
    End Sub
    ''' <summary>
    ''' A rich-text load failure is recorded as PasswordProtectred so PreviewDocument shows the
    ''' protected-file state instead of an empty viewer.
    ''' </summary>
    Private Sub rtfViewer_InvalidFormatException(ByVal sender As Object, ByVal e As DevExpress.XtraRichEdit.RichEditInvalidFormatExceptionEventArgs) Handles rtfViewer.InvalidFormatException
        Try
            LoadStatus = DocumentLoadStatus.PasswordProtectred
        Catch ex As Exception
            WriteLogError(LogLocation.eventLog, ex)
        End Try
    End Sub

    Private Sub rtfViewer_UnhandledException(ByVal sender As Object, ByVal e As DevExpress.XtraRichEdit.RichEditUnhandledExceptionEventArgs) Handles rtfViewer.UnhandledException
        Try
            LoadStatus = DocumentLoadStatus.PasswordProtectred
        Catch ex As Exception
            WriteLogError(LogLocation.eventLog, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fits the document to width once, the first time the viewer's width changes. initialWidth
    ''' starts as NaN and is set on the first event; e.g. a first event at 800 pixels records 800, a
    ''' later one at 820 triggers the fit, and from then on blnSetFitToWidth makes every further
    ''' resize return immediately.
    ''' </summary>
    Private Sub rtfViewer_SizeChanged(sender As Object, e As EventArgs) Handles rtfViewer.SizeChanged
        Try
            If blnSetFitToWidth Then Exit Sub
            If Double.IsNaN(initialWidth) Then
                initialWidth = rtfViewer.Width
            End If

            If initialWidth <> rtfViewer.Width Then
                FitToWidthRTF()
                blnSetFitToWidth = True
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.eventLog, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Zooming in stops once the factor reaches 3.0; the limit is checked before the increment is
    ''' added.
    ''' </summary>
    Private Sub tbRTFZoomIn_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbRTFZoomIn.ItemClick
        Try
            If Me.rtfViewer.ActiveView.ZoomFactor >= 3.0F Then Exit Sub
            Me.rtfViewer.ActiveView.ZoomFactor += RTFZoomIncrement
        Catch ex As Exception
            WriteLogError(LogLocation.eventLog, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Zooming out stops once the factor is at or below 0.2, checked before the increment is
    ''' subtracted.
    ''' </summary>
    Private Sub tbRTFZoomOut_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbRTFZoomOut.ItemClick
        Try
            If Me.rtfViewer.ActiveView.ZoomFactor <= 0.2 Then Exit Sub
            Me.rtfViewer.ActiveView.ZoomFactor -= RTFZoomIncrement

        Catch ex As Exception
            WriteLogError(LogLocation.eventLog, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checkout itself is left to whoever handles DocumentCheckout; only the current file's ID and
    ''' name are passed on.
    ''' </summary>
    Private Sub tbRTFCheckOut_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbRTFCheckOut.ItemClick
        Try
            Dim co As New DocumentCheckoutArg
            co.FileID = FileID
            co.FileName = FileName
            RaiseEvent DocumentCheckout(co)
        Catch ex As Exception
            WriteLogError(LogLocation.eventLog, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Exports the shown document to PDF only when the user holds the READ right for it; otherwise
    ''' a message is shown and nothing is written.
    ''' </summary>
    Private Sub tbRTFExportPDF_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbRTFExportPDF.ItemClick
        Try
            If Not FileFolderRight(FileID, mainMod.RIGHT.READ, UserID) Then
                XtraMessageBox.Show(My.Resources.A49, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Using saveFile As New SaveFileDialog()
            saveFile.DefaultExt = "pdf"
            saveFile.Filter = "PDF Files|*.pdf"

            ' The proposed file name comes from GetVersionAppendFileName, the same name the email
            ' viewer uses for its exports.
            saveFile.FileName = GetVersionAppendFileName()
            If saveFile.ShowDialog() = DialogResult.OK Then

                ExportPath = saveFile.FileName
                ' Paths longer than 256 characters are refused with a message before any export,
                ' so no audit event is raised for them.
                If ExportPath.Length > 256 Then
                    XtraMessageBox.Show(My.Resources.A99, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                rtfViewer.ExportToPdf(ExportPath)

                ' The audit event is raised only after ExportToPdf returns, and carries the chosen
                ' path as the export location.
                Dim aea As New AuditEventArg
                aea.FileId = FileID
                aea.AuditType = AuditEvent.Export
                aea.ExportLocation = ExportPath
                RaiseEvent AuditEventChanged(aea)

                XtraMessageBox.Show(My.Resources.EX1, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If
            End Using
        Catch ex As Exception
            WriteLogError(LogLocation.eventLog, ex)
        End Try

    End Sub

    Private Sub tbRTFSaveAs_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbRTFSaveAs.ItemClick
    End Sub
    Private Sub tbRTFSearch_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbRTFSearch.ItemClick
        Try
            rtfViewer.ShowSearchForm()
        Catch ex As Exception
            WriteLogError(LogLocation.eventLog, ex)
        End Try

    End Sub
    ''' <summary>
    ''' Runs a search for the trimmed box text when the editor's button is pressed; an empty box
    ''' does nothing.
    ''' </summary>
    Private Sub rpRTFSearch_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles rpRTFSearch.ButtonClick
        Try
            If CType(CType(sender, DevExpress.XtraEditors.ButtonEdit), DevExpress.XtraEditors.TextEdit).Text <> "" Then
                Dim be = CType(sender, DevExpress.XtraEditors.ButtonEdit)

                SearchRTFWord(be.Text.Trim, True)
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.eventLog, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Marks Enter as a key the editor needs, so the KeyDown handler below receives it and can
    ''' start the search.
    ''' </summary>
    Private Sub rpRTFSearch_QueryProcessKey(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.QueryProcessKeyEventArgs) Handles rpRTFSearch.QueryProcessKey
        Try
            If e.KeyData = Keys.Enter Then
                e.IsNeededKey = True
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.eventLog, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enter in the search box starts the same search as the button, using the trimmed text.
    ''' </summary>
    Private Sub rpRTFSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles rpRTFSearch.KeyDown
        Try

            If e.KeyData = Keys.Enter Then
                Dim be = CType(sender, DevExpress.XtraEditors.ButtonEdit)

                SearchRTFWord(be.Text.Trim, True)
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.eventLog, ex)
        End Try

    End Sub

    Private Sub tbRTFActualSize_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbRTFActualSize.ItemClick
        Try
            rtfViewer.ActiveView.ZoomFactor = 1.0F


        Catch ex As Exception
            WriteLogError(LogLocation.eventLog, ex)
        End Try
    End Sub

    Private Sub tbRTFFittoWidth_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbRTFFittoWidth.ItemClick
        Try
            FitToWidthRTF()


        Catch ex As Exception
            WriteLogError(LogLocation.eventLog, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Print preview requires the READ right; the audit event is raised with an empty export
    ''' location before the preview window opens.
    ''' </summary>
    Private Sub tbRTFPrint_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbRTFPrint.ItemClick
        Try
            If Not FileFolderRight(FileID, mainMod.RIGHT.READ, UserID) Then
                XtraMessageBox.Show(My.Resources.A49, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            Dim aea As New AuditEventArg
            aea.FileId = FileID
            aea.AuditType = AuditEvent.PrintPreview
            aea.ExportLocation = ""
            RaiseEvent AuditEventChanged(aea)

            rtfViewer.ShowPrintPreview()


        Catch ex As Exception
            WriteLogError(LogLocation.eventLog, ex)
        End Try

    End Sub

    ''' <summary>
    ''' As with the rich-text viewer, a spreadsheet load failure is recorded as PasswordProtectred
    ''' so PreviewDocument shows the protected-file state.
    ''' </summary>
    Private Sub SheetViewer_InvalidFormatException(ByVal sender As Object, ByVal e As DevExpress.Spreadsheet.SpreadsheetInvalidFormatExceptionEventArgs) Handles SheetViewer.InvalidFormatException
        Try
            LoadStatus = DocumentLoadStatus.PasswordProtectred
        Catch ex As Exception
            WriteLogError(LogLocation.eventLog, ex)
        End Try
    End Sub

    Private Sub SheetViewer_UnhandledException(ByVal sender As Object, ByVal e As DevExpress.XtraSpreadsheet.SpreadsheetUnhandledExceptionEventArgs) Handles SheetViewer.UnhandledException
        Try
            LoadStatus = DocumentLoadStatus.PasswordProtectred
        Catch ex As Exception
            WriteLogError(LogLocation.eventLog, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same rights check and audit sequence as the document print command, applied to the
    ''' spreadsheet viewer.
    ''' </summary>
    Private Sub tbSSPrint_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbSSPrint.ItemClick
        Try
            If Not FileFolderRight(FileID, mainMod.RIGHT.READ, UserID) Then
                XtraMessageBox.Show(My.Resources.A49, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            Dim aea As New AuditEventArg
            aea.FileId = FileID
            aea.AuditType = AuditEvent.PrintPreview
            aea.ExportLocation = ""
            RaiseEvent AuditEventChanged(aea)

            SheetViewer.ShowPrintPreview()
        Catch ex As Exception
            WriteLogError(LogLocation.eventLog, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Spreadsheet zoom follows the same 3.0 upper and 0.2 lower limits as the document viewer,
    ''' using its own SSZoomIncrement step.
    ''' </summary>
    Private Sub tbSSZoomIn_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbSSZoomIn.ItemClick
        Try
            If Me.SheetViewer.ActiveView.ZoomFactor >= 3.0F Then Exit Sub
            Me.SheetViewer.ActiveView.ZoomFactor += SSZoomIncrement

        Catch ex As Exception
            WriteLogError(LogLocation.eventLog, ex)
        End Try
    End Sub

    Private Sub tbSSZoomOut_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbSSZoomOut.ItemClick
        Try
            If Me.SheetViewer.ActiveView.ZoomFactor <= 0.2 Then Exit Sub
            Me.SheetViewer.ActiveView.ZoomFactor -= SSZoomIncrement
        Catch ex As Exception
            WriteLogError(LogLocation.eventLog, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the spreadsheet to 100 percent, replacing the 85 percent set when the file was
    ''' loaded.
    ''' </summary>
    Private Sub tbSSActualSize_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbSSActualSize.ItemClick
        Try
            Me.SheetViewer.ActiveView.ZoomFactor = 1.0F
        Catch ex As Exception
            WriteLogError(LogLocation.eventLog, ex)
        End Try
    End Sub

    Private Sub tbSSSaveAs_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbSSSaveAs.ItemClick
    End Sub

End Class
