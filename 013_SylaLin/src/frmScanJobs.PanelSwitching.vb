' Shows one settings panel of the scan-job form at a time: clicking a tree node hides the other
' top-level panels and shows the one whose resource caption matches the node's text. Two radio
' groups choose sub-panels inside the scan-source and filing panels, and the tree handler applies
' the same index rule again so those sub-panels stay in step when nodes are switched. The radio
' handlers also seed defaults, such as folder file types, the auto-file flag and the barcode
' lookup mode. Enabling of dependent controls happens only while the shared blnedit flag is set,
' and each handler catches and logs its own errors.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils
Imports GalbeRio.ModMain

Partial Public Class frmScanJobs
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Global Variables"

    Private WithEvents chkPassOnVal As RepositoryItemCheckEdit

#End Region

#Region "Tree View Click"
    ''' <summary>
    ''' Handles the Click event of the trvscanjobs control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    Private Sub trvscanjobs_Click(sender As Object, e As EventArgs) Handles trvscanjobs.Click
        Try
            ' Cases match the focused node's first-column display text against resource strings,
            ' so a changed caption or resource value selects a different case. Text that matches
            ' none leaves every panel as it was, and a missing focused node throws into the catch
            ' below.
            Select Case trvscanjobs.FocusedNode.GetDisplayText(0)
                Case My.Resources.trvscanjobs_Node1
                    pnldocumentsep.Visible = False
                    pnlfillingrules.Visible = False
                    pnlpostscan.Visible = False
                    pnlBarcodes.Visible = False

                    pnlscanfrom.Visible = True
                    ' BringToFront puts the shown panel on top in case the panels overlap.
                    pnlscanfrom.BringToFront()
                    ' Index 0 shows the scanner sub-panel and index 1 the folder one, as in
                    ' rdgScanjobs_SelectedIndexChanged. Any other index, such as -1, leaves both
                    ' as they were.
                    If rdgScanjobs.SelectedIndex = 0 Then
                        pnlfolder.Visible = False
                        pnlscanner.Visible = True
                    ElseIf rdgScanjobs.SelectedIndex = 1 Then
                        pnlfolder.Visible = True
                        pnlscanner.Visible = False
                    End If

                Case My.Resources.trvscanjobs_Node2
                    pnldocumentsep.Visible = True
                    pnldocumentsep.BringToFront()
                    pnlfillingrules.Visible = False
                    pnlpostscan.Visible = False
                    pnlscanfrom.Visible = False
                    pnlBarcodes.Visible = False

                Case My.Resources.trvscanjobs_Node3
                    pnldocumentsep.Visible = False
                    pnlfillingrules.Visible = True
                    pnlpostscan.Visible = False
                    pnlscanfrom.Visible = False
                    pnlfillingrules.BringToFront()
                    pnlBarcodes.Visible = False
                    ' Index 0 shows regular filing and index 1 profile filing, matching
                    ' rdgFilling_SelectedIndexChanged.
                    If rdgFilling.SelectedIndex = 0 Then
                        pnlprofilefilling.Visible = False
                        pnlregularfilling.Visible = True
                    ElseIf rdgFilling.SelectedIndex = 1 Then
                        pnlprofilefilling.Visible = True
                        pnlregularfilling.Visible = False
                    End If

                Case My.Resources.trvscanjobs_node4
                    pnldocumentsep.Visible = False
                    pnlfillingrules.Visible = False
                    pnlpostscan.Visible = True
                    pnlpostscan.BringToFront()
                    pnlscanfrom.Visible = False
                    pnlBarcodes.Visible = False

                Case My.Resources.trvscanjobs_node5
                    pnldocumentsep.Visible = False
                    pnlfillingrules.Visible = False
                    pnlpostscan.Visible = False
                    pnlscanfrom.Visible = False
                    pnlBarcodes.Visible = True
                    pnlBarcodes.BringToFront()
            End Select
        Catch ex As Exception
            ' The error is only logged locally, so the user sees no message and the panels stay
            ' partly switched.
            WriteLogError(LogLocation.Local, ex)
        End Try
    End Sub

