Imports DevExpress.XtraGrid.Views.Grid

Partial Public Class frmServer

    ''' <summary>Archive: applies the archive and delete policies (the Delete and Archive Policy tab's) now, as the jobs service does daily.</summary>
    Private Sub cmdArchive_Click(sender As Object, e As EventArgs) Handles cmdArchive.Click
        Try
            WaitCursor()
            WF_Email_Service.mainMod.connectionString = connectionString
            Using a As New WF_Email_Service.Archive
                a.ArchiveProcess()
            End Using
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        Finally
            DefaultCursorSB()
        End Try
    End Sub

    ''' <summary>The data export grid's TASK column is the Set task link.</summary>
    Private Sub gvDataExport_CustomRowCellEdit(sender As Object, e As CustomRowCellEditEventArgs) Handles gvDataExport.CustomRowCellEdit
        If e.Column.FieldName = "TASK" Then e.RepositoryItem = rephypSetTask
    End Sub

    ''' <summary>Set task: the focused job's daily task in the task scheduler, as Set schedule registers it.</summary>
    Private Sub rephypSetTask_Click(sender As Object, e As EventArgs) Handles rephypSetTask.Click
        cmdSetExpSchedule_Click(cmdSetExpSchedule, e)
    End Sub

    ''' <summary>The date format of the exported file names counts only while the date is added.</summary>
    Private Sub chkExportFileName_CheckedChanged(sender As Object, e As EventArgs) Handles chkExportFileName.CheckedChanged
        RadioGroup2.Enabled = chkExportFileName.Checked
    End Sub

    ''' <summary>A failed e-mail (the log lists the failed ones) shows in red.</summary>
    Private Sub gvEmailLog_RowCellStyle(sender As Object, e As RowCellStyleEventArgs) Handles gvEmailLog.RowCellStyle
        e.Appearance.ForeColor = Color.Red
    End Sub

    ''' <summary>The report's row numbers (Column1) in grey, as a row header.</summary>
    Private Sub gvReport_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvReport.CustomDrawCell
        If e.Column.FieldName = "Column1" Then e.Appearance.ForeColor = Color.Gray
    End Sub

    ''' <summary>The theme in use is shown bold in the themes list.</summary>
    Private Sub gvThemes_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvThemes.CustomDrawCell
        If CStr(gvThemes.GetRowCellValue(e.RowHandle, "ActualSkinName")) = DevExpress.LookAndFeel.UserLookAndFeel.Default.SkinName Then
            If themeBoldFont Is Nothing Then themeBoldFont = New Font(e.Appearance.Font, FontStyle.Bold)
            e.Appearance.Font = themeBoldFont
        End If
    End Sub
    Private themeBoldFont As Font

    ''' <summary>The report export goes by a chosen profile: Export to is offered once one is chosen.</summary>
    Private Sub cmbProfile_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbProfile.SelectedIndexChanged
        btnExportTo.Enabled = cmbProfile.SelectedIndex >= 0
    End Sub

    ''' <summary>The signing interface the desktop client offers, kept with the server settings.</summary>
    Private Sub rdgSigningInterface_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rdgSigningInterface.SelectedIndexChanged
        Try
            If rdgSigningInterface.SelectedIndex >= 0 Then SaveServerSetting("SIGNINGINTERFACE", CStr(rdgSigningInterface.EditValue))
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>The e-mail log's group shows how many failed e-mails it lists, at the right of its caption.</summary>
    Private Sub GroupControl2_Paint(sender As Object, e As PaintEventArgs) Handles GroupControl2.Paint
        If dtEmailLog IsNot Nothing Then TextRenderer.DrawText(e.Graphics, CStr(dtEmailLog.Rows.Count), GroupControl2.Font, New Rectangle(0, 2, GroupControl2.Width - 8, 18), GroupControl2.ForeColor, TextFormatFlags.Right)
    End Sub

    ''' <summary>The About group shows the program's icon beside its title and version.</summary>
    Private Sub grpAbout_Paint(sender As Object, e As PaintEventArgs) Handles grpAbout.Paint
        If Me.Icon IsNot Nothing Then e.Graphics.DrawIcon(Me.Icon, New Rectangle(grpAbout.Width - 44, 26, 32, 32))
    End Sub
End Class
