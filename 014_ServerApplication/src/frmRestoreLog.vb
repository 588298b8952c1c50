' Modal dialog that shows, in txtBody, a message text passed to its constructor. Its two buttons
' only set DialogResult, so the caller tells them apart by the result: OK from cmdCopy and Cancel
' from cmdOK.
Imports GalbeRio

Public Class frmRestoreLog
    Public ErrMsg As String
    Public Sub New(ByVal ErrorMsg As String)
        Try
            InitializeComponent()
            ' The text is stored here and copied into txtBody only when the Load event fires.
            ErrMsg = ErrorMsg
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub frmErrorLog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
            txtBody.Text = ErrMsg
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub


    Private Sub cmdCopy_Click(sender As Object, e As EventArgs) Handles cmdCopy.Click
        Try
            ' Setting DialogResult on a modal form closes it and returns this value to the caller.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
End Class
