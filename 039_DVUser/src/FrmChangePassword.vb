' Provides a dialog that sets a new password for the single user ID passed to the constructor and
' can queue an email telling that user the new password. The constructor picks the icon and skin
' from the registry, depending on whether the module runs at client or server. The Load handler
' reads the user's email address. The alert checkbox handler checks that address before it lets
' the box stay ticked, and the OK handler sends to it. OK validates the two entries, encrypts and
' stores the password, and leaves the plain new password in StrUrPWD for the caller. Each handler
' logs exceptions to the client or server log.
Imports System
Imports GalbeRio
Imports DBOperation
Imports System.Drawing
Imports Microsoft.Win32
Imports DevExpress.XtraEditors
Imports DevExpress.LookAndFeel
Imports System.Windows.Forms

Public Class FrmChangePassword
    ''' <summary>
    ''' User ID the dialog works on. A value starting with "EU" routes every query to EXTERNALUSER,
    ''' and any other value routes to USERMASTER.
    ''' </summary>
    Private sUID As String
    ''' <summary>
    ''' Trimmed new password, set only after the update has run, so the caller can read it once the
    ''' dialog returns OK.
    ''' </summary>
    Friend StrUrPWD As String
    ''' <summary>
    ''' Filled by the Load handler. It stays empty if that lookup throws, and then the alert
    ''' checkbox will not stay ticked.
    ''' </summary>
    Dim strEmail As String = ""
    ''' <summary>
    ''' Stays Nothing when the registry key is absent, and that value is still passed to
    ''' ConvertSkinName.
    ''' </summary>
    Public strSkinName As String

    Sub New(ByVal strUID As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        sUID = strUID
        ' Client settings come from the current user's hive and server settings from the local
        ' machine hive. If _controlUseAt is neither, no icon or skin is set.
        If _controlUseAt = UseAt.Client Then
            newImage = New System.Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(DVUserModule), "AppIconClient.ico"))
            Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\MELRANEX\DVSB", False)
                If key IsNot Nothing Then strSkinName = CType(key.GetValue("SKIN"), String)
            End Using
            Me.LookAndFeel.SkinName = ConvertSkinName(strSkinName)
        ElseIf _controlUseAt = UseAt.Server Then
            newImage = New System.Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(DVUserModule), "AppIcon.ico"))
            Using key As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\MELRANEX\DVSB\SERVER\", False)
                If key IsNot Nothing Then strSkinName = CType(key.GetValue("SKIN"), String)
            End Using
            Me.LookAndFeel.SkinName = ConvertSkinName(strSkinName)
        End If
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Try
            ' Checks run in this order: blank, strength, then match. The first failure shows its
            ' message, focuses the new-password box and leaves the dialog open.
            If Trim(txtNew.Text) = "" Then
                XtraMessageBox.Show(Message("GU12"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtNew.Focus()
                Exit Sub
            End If

            If CheckPasswordStrength(txtNew.Text.Trim) = False Then
                ' The GU49 text receives two line breaks as placeholder 0 and one as placeholder
                ' 1.
                XtraMessageBox.Show(String.Format(Message("GU49"), vbCrLf & vbCrLf, vbCrLf), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtNew.Focus()
                Exit Sub
            End If

            ' Both entries are trimmed before the comparison, so leading or trailing spaces alone
            ' never count as a mismatch.
            If Trim(txtNew.Text) <> Trim(txtCon.Text) Then
                XtraMessageBox.Show(Message("GU13"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtNew.Focus()
                Exit Sub
            End If

            ' Only the encrypted form is written. Single quotes are doubled below so the value
            ' stays inside its SQL literal.
            Dim strPwd As String = EncryptString(txtNew.Text.Trim, "1m22vvv5")

            If sUID.StartsWith("EU") Then
                objDB.cmdExecuteNonQuery("UPDATE EXTERNALUSER SET PASSWARD='" & Replace(strPwd, Chr(39), "''") & "'WHERE USERID='" & Replace(sUID, Chr(39), "''") & "'", Nothing, Nothing, Nothing, Nothing)
            Else
                objDB.cmdExecuteNonQuery("UPDATE USERMASTER SET PASSWARD='" & Replace(strPwd, Chr(39), "''") & "'WHERE USERID='" & Replace(sUID, Chr(39), "''") & "'", Nothing, Nothing, Nothing, Nothing)
            End If
            ' The result and password are set before the email step. If that step throws, the
            ' catch shows the error, but the dialog result is already OK and the stored password
            ' stands.
            StrUrPWD = Trim(txtNew.Text)
            Me.DialogResult = Windows.Forms.DialogResult.OK

            XtraMessageBox.Show(Message("GU14"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' The alert is only queued here. ADDEMAILALERTQUEUE receives the alert id, sender,
            ' recipient, subject and HTML body, with CC, BCC and attachment passed as DBNull.
            If chkAlert.Checked = True Then
                Dim strMessage As String
                Dim arrParam As New ArrayList
                Dim arrVal As New ArrayList
                Dim strsql As String
                Dim strUname As String
                If sUID.StartsWith("EU") Then
                    ' The display name falls back to USERNAME when FULLNAME is null or empty.
                    strsql = "SELECT CASE WHEN FULLNAME IS NULL THEN USERNAME WHEN FULLNAME='' THEN USERNAME ELSE FULLNAME END UNAME FROM EXTERNALUSER WHERE USERID='" & Replace(sUID, Chr(39), "''") & "'"
                Else
                    strsql = "SELECT CASE WHEN FULLNAME IS NULL THEN USERNAME WHEN FULLNAME='' THEN USERNAME ELSE FULLNAME END UNAME FROM USERMASTER WHERE USERID='" & Replace(sUID, Chr(39), "''") & "'"
                End If

                strUname = objDB.cmdExecuteScalar(strsql, False)
                strMessage = ""

                strMessage = "<table width=100% cellspacing=0 border=0 align=Left style=""font-family: verdana; font-size: 90%;color: black"">"
                strMessage = strMessage & "<tr><td align=left>"
                ' The name and new password are HTML-encoded before they fill placeholders 0 and 1
                ' of the body resource, so markup characters in either cannot break the table.
                strMessage = strMessage & String.Format(My.Resources.frmChngPswd_Email_body, System.Net.WebUtility.HtmlEncode(strUname), System.Net.WebUtility.HtmlEncode(Trim(txtNew.Text)))

                ' strsql is reused to hold the footer text. External users get an empty footer
                ' cell.
                If sUID.StartsWith("EU") Then
                    strsql = ""
                Else
                    strsql = My.Resources.frmChngPswd_Email_footer
                End If

                ' Appends the grey footer table, then closes the cell, row and outer table opened
                ' above.
                strMessage = strMessage & "<BR></BR><BR></BR><table width=100% cellspacing=0 border=0 align=Left style=""font-family: verdana; font-size: 90%;color: black""><tr bgcolor=#dddddd><td align=left>" & strsql & "</td></tr></table></td></tr></table>"

                arrParam.Add("EMAILALERTID")
                arrVal.Add("PWDRESET")
                arrParam.Add("EMAILFROM")
                arrVal.Add(SMTPSettings.SenderEmail)
                arrParam.Add("EMAILTO")
                ' Recipient is the address read by the Load handler, already checked when the box
                ' was ticked.
                arrVal.Add(strEmail)
                arrParam.Add("EMAILCC")
                arrVal.Add(System.DBNull.Value)
                arrParam.Add("EMAILBCC")
                arrVal.Add(System.DBNull.Value)
                arrParam.Add("EMAILSUBJECT")
                arrVal.Add(My.Resources.frmChngPswd_Email_Subject)
                arrParam.Add("EMAILBODY")
                arrVal.Add(strMessage)
                arrParam.Add("ATTACHFILEID")
                arrVal.Add(System.DBNull.Value)

                objDB.storeProcedureNonQuery("ADDEMAILALERTQUEUE", arrParam, arrVal)
            End If
            ' Set again so the caller sees OK and the new password whether or not an alert was
            ' queued.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            StrUrPWD = Trim(txtNew.Text)
            Me.Close()
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns Cancel and leaves StrUrPWD unset.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub chkAlert_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAlert.CheckedChanged
        Try
            'If user do not avialaible email
            If chkAlert.Checked = True Then
                ' "-1" is treated the same as a missing address.
                If strEmail = "" Or strEmail = "-1" Then
                    XtraMessageBox.Show(Me, Message("EA1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' Unticking the box raises this handler again, and that second run skips both
                    ' checks because Checked is now False.
                    chkAlert.Checked = False
                    Exit Sub
                End If

                ' Even with an address on file, alerts need email alerts enabled in the SMTP
                ' settings.
                If SMTPSettings.EnableEmailAlerts = False Then
                    XtraMessageBox.Show(Me, Message("EA2"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    chkAlert.Checked = False
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub FrmChangePassword_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            DVUserModule.LoadApplicationIcon(Me)
            ' Prefixes the designer title with the application title.
            Me.Text = strDVTitleServer & " - " & Me.Text

            'Get User Email
            If sUID.StartsWith("EU") Then
                ' The lookup uses the same table routing as the password update.
                strEmail = objDB.cmdExecuteScalar("SELECT EMAIL FROM EXTERNALUSER WHERE USERID='" & Replace(sUID, Chr(39), "''") & "'", False)
            Else
                strEmail = objDB.cmdExecuteScalar("SELECT EMAIL FROM USERMASTER WHERE USERID='" & Replace(sUID, Chr(39), "''") & "'", False)
            End If

        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
End Class
