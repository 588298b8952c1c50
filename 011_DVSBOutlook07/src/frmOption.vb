' Presents stored user settings for editing: a flag, an attachment-type list and a save flag. They
' are read from DVImport.MainModule.objUserDefaults when the form loads and written back only when
' OK is pressed. The attachment-type text box is editable only while its checkbox is ticked. Each
' handler logs exceptions and shows them in a message box only when GalbeRio.show_error is set.
Imports GalbeRio
Public Class frmOption

    Private Sub frmOption_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ckbOptions.Checked = DVImport.MainModule.objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.AttachSign, Nothing)

            Dim AttachmentsTypes As String = DVImport.MainModule.objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.AttachmentsTypes, Nothing)
            ' A stored list that is Nothing or empty starts the checkbox unticked; any non-empty
            ' string ticks it.
            If AttachmentsTypes Is Nothing OrElse AttachmentsTypes = "" Then
                ckbAttachmentTypes.Checked = False
            Else
                ckbAttachmentTypes.Checked = True
            End If

            ' Setting Checked raises CheckedChanged only when the value actually changes, so the
            ' enabled state is set here explicitly as well.
            If ckbAttachmentTypes.Checked = True Then
                txtAttachmentsTypes.Enabled = True
            Else
                txtAttachmentsTypes.Enabled = False
            End If

            ' A Nothing value is shown as empty text, so the box never holds Nothing.
            txtAttachmentsTypes.Text = If(AttachmentsTypes Is Nothing, "", AttachmentsTypes.ToString())
            Me.Text = My.Resources.ImportOption
            chkSavetoDV.Checked = DVImport.MainModule.objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.SaveToMelranexFlag, Nothing)
        Catch ex As Exception
            GalbeRio.WriteLog(ex.ToString)
            If GalbeRio.show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Unticking only disables the box and leaves its text, so ticking again restores what was
    ''' typed.
    ''' </summary>
    Private Sub ckbAttachmentTypes_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ckbAttachmentTypes.CheckedChanged
        Try
            If ckbAttachmentTypes.Checked = True Then
                txtAttachmentsTypes.Enabled = True
            Else
                txtAttachmentsTypes.Enabled = False
            End If
        Catch ex As Exception
            GalbeRio.WriteLog(ex.ToString)
            If GalbeRio.show_error Then
                MsgBox(ex.ToString)
            End If
        End Try

    End Sub
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Try
            DVImport.MainModule.objUserDefaults.SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.AttachSign, ckbOptions.Checked)
            If ckbAttachmentTypes.Checked = True Then
                ' Normalises the input, e.g. " .pdf,.Docx " becomes "PDF,DOCX"; every dot is
                ' removed, not only leading ones.
                Dim attachmentown As String = txtAttachmentsTypes.Text.Trim().ToString().ToUpper()
                attachmentown = attachmentown.Replace(".", "")
                DVImport.MainModule.objUserDefaults.SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.AttachmentsTypes, attachmentown)
            Else
                ' An unticked box stores an empty string, which Load reads back as unticked.
                DVImport.MainModule.objUserDefaults.SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.AttachmentsTypes, "")
            End If

            DVImport.MainModule.objUserDefaults.SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.SaveToMelranexFlag, chkSavetoDV.Checked)
            ' If any write above throws, the form stays open and the writes already made are kept.
            Me.Close()
        Catch ex As Exception
            GalbeRio.WriteLog(ex.ToString)
            If GalbeRio.show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            ' Cancel discards edits, because settings are written only in btnOk_Click.
            Me.Close()
        Catch ex As Exception
            GalbeRio.WriteLog(ex.ToString)
            If GalbeRio.show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    Private Sub btnIgnoreList_Click(sender As Object, e As EventArgs) Handles btnIgnoreList.Click
        Try
            ' The Using block disposes the dialog once ShowDialog returns.
            Using frm As New frmIgnoreList
                frm.ShowDialog()
            End Using
        Catch ex As Exception
            GalbeRio.WriteLog(ex.ToString)
            If GalbeRio.show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

End Class
