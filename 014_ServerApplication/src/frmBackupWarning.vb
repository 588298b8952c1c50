' Warning dialog whose OK button, when the checkbox is ticked, writes bkWarning as the string
' "False" under the server's LocalMachine registry key and then closes. Both handlers log any
' exception and show it in a message box only when Show_Error is True.
Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain
Imports Microsoft.Win32
Public Class FrmBackupWarning

    Private Sub cmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Try
            If chkBackup.Checked Then
                ' CreateSubKey opens the key or creates it if it is missing. If the write throws,
                ' control jumps to the Catch and skips Me.Close, so the form stays open.
                Using pclRegistryKey As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server")
                    pclRegistryKey.SetValue("bkWarning", "False")
                End Using
            End If
            ' Reached only after the registry write succeeds or is skipped because the box is
            ' unticked.
            Me.Close()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub FrmBackupWarning_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            LoadApplicationIcon(Me)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
End Class
