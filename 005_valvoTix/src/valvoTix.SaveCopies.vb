' Handles the "save copy" commands of this control's RTF, CAD and PDF views, plus one spreadsheet
' command for Melranex. A local save uses the shown viewer's own save or export call and then
' raises AuditEventChanged with an Export entry. A Melranex send copies the stored file's bytes
' into a temp folder, starts DVImport and passes it the temp path in a message. Every handler
' checks the current user's read right on FileID before doing anything. Any exception is logged
' and not shown to the user.
Imports System.IO
Imports DBOperation
Imports DevExpress.RichEdit.Export
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraSpreadsheet.Utils
Imports GalbeRio.ModMain

Partial Public Class valvoTix
    Inherits System.Windows.Forms.UserControl

#Region "DocVault Option"


    ''' <summary>
    ''' The body of this handler matches the RTF, CAD and PDF Melranex handlers below. A change to
    ''' the copy or message steps should be made in all four.
    ''' </summary>
    Private Sub btnSaveToMelranex_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnSSSaveToMelranex.ItemClick
        Try
            If Not mainMod.FileFolderRight(FileID, mainMod.RIGHT.READ, UserID) Then
                XtraMessageBox.Show(My.Resources.A49, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            Dim fsFileStream As New clsFileStream(FileID)
            ' Path.GetTempPath ends with a directory separator, so plain concatenation gives a
            ' folder such as ...\Temp\Melranex.
            Dim sTempFolder As String = Path.GetTempPath & "Melranex"
            ' The temp copy keeps the file's own name, so two files with the same name share one
            ' temp path.
            Dim sTempLocation As String = Path.Combine(sTempFolder, FileName)
            If Not Directory.Exists(sTempFolder) Then
                Directory.CreateDirectory(sTempFolder)
            End If
            ' FileMode.Create overwrites an existing temp copy instead of failing, so sending the
            ' same file again replaces the earlier copy.
            Using fileStream As New FileStream(sTempLocation, FileMode.Create, FileAccess.Write)
                ' CopyTo reads from the memory stream's current position, so the stream must be at
                ' its start to copy the whole file.
                fsFileStream.FileMemoryStream.CopyTo(fileStream)
            End Using
            ' New String(0) {} is a one-element array whose element is Nothing, not an empty
            ' array. Main is called before the IPC message is built.
            DVImport.MainModule.Main(New String(0) {})
            Dim clsIPC As New DVImport.clsIPC
            ' The message is the literal prefix followed directly by the full temp path.
            clsIPC.MessageParse("SENDTODVSB?" & sTempLocation)
        Catch ex As Exception
            ' Failures here, including a missing folder right or a file write error, are only
            ' logged. The user gets no message.
            WriteLogError(, ex)
        End Try
    End Sub

    Private Sub btnRTFSaveToLocalComputer_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnRTFSaveToLocalComputer.ItemClick
        Try
            If Not mainMod.FileFolderRight(FileID, mainMod.RIGHT.READ, UserID) Then

                'MessageBox
                XtraMessageBox.Show(My.Resources.A49, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Exit Sub
            End If

            ' rtfViewer shows its own save dialog, owned by this control.
            rtfViewer.SaveDocumentAs(Me)

            ' The chosen path is not available here, so the export is audited with the literal
            ' location "EMPTY". The event is raised whenever SaveDocumentAs returns without
            ' throwing.
            Dim args As New AuditEventArg

            args.FileId = FileID
            args.AuditType = AuditEvent.Export
            args.ExportLocation = "EMPTY"
            RaiseEvent AuditEventChanged(args)

        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    Private Sub btnRTFSaveToMelranex_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnRTFSaveToMelranex.ItemClick
        Try
            If Not mainMod.FileFolderRight(FileID, mainMod.RIGHT.READ, UserID) Then
                XtraMessageBox.Show(My.Resources.A49, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            Dim fsFileStream As New clsFileStream(FileID)
            Dim sTempFolder As String = Path.GetTempPath & "Melranex"
            Dim sTempLocation As String = Path.Combine(sTempFolder, FileName)
            If Not Directory.Exists(sTempFolder) Then
                Directory.CreateDirectory(sTempFolder)
            End If
            Using fileStream As New FileStream(sTempLocation, FileMode.Create, FileAccess.Write)
                fsFileStream.FileMemoryStream.CopyTo(fileStream)
            End Using
            DVImport.MainModule.Main(New String(0) {})
            Dim clsIPC As New DVImport.clsIPC
            clsIPC.MessageParse("SENDTODVSB?" & sTempLocation)
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    Private Sub btnCADSaveCopyToLocalComputer_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnCADSaveCopyToLocalComputer.ItemClick
        Try

            If Not mainMod.FileFolderRight(FileID, mainMod.RIGHT.READ, UserID) Then

                'MessageBox
                XtraMessageBox.Show(My.Resources.A49, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Exit Sub
            End If

            ' The CAD viewer saves an image of the drawing and handles its own destination. The
            ' audit below follows the same "EMPTY" pattern as the RTF save.
            CadViewerControl.SaveAsImage()

            Dim args As New AuditEventArg


            args.FileId = FileID
            args.AuditType = AuditEvent.Export
            args.ExportLocation = "EMPTY"
            RaiseEvent AuditEventChanged(args)

        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    Private Sub btnCADSaveCopyToMelranex_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnCADSaveCopyToMelranex.ItemClick
        Try
            If Not mainMod.FileFolderRight(FileID, mainMod.RIGHT.READ, UserID) Then
                XtraMessageBox.Show(My.Resources.A49, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            Dim fsFileStream As New clsFileStream(FileID)
            Dim sTempFolder As String = Path.GetTempPath & "Melranex"
            Dim sTempLocation As String = Path.Combine(sTempFolder, FileName)
            If Not Directory.Exists(sTempFolder) Then
                Directory.CreateDirectory(sTempFolder)
            End If
            Using fileStream As New FileStream(sTempLocation, FileMode.Create, FileAccess.Write)
                fsFileStream.FileMemoryStream.CopyTo(fileStream)
            End Using
            DVImport.MainModule.Main(New String(0) {})
            Dim clsIPC As New DVImport.clsIPC
            clsIPC.MessageParse("SENDTODVSB?" & sTempLocation)
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    Private Sub btnPDFSaveCopyToLocalComputer_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnPDFSaveCopyToLocalComputer.ItemClick
        Try
            If Not mainMod.FileFolderRight(FileID, mainMod.RIGHT.READ, UserID) Then

                'MessgeBox
                XtraMessageBox.Show(My.Resources.A49, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Exit Sub
            End If

            ' Using disposes the dialog on every exit, including the early Exit Sub for a long
            ' path.
            Using dlg As New SaveFileDialog
            Dim sFileExtension As String = Path.GetExtension(FileName)
            ' The filter is built from the stored file's extension. For example, "report.pdf"
            ' gives "PDF files (*.pdf)|*.pdf". A name with no extension falls back to all files.
            dlg.Filter = If(sFileExtension.Length > 1, sFileExtension.Substring(1).ToUpper(Cl_En) & " files (*" & sFileExtension & ")|*" & sFileExtension, "All files (*.*)|*.*")
            dlg.FileName = Path.GetFileName(FileName)
            If dlg.ShowDialog() = DialogResult.OK Then
                ' ExportPath is a shared field, so it keeps the last chosen path after this
                ' handler ends.
                ExportPath = dlg.FileName

                ' A path over 256 characters is rejected before anything is written, so no file is
                ' created and no audit event is raised.
                If ExportPath.Length > 256 Then

                    'MessageBox
                    XtraMessageBox.Show(My.Resources.A99, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                ' The audit and the EX1 confirmation follow only if this export returns. A throw
                ' skips both and is logged.
                gdPDFViewer.SaveDocumentToPDF(ExportPath)

                'Add export to file event in audit trail on Save copy to local computer option of file module form.

                Dim args As New AuditEventArg

                args.FileId = FileID
                args.AuditType = AuditEvent.Export
                args.ExportLocation = ExportPath
                RaiseEvent AuditEventChanged(args)

                'MessageBox
                XtraMessageBox.Show(My.Resources.EX1, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)


            End If
            End Using

        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    Private Sub btnPDFSaveCopyToMelranex_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnPDFSaveCopyToMelranex.ItemClick
        Try
            If Not mainMod.FileFolderRight(FileID, mainMod.RIGHT.READ, UserID) Then
                XtraMessageBox.Show(My.Resources.A49, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            Dim fsFileStream As New clsFileStream(FileID)
            Dim sTempFolder As String = Path.GetTempPath & "Melranex"
            Dim sTempLocation As String = Path.Combine(sTempFolder, FileName)
            If Not Directory.Exists(sTempFolder) Then
                Directory.CreateDirectory(sTempFolder)
            End If
            Using fileStream As New FileStream(sTempLocation, FileMode.Create, FileAccess.Write)
                fsFileStream.FileMemoryStream.CopyTo(fileStream)
            End Using
            DVImport.MainModule.Main(New String(0) {})
            Dim clsIPC As New DVImport.clsIPC
            clsIPC.MessageParse("SENDTODVSB?" & sTempLocation)
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub


#End Region

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base class is disposed even if disposing the component list
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
