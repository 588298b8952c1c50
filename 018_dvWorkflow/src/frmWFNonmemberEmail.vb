' Asks for one or more comma-separated e-mail addresses, pre-filled from the constructor argument.
' That original value is also kept in txtEmail.Tag so OK can tell an empty starting value from one
' the user cleared. OK runs two checks and stops at the first one that fails: an empty field with
' no original value, then any comma-separated piece rejected by IsValidEmailAddress. Only when
' both checks pass does the form close with DialogResult.OK.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports GalbeRio
Public Class frmWFNonmemberEmail

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Try
            If txtEmail.Tag.ToString() = "" AndAlso txtEmail.Text.Trim() = "" Then
                XtraMessageBox.Show(Message("W48"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtEmail.Focus()
                Exit Sub
            End If

            If txtEmail.Text.Trim() <> "" Then
                Dim sEmail() As String
                sEmail = txtEmail.Text.Trim().Split(",")

                For strIndex As Int16 = 0 To sEmail.Length - 1
                    If IsValidEmailAddress(sEmail(strIndex)) = False Then
                        ' The failing piece is appended to the message so the user can see which
                        ' address was rejected.
                        XtraMessageBox.Show(Message("W49") & ": " & sEmail(strIndex), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtEmail.Focus()
                        Exit Sub
                    End If
                Next

            End If
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub frmWFNonmemberEmail_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Public Sub New(ByVal emailaddress As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        txtEmail.Text = emailaddress
        ' Tag keeps the value as it was on opening, because Text can change while the dialog is
        ' open.
        txtEmail.Tag = emailaddress
    End Sub
End Class
