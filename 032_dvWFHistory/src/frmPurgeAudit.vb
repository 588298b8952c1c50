' Lets the user delete signature log entries dated before a chosen day. Load sets the form icon
' and defaults the date to today. Purge asks for confirmation, runs one DELETE against the
' database, reports the date and closes. Each handler catches exceptions and logs them to the
' client or server location according to ControlUseAtMain.
Imports GalbeRio

Public Class frmPurgeAudit
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click

        Try
            Me.Close()
            Me.DialogResult = DialogResult.Cancel
        Catch ex As Exception
            ' The log location follows ControlUseAtMain; any value other than client or server
            ' logs nothing.
            Select Case ControlUseAtMain
                Case UseAt.client
                    WriteLogError(ModMain.LogLocation.client, ex)
                Case UseAt.server
                    WriteLogError(ModMain.LogLocation.server, ex)
            End Select
        End Try


    End Sub

    Private Sub cmdPurge_Click(sender As Object, e As EventArgs) Handles cmdPurge.Click


        Try
            ' Button2 is the default, so pressing Enter answers No and exits without deleting
            ' anything.
            If XtraMessageBox.Show(My.Resources.M2, msgTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub

            ' The cutoff is midnight of the chosen day, written in the invariant sortable format
            ' whatever the locale, so rows from that day itself are kept.
            objDB.cmdExecuteNonQuery("DELETE FROM SIGNATURE_LOG" &
                                                        " WHERE SIGN_TIME < '" & dtpPurgeDate.DateTime.Date.ToString("s", Globalization.CultureInfo.InvariantCulture) & "'", Nothing, Nothing, Nothing, Nothing)

            XtraMessageBox.Show(String.Format(My.Resources.M3, dtpPurgeDate.DateTime), msgTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()

        Catch ex As Exception
            Select Case ControlUseAtMain
                Case UseAt.client
                    WriteLogError(ModMain.LogLocation.client, ex)
                Case UseAt.server
                    WriteLogError(ModMain.LogLocation.server, ex)
            End Select
        End Try


    End Sub

    Private Sub frmPurgeAudit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            Me.Icon = newImage
            ' With this default, a purge removes everything logged before today.
            dtpPurgeDate.DateTime = Now.Date
        Catch ex As Exception
            Select Case ControlUseAtMain
                Case UseAt.client
                    WriteLogError(ModMain.LogLocation.client, ex)
                Case UseAt.server
                    WriteLogError(ModMain.LogLocation.server, ex)
            End Select
        End Try


    End Sub
End Class
