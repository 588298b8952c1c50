' A dialog for choosing how to uninstall: selecting index 1 in rgUnistall enables ceRemoveData,
' and checking that box starts tmrFalsh, which blinks lblUninstallData. Choosing any other index
' clears and disables the box, which also stops the blinking.
Imports GalbeRio

Public Class frmUninstaller
    Private Sub frmMessage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = strDVTitleServer
    End Sub
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub rgUnistall_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rgUnistall.SelectedIndexChanged
        If rgUnistall.SelectedIndex = 1 Then
            ceRemoveData.Enabled = True
        Else
            ' Clearing before disabling raises CheckedChanged, which hides the label and stops the
            ' timer.
            ceRemoveData.Checked = False
            ceRemoveData.Enabled = False
        End If
    End Sub

    Private Sub ceRemoveData_CheckedChanged(sender As Object, e As EventArgs) Handles ceRemoveData.CheckedChanged
        If ceRemoveData.Checked = True Then
            lblUninstallData.Visible = True
            tmrFalsh.Enabled = True
        Else
            lblUninstallData.Visible = False
            tmrFalsh.Enabled = False
        End If
    End Sub

    Private Sub tmrFalsh_Tick(sender As Object, e As EventArgs) Handles tmrFalsh.Tick
        ' Flips visibility on each tick, so the label blinks at the timer's interval.
        If lblUninstallData.Visible = True Then
            lblUninstallData.Visible = False
        Else
            lblUninstallData.Visible = True

        End If
    End Sub
End Class
