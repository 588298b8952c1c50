' Handles the toolbar and mouse events of the valvoTix control for two viewers: the CAD viewer
' CadViewerControl and the GdPicture viewer gdPDFViewer, which shows DICOM images. CAD handlers
' pass each click to the viewer and keep paired toggle buttons in opposite Down states. Export,
' print and save-to-local first check the read right through FileFolderRight, then raise
' AuditEventChanged so the host can record the action. DICOM window width and level live in m_ww
' and m_wl, shared by the mouse-move handler, the paint overlay and the restore button.
' m_mouseMode, set by the levelling toggle, gates mouse-driven changes, and m_timer steps through
' pages for animation; most handlers log exceptions to the client log instead of letting them
' reach the UI.
Imports System.IO
Imports DevExpress.XtraBars
Imports DevExpress.XtraSpreadsheet.Commands
Imports GdPicture10
Imports GalbeRio

Partial Public Class valvoTix
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Each view menu handler here only calls the matching CadViewerControl view method; an
    ''' exception is written to the client log rather than shown to the user.
    ''' </summary>
    Private Sub miInitialView_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles miInitialView.ItemClick
        Try
            CadViewerControl.SetInitialView()
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub miSWIsometric_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles miSWIsometric.ItemClick
        Try
            CadViewerControl.SetSWIsometricView()
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub miNWIsometric_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles miNWIsometric.ItemClick
        Try
            CadViewerControl.SetNWIsometricView()
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub miNEIsometric_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles miNEIsometric.ItemClick
        Try
            CadViewerControl.SetNEIsometricView()
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub miSEIsometric_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles miSEIsometric.ItemClick
        Try
            CadViewerControl.SetSEIsometricView()
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub tbCADBackgroundColor_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbCADBackgroundColor.ItemClick
        Try

            ' ChangeControlState is called after the colour call, the same order the
            ' drawing-colour and axes handlers use.
            CadViewerControl.Color_Click()
            CadViewerControl.ChangeControlState()
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub tbCADBackground_Black_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbCADBackground_Black.ItemClick
        Try

            ' Black and White act as one exclusive pair: after the viewer call both Down flags are
            ' set, so exactly one stays pressed. If Black_Click throws, the flags are skipped and
            ' the buttons keep their previous state.
            CadViewerControl.Black_Click()
            tbCADBackground_White.Down = False
            tbCADBackground_Black.Down = True
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub tbCADBackground_White_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbCADBackground_White.ItemClick
        Try

            CadViewerControl.White_Click()
            tbCADBackground_White.Down = True
            tbCADBackground_Black.Down = False
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub tbCADColorDrawing_ItemClick_1(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbCADColorDrawing.ItemClick
        Try

            ' The colour and black drawing buttons form an exclusive pair, set the same way as the
            ' background pair.
            CadViewerControl.DoNormalColor()
            CadViewerControl.ChangeControlState()
            tbCADBlackDrawing.Down = False
            tbCADColorDrawing.Down = True
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub tbCADBlackDrawing_ItemClick_1(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbCADBlackDrawing.ItemClick
        Try


            CadViewerControl.DoBlackColor()
            CadViewerControl.ChangeControlState()
            tbCADBlackDrawing.Down = True
            tbCADColorDrawing.Down = False
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub tbCAD3DOrbit_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbCAD3DOrbit.ItemClick
        Try

            ' InvalidateImage follows Enable3DOrbit so the viewer redraws with orbit enabled.
            CadViewerControl.Enable3DOrbit()
            CadViewerControl.InvalidateImage()
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub tbCADRotLeft_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbCADRotLeft.ItemClick
        Try

            ' The left button passes a negative angle and the right button passes the same value
            ' with a positive sign.
            CadViewerControl.Rotate2D(-90)
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub tbCADRotateRight_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbCADRotateRight.ItemClick
        Try

            CadViewerControl.Rotate2D(90)
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub tbCADRotate10_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbCADRotate10.ItemClick
        Try

            ' This button uses a smaller step in the same positive direction as rotate-right.
            CadViewerControl.Rotate2D(10)
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub tbCADLayer_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbCADLayer.ItemClick
        Try
            ' The layer dialog opens only when an image is loaded; with no image the click does
            ' nothing.
            If CadViewerControl.Image IsNot Nothing Then
                CadViewerControl.LayerForm.ShowDialog()
            End If
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub tbCADAxes_CheckedChanged(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbCADAxes.CheckedChanged
        Try
            ' Change3DAxesVisiblity takes no argument, so the new state comes from the viewer, not
            ' from tbCADAxes.Checked. SetCADImportDefaultSettings lines the two up by setting
            ' IsDraw3DAxes from Checked.
            CadViewerControl.Change3DAxesVisiblity()
            CadViewerControl.ChangeControlState()
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub tbCADChekIn_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbCADChekIn.ItemClick
        Try
            ' Check-in hands the current FileID and FileName to the host through DocumentCheckout;
            ' nothing else is done here.
            Dim docCheckoutArg As New DocumentCheckoutArg
            docCheckoutArg.FileID = FileID
            docCheckoutArg.FileName = FileName
            RaiseEvent DocumentCheckout(docCheckoutArg)

        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub tbCADExport_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbCADExport.ItemClick
        Try

            ' The read right is checked before the save dialog opens. A user without it gets the
            ' warning and no file is written.
            If Not FileFolderRight(FileID, mainMod.RIGHT.READ, UserID) Then
                DevExpress.XtraEditors.XtraMessageBox.Show(My.Resources.Resources.A49, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            Using dlg As New SaveFileDialog
            dlg.DefaultExt = "pdf"
            dlg.Filter = "PDF Files|*.pdf"
            dlg.FileName = GetVersionAppendFileName()
            If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                ExportPath = dlg.FileName
                ' The chosen path is checked against 256 characters before anything is written. A
                ' 257-character path shows a message and stops here, with no export or audit
                ' event.
                If ExportPath.Length > 256 Then
                    DevExpress.XtraEditors.XtraMessageBox.Show(My.Resources.Resources.A99, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                ' These drawing settings are set on the image before the exporter is built and are
                ' left in place afterwards. ChangeState later copies UseDoubleBuffering back into
                ' tbCADBuffering.
                CadViewerControl.Image.UseDoubleBuffering = False
                CadViewerControl.Image.GraphicsOutMode = CADImport.DrawGraphicsMode.SourceCopy
                CadViewerControl.Image.GetExtents()
                Dim exp As New CADImport.Export.CADToPDF(CadViewerControl.Image)
                ' The exporter is disposed in Finally even if SaveToFile throws. That exception
                ' then reaches the outer catch, so no audit event and no success message follow a
                ' failed save.
                Try
                    exp.SaveToFile(ExportPath)
                Finally
                    exp.Dispose()
                End Try
                ' The audit event is raised only after a successful save and carries the saved
                ' path.
                Dim auditEventArgs As New AuditEventArg
                auditEventArgs.FileId = FileID
                auditEventArgs.AuditType = AuditEvent.Export
                auditEventArgs.ExportLocation = ExportPath
                RaiseEvent AuditEventChanged(auditEventArgs)

                DevExpress.XtraEditors.XtraMessageBox.Show(My.Resources.Resources.EX1, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            End Using


        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub tbCADPrint_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbCADPrint.ItemClick
        Try
            If Not FileFolderRight(FileID, mainMod.RIGHT.READ, UserID) Then
                DevExpress.XtraEditors.XtraMessageBox.Show(My.Resources.Resources.A49, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' The audit is raised before the printing dialog opens, with an empty location. It is
            ' therefore recorded even if the user closes the dialog without printing.
            Dim auditEventArgs As New AuditEventArg
            auditEventArgs.FileId = FileID
            auditEventArgs.AuditType = AuditEvent.PrintPreview
            auditEventArgs.ExportLocation = ""
            RaiseEvent AuditEventChanged(auditEventArgs)
            CadViewerControl.PrintingForm.ShowDialog()
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub CadViewerControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles CadViewerControl.Resize
        ' Every resize of the CAD viewer forces a redraw of the image. This handler has no try
        ' block.
        CadViewerControl.InvalidateImage()
    End Sub

    Private Sub tbCADSaveAs_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbCADSaveAs.ItemClick

    End Sub

    Private Sub tbCADBuffering_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbCADBuffering.ItemClick
        Try

            ' The button's Down state is copied to the image and the view redrawn. ChangeState
            ' does the reverse, copying the image setting to the button.
            CadViewerControl.Image.UseDoubleBuffering = tbCADBuffering.Down
            CadViewerControl.InvalidateImage()
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Syncs tbCADBuffering with the image's UseDoubleBuffering. The text, dimension and SHX-font
    ''' handlers call it after their changes.
    ''' </summary>
    Private Sub ChangeState()
        Try
            tbCADBuffering.Down = CadViewerControl.Image.UseDoubleBuffering
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the toolbar's current toggles to the viewer: axes, drawing colour, dimensions, text
    ''' and SHX fonts all follow their buttons. Orbit is always switched off and the background
    ''' always set to white, whatever those buttons showed.
    ''' </summary>
    Private Sub SetCADImportDefaultSettings()

        Try

            CadViewerControl.Orb3D.Visible = False
            CadViewerControl.Orb3D.Disable3dOrbit()

            tbCAD3DOrbit.Down = False

            CadViewerControl.Image.IsDraw3DAxes = tbCADAxes.Checked

            CadViewerControl.White_Click()
            tbCADBackground_White.Down = True
            tbCADBackground_Black.Down = False

            ' Only the black drawing mode is applied here. When the colour button is down,
            ' DoNormalColor is not called and the viewer keeps its current drawing colour.
            If tbCADBlackDrawing.Down Then CadViewerControl.DoBlackColor()

            CadViewerControl.DimensionVisible = tbCADShowDimention.Down
            CadViewerControl.TextVisible = tbCADShowText.Down
            CadViewerControl.Image.UseSHXFonts = tbCADSHXfont.Down

        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub tbCADShowText_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbCADShowText.ItemClick
        Try

            ' The button's Down state is passed explicitly, so the viewer follows the button.
            CadViewerControl.ChangeTextsVisiblity(tbCADShowText.Down)
            ChangeState()
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub tbCADShowDimention_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbCADShowDimention.ItemClick
        Try

            CadViewerControl.ChangeDimensionsVisiblity(tbCADShowDimention.Down)
            ChangeState()
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub tbCADSHXfont_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbCADSHXfont.ItemClick
        Try

            ' ChangeTypeFont takes no argument, unlike the text and dimension calls, so the new
            ' font mode comes from the viewer.
            CadViewerControl.ChangeTypeFont()
            ChangeState()
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub tbDicomEnableWL_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbDicomEnableWL.ItemClick
        Try

            ' Only MouseModeWindowLeveling lets gdPDFViewer_MouseMove change width and level;
            ' releasing the button returns to the default mode.
            If tbDicomEnableWL.Down Then
                m_mouseMode = MouseMode.MouseModeWindowLeveling
            Else
                m_mouseMode = MouseMode.MouseModeDefault
            End If
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub gdPDFViewer_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles gdPDFViewer.MouseMove
        Try

            If IsDicomFile AndAlso e.Button = Windows.Forms.MouseButtons.Left AndAlso m_mouseMode = MouseMode.MouseModeWindowLeveling Then
                ' Positions are clamped to the viewer's area, so dragging past the right edge
                ' counts as Width and above the top counts as 0.
                Dim boundedPosX As Integer = Math.Max(0, Math.Min(e.X, gdPDFViewer.Width))
                Dim boundedPosY As Integer = Math.Max(0, Math.Min(e.Y, gdPDFViewer.Height))
                ' Width scales linearly with X from 0 to the image's maximum window width, with 1
                ' as the floor. For example, a maximum of 4000, a viewer 800 wide and X=200 give
                ' 4000/800*200 = 1000; X=0 gives 0, raised to 1.
                Dim ww As Integer = Math.Max(CInt(oGdPictureImaging.DicomGetMaxWindowWidth(m_main_Img) / gdPDFViewer.Width * boundedPosX), 1)
                Dim wlDelta As Single = oGdPictureImaging.DicomGetMaxWindowLevel(m_main_Img) - oGdPictureImaging.DicomGetMinWindowLevel(m_main_Img)
                ' Level runs linearly from the minimum level at the top to the maximum at the
                ' bottom. For example, min -1000, max 3000 (delta 4000), height 500 and Y=250 give
                ' -1000 + 4000/500*250 = 1000.
                Dim wl As Integer = CInt(oGdPictureImaging.DicomGetMinWindowLevel(m_main_Img) + wlDelta / gdPDFViewer.Height * boundedPosY)
                ' The image is updated only when the rounded values change, so moving within the
                ' same step does not call DicomSetWindowLevel or redraw.
                If ww <> m_ww Or wl <> m_wl Then
                    m_ww = ww
                    m_wl = wl
                    Dim status As GdPicture10.GdPictureStatus = oGdPictureImaging.DicomSetWindowLevel(m_main_Img, CSng(m_ww), CSng(m_wl))
                    ' The viewer is redrawn only when GdPicture returns OK.
                    If status = GdPicture10.GdPictureStatus.OK Then gdPDFViewer.Redraw()
                End If
            End If
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub gdPDFViewer_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles gdPDFViewer.Paint
        Try

            If IsDicomFile AndAlso m_main_Img <> 0 Then
                ' The overlay falls back to the image's default width and level before any width
                ' is set (m_ww = 0). A level set in levelling mode stays on the image after the
                ' mode is turned off, so the overlay keeps showing it.
                If m_ww = 0 Then
                    m_ww = CInt(oGdPictureImaging.DicomGetDefaultWindowWidth(m_main_Img))
                    m_wl = CInt(oGdPictureImaging.DicomGetDefaultWindowLevel(m_main_Img))
                End If
                ' The overlay text is right-aligned in a 50-pixel band across the top, ending 10
                ' pixels before the right edge. The font and format are created and disposed on
                ' each paint.
                Using font As New Font("Times New Roman", 20, FontStyle.Bold, GraphicsUnit.Pixel)
                    Using sf As New StringFormat
                        sf.Alignment = StringAlignment.Far
                        e.Graphics.DrawString("WL: " & m_wl.ToString & " / WW: " & m_ww.ToString, font, Brushes.Red, New RectangleF(0, 0, gdPDFViewer.Width - 10, 50), sf)
                    End Using
                End Using
            End If

        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub tbDicomRestore_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbDicomRestore.ItemClick
        Try

            ' Restore resets both values to the image's defaults and applies them, so the overlay
            ' and the image show the same default pair.
            m_ww = CInt(oGdPictureImaging.DicomGetDefaultWindowWidth(m_main_Img))
            m_wl = CInt(oGdPictureImaging.DicomGetDefaultWindowLevel(m_main_Img))

            Dim status As GdPicture10.GdPictureStatus = oGdPictureImaging.DicomSetWindowLevel(m_main_Img, CSng(m_ww), CSng(m_wl))
            If status = GdPicture10.GdPictureStatus.OK Then gdPDFViewer.Redraw()
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub tbDicomProp_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbDicomProp.ItemClick
        Try
            ' A zero handle means no DICOM image is loaded, so no properties form opens. The form
            ' is disposed once its modal dialog closes.
            If m_main_Img <> 0 Then
                Dim frm As New frmProperties(m_main_Img)
                frm.ShowDialog(Me)
                frm.Dispose()
            End If
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub tbDicomAnimate_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbDicomAnimate.ItemClick
        Try
            ' The toggle's Down state picks start or stop; each press flips between the two.
            If tbDicomAnimate.Down Then
                startAnimation()
            Else
                endAnimation()
            End If
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub startAnimation()
        Try
            ' Without a loaded image the timer is not started. While animating, display quality
            ' drops to low, and endAnimation restores high-quality bicubic.
            If m_main_Img <> 0 Then
                gdPDFViewer.DisplayQuality = GdPicture10.DisplayQuality.DisplayQualityLow
                m_timer.Start()
            End If
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub endAnimation()
        Try
            m_timer.[Stop]()
            gdPDFViewer.DisplayQuality = GdPicture10.DisplayQuality.DisplayQualityHighQualityBicubic
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub TimerEventProcessor(ByVal sender As Object, ByVal e As EventArgs) Handles m_timer.Tick
        ' Pages wrap from the last back to the first, so with 3 pages the ticks show 1, 2, 3, 1,
        ' 2, and so on. This handler has no try block.
        If gdPDFViewer.CurrentPage = gdPDFViewer.PageCount Then
            gdPDFViewer.DisplayFirstPage()
        Else
            gdPDFViewer.DisplayNextPage()
        End If
    End Sub

    ''' <summary>
    ''' Builds the default name for the PDF save dialog. When the FILENAMEWITHVER server setting is
    ''' true, the name becomes base-FileID-vVersion.pdf; otherwise it is base.pdf. Any exception,
    ''' including a setting CBool cannot convert, falls back to the plain base.pdf.
    ''' </summary>
    Private Function GetVersionAppendFileName() As Object
        Try
            Dim strFileName As String
            If CBool(objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='FILENAMEWITHVER'", False)) Then
                Dim strVersion As String
                ' A 15-character FileID reads VERSION from FILEVERSION; any other length reads
                ' VERSIONS from CONTAINER. Apostrophes in FileID are doubled so the value stays
                ' inside the SQL string literal.
                If FileID.Length = 15 Then
                    strVersion = CStr(objDB.cmdExecuteScalar("SELECT VERSION FROM FILEVERSION WHERE FILEID='" & FileID.Replace("'", "''") & "'", False))
                Else
                    strVersion = CStr(objDB.cmdExecuteScalar("SELECT VERSIONS FROM CONTAINER WHERE FILEID='" & FileID.Replace("'", "''") & "'", False))
                End If
                ' An empty version becomes 1. For example, FileName "plan.dwg", FileID "ABC" and
                ' an empty version give "plan-ABC-v1.pdf", while version "3" gives
                ' "plan-ABC-v3.pdf".
                strFileName = Path.GetFileNameWithoutExtension(FileName) & "-" & FileID & "-v" & IIf(strVersion = "", 1, strVersion) & ".pdf"
            Else
                strFileName = Path.GetFileNameWithoutExtension(FileName) & ".pdf"
            End If
            Return strFileName
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
            Return Path.GetFileNameWithoutExtension(FileName) & ".pdf"
        End Try
    End Function

    Private Sub cmdclose_Click(sender As Object, e As EventArgs) Handles cmdclose.Click
        ' Closing is left to the host, which receives ControlClosed; the control itself does
        ' nothing more.
        RaiseEvent ControlClosed()
    End Sub
    Private Sub cmdFullscreen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdFullscreen.Click
        ' Full screen reuses DocumentCheckoutArg to pass the current file's id and name to the
        ' host.
        Dim docCheckoutArg As New DocumentCheckoutArg
        docCheckoutArg.FileID = FileID
        docCheckoutArg.FileName = FileName
        RaiseEvent ShowFullScreen(docCheckoutArg)
    End Sub

    Private Sub btnSaveToLocalComputer_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnSSSaveToLocalComputer.ItemClick
        Try
            If Not FileFolderRight(FileID, mainMod.RIGHT.READ, UserID) Then
                DevExpress.XtraEditors.XtraMessageBox.Show(My.Resources.Resources.A49, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' The spreadsheet Save As command runs on SheetViewer. Its outcome is not examined, so
            ' the audit event is raised whenever Execute returns without throwing, with the
            ' literal location "EMPTY".
            Call New SaveDocumentAsCommand(SheetViewer).Execute()
            Dim auditEventArgs As New AuditEventArg
            auditEventArgs.FileId = FileID
            auditEventArgs.AuditType = AuditEvent.Export
            auditEventArgs.ExportLocation = "EMPTY"
            RaiseEvent AuditEventChanged(auditEventArgs)
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

End Class
