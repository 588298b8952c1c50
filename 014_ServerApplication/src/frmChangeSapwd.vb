Imports Microsoft.Win32
Imports DevExpress.XtraEditors

''' <summary>
''' Shown by checkSQL_FileServer when the stored password of the database login (DVSBSA, or sa
''' when no DVSBSA password is kept) no longer opens the database. The password typed here is
''' tried; when it opens the database it is stored, and connectionString and objDB use it.
''' Cancel leaves the choice to the caller (it ends the program).
''' </summary>
Public Class frmChangeSapwd
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents lblInfo As LabelControl
    Friend WithEvents lblPassword As LabelControl
    Friend WithEvents txtPassword As TextEdit
    Friend WithEvents btnOK As SimpleButton
    Friend WithEvents btnCancel As SimpleButton

    Public Sub New()
        lblInfo = New LabelControl With {.Location = New Point(12, 12), .Text = "The stored password of the login " & LoginName & " does not open the database." & vbCrLf & "Please enter its current password."}
        lblPassword = New LabelControl With {.Location = New Point(12, 44), .Text = "Password:"}
        txtPassword = New TextEdit With {.Location = New Point(110, 41), .Size = New Size(220, 20)}
        txtPassword.Properties.PasswordChar = "*"c
        btnOK = New SimpleButton With {.Location = New Point(174, 76), .Size = New Size(75, 23), .Text = "OK"}
        btnCancel = New SimpleButton With {.Location = New Point(255, 76), .Size = New Size(75, 23), .Text = "Cancel", .DialogResult = DialogResult.Cancel}
        Controls.AddRange(New Control() {lblInfo, lblPassword, txtPassword, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
        ClientSize = New Size(344, 110)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        Text = strDVTitleServer
    End Sub

    ''' <summary>The login checkSQL_FileServer connects with.</summary>
    Private ReadOnly Property LoginName As String
        Get
            Return If(DVsa = "" Or DVsa Is Nothing, "sa", "DVSBSA")
        End Get
    End Property

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            Dim cs As String = GetSQLConnectionStringBuilder(sqlInstanceName, LoginName, txtPassword.Text, DBName, "True", "True", Nothing, Nothing, Nothing)
            Dim db As New DBOperation.clsSQLDBOperation(cs)
            If Not db.blnConOpen Then
                XtraMessageBox.Show(Message("UL1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtPassword.Text = ""
                Exit Sub
            End If
            If LoginName = "sa" Then
                SApwd = txtPassword.Text
                Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("SAPwd", EncryptString(SApwd, "1m22vvv5"))
            Else
                DVsa = txtPassword.Text
                Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("DVSBSa", EncryptString(DVsa, "1m22vvv5"))
            End If
            DVSBSAfailed = False
            connectionString = cs
            objDB = db
            DialogResult = DialogResult.OK
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
End Class
