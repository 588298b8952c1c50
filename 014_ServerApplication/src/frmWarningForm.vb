' Shows a confirmation dialog in which Delete returns OK only after the warning checkbox is
' ticked, and Cancel returns Cancel. Load clears the checkbox, so each showing starts with Delete
' disabled.
Imports GalbeRio
Public Class frmWarningForm

    Private Sub frmWarningForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Text = CStr(strDVTitleLongServer)
            ceWarning.Checked = False
        Catch ex As Exception
            ' The error is logged only when show_error is set.
            If show_error = True Then
                WriteLogServer(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub cmdDeleteUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        ' A click while the box is unchecked does nothing and leaves the dialog open.
        If ceWarning.Checked = True Then
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub ceWarning_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ceWarning.CheckedChanged
        If ceWarning.Checked = True Then
            cmdDelete.Enabled = True
        ElseIf ceWarning.Checked = False Then
            cmdDelete.Enabled = False
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
