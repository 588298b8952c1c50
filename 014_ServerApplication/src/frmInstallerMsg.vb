''' <summary>
''' A form that simply closes itself when its OK button is clicked.
''' </summary>
Public Class frmInstallerMsg

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        Me.Close()
    End Sub
End Class
