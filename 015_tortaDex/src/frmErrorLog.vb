' Shows the update log from the common application data folder, lets the user copy it to the
' clipboard and closes with an OK result.
Imports DevExpress.XtraRichEdit.API.Native
Imports System.IO
Public Class frmErrorLog

    Private Sub frmErrorLog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadApplicationIcon(Me)
        Me.Text = strDVTitleServer & " - " & My.Resources.Title

        Dim strErrorFile As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\Update_Log.log"

        ' A missing log is not an error; the body stays as designed.
        If File.Exists(strErrorFile) Then
            Dim sr As New StreamReader(strErrorFile)
            Me.txtBody.Text = sr.ReadToEnd
            sr.Close()
        End If
    End Sub

    Private Sub cmdCopy_Click(sender As Object, e As EventArgs) Handles cmdCopy.Click
        ' Clipboard.SetText rejects empty text, so an empty log is not copied.
        If Not String.IsNullOrEmpty(Me.txtBody.Text) Then
            Clipboard.SetText(Me.txtBody.Text)
        End If
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
