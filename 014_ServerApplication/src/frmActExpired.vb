' Shows a notice form whose load sets the window icon and caption; one button opens a web page in
' the default browser and then closes, the other only closes. Each handler catches exceptions,
' logs them with WriteLogServer and shows them only when show_error is set.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports GalbeRio
Imports GalbeRio.ModMain

Public Class frmActExpired

    Private Sub frmActExpired_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
            Me.Text = CStr(strDVTitleLongServer)

        Catch ex As Exception

            WriteLogServer(ex.ToString())
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btnClient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClient.Click
        Try

            ' If Process.Start throws, the catch runs before Me.Close, so the form stays open.
            System.Diagnostics.Process.Start("https://www.vendor-portal.example/ClientCenter/")
            Me.Close()
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error Then MessageBox.Show(ex.ToString)
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error Then MessageBox.Show(ex.ToString)
        End Try

    End Sub
End Class