#End Region

    Private Sub rdgFilling_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rdgFilling.SelectedIndexChanged
        Try
            ' Index 0 checks ChkAutoFile, shows the regular panel and reloads the barcode lookup
            ' with "MANUAL". Index 1 does the reverse and uses "AUTO", and any other index changes
            ' nothing.
            If rdgFilling.SelectedIndex = 0 Then
                ChkAutoFile.Checked = True
                pnlprofilefilling.Visible = False
                pnlregularfilling.Visible = True
                FilllkpProfilebarcode("MANUAL")
            ElseIf rdgFilling.SelectedIndex = 1 Then
                ChkAutoFile.Checked = False
                pnlprofilefilling.Visible = True
                pnlregularfilling.Visible = False
                FilllkpProfilebarcode("AUTO")
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.Local, ex)
        End Try
    End Sub

#Region "rdgScanjobs_SelectedIndexChanged"
    ''' <summary>
    ''' Handles the SelectedIndexChanged event of the rdgScanJobs control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    Private Sub rdgScanjobs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rdgScanjobs.SelectedIndexChanged
        Try
            If rdgScanjobs.SelectedIndex = 0 Then
                pnlfolder.Visible = False
                pnlscanner.Visible = True
                ' In edit mode both choices enable chkfilesep, and this handler never disables it.
                If blnedit Then
                    chkfilesep.Enabled = True
                End If


            ElseIf rdgScanjobs.SelectedIndex = 1 Then
                ' Defaults apply only while no folder path is set, so switching an existing job to
                ' folder mode keeps its file types. Example: for a new job, every item is
                ' unchecked, then "PDF Files" and "Tiff Images" are checked but "JPEG" stays
                ' unchecked.
                If lblfolderpath.Text = "" Then
                    'set default filetypes
                    cklstFileTypes.UnCheckAll()
                    For Each item As DevExpress.XtraEditors.Controls.CheckedListBoxItem In cklstFileTypes.Items
                        ' Contains is case-sensitive, so a description holding only "TIFF" or
                        ' "pdf" is not checked by default.
                        If item.Description.Contains("PDF") Or item.Description.Contains("Tiff") Then
                            item.CheckState = CheckState.Checked
                        End If
                    Next
                    chkDelSrcFiles.Checked = True
                    chkNewDocFile.Checked = True
                End If
                If blnedit Then
                    chkfilesep.Enabled = True
                End If
                pnlfolder.Visible = True
                pnlscanner.Visible = False

            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Local, ex)
        End Try
    End Sub
#End Region


    Private Sub chkThreshold_CheckedChanged(sender As Object, e As EventArgs) Handles chkThreshold.CheckedChanged
        Try
            ' Outside edit mode the threshold controls keep whatever enabled state they already
            ' have.
            If blnedit = True Then
                If chkThreshold.Checked = True Then
                    spnthreshold.Enabled = True
                    lblthresh.Enabled = True
                Else
                    spnthreshold.Enabled = False
                    lblthresh.Enabled = False
                End If
            End If
        Catch ex As Exception
            ' This handler logs the full exception text with WriteLog and shows it in a message
            ' box when show_error is set, unlike the WriteLogError calls used in the other
            ' handlers.
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub chkBrit_Contr_CheckedChanged(sender As Object, e As EventArgs) Handles chkBrit_Contr.CheckedChanged
        Try
            If blnedit = True Then
                ' Each control's Enabled simply follows the checkbox, which has the same effect as
                ' the If/Else in chkThreshold_CheckedChanged.
                spnbrightness.Enabled = chkBrit_Contr.Checked
                spncontrast.Enabled = chkBrit_Contr.Checked
                lblbrigt.Enabled = chkBrit_Contr.Checked
                lblContrast.Enabled = chkBrit_Contr.Checked

            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Local, ex)
        End Try
    End Sub

End Class
