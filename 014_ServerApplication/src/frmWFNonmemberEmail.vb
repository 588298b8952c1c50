' A dialog for editing a comma-separated list of email addresses, prefilled from its constructor.
' OK closes it only when every entry passes IsValidEmailAddress, while Cancel closes it without
' checks.
Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain
Imports DevExpress.XtraEditors.Controls
Public Class frmWFNonmemberEmail

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        Try
            ' Tag holds the address given to the constructor, so an empty box is rejected only
            ' when the dialog also started empty; clearing a prefilled list is accepted.
            If txtEmail.Tag.ToString = "" AndAlso txtEmail.Text.Trim = "" Then
                XtraMessageBox.Show(Message("EA1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtEmail.Focus()
                Exit Sub
            End If
            If txtEmail.Text.Trim <> "" Then
                ' Each piece between commas is validated separately, so a trailing comma yields an
                ' empty entry that goes to the validator too.
                Dim arrCheckEmail() As String = txtEmail.Text.Trim.Split(","c)
                For i As Int16 = 0 To arrCheckEmail.Length - 1
                    If Not IsValidEmailAddress(arrCheckEmail(i)) Then
                        XtraMessageBox.Show(Message("EA18") & ": " & arrCheckEmail(i), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtEmail.Focus()
                        Exit Sub
                    End If
                Next
            End If

            ' Setting DialogResult closes the modal form; each Exit Sub above leaves it open for
            ' correction.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub frmWFNonmemberEmail_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            LoadApplicationIcon(Me)
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Text and Tag start with the same value, and Tag keeps the original for the empty check in
    ''' cmdOK_Click.
    ''' </summary>
    Public Sub New(ByVal emailaddress As String)

        InitializeComponent()
        txtEmail.Text = emailaddress
        txtEmail.Tag = emailaddress
    End Sub
End Class
