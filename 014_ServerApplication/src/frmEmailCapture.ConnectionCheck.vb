' Drives the connection step of the email capture form. Verify checks the port, server and
' username, then either logs in to IMAP with a password or runs a browser OAuth2 sign-in. On
' success it fills cmbFolder with every mailbox on the account and enables Next. Both routes close
' the connection again, so the folder list is a snapshot taken when Verify ran. The OAuth2 route
' keeps its state in blnOAuth2Connected, strOAuth2Data and the "CONNECT"/"DISCONNECT" tag of
' btnVerify; Oauth2Login sets these and the click handler reads them after it returns. Next checks
' the remaining fields and that the name is unique before opening the rules tab, and editing any
' connection field turns Next off until Verify runs again.
Imports DevExpress.XtraEditors
Imports Chilkat
Imports GalbeRio

Partial Public Class frmEmailCapture
    Inherits DevExpress.XtraEditors.XtraForm

#Region " FUNCTIONS - STANDARD "

    ''' <summary>
    ''' Checks run in a fixed order: port, server, then username and its email format. Each stops at
    ''' the first failure with its own message, so one click reports one problem.
    ''' lkpMailServer.EditValue 1 selects the password IMAP path and 2 the OAuth2 path; any other
    ''' value ends after the checks without connecting.
    ''' </summary>
    Private Sub btnVerify_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnVerify.Click
        Try
            If txtPort.Text.Trim = "" Then
                XtraMessageBox.Show(Message("EM3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else
                Try
                    ' Convert.ToUInt16 accepts 1 to 65535 here; text that is not a number, is
                    ' negative or is above 65535 throws, and the Catch shows the same EM3 message
                    ' as a zero port.
                    If Convert.ToUInt16(txtPort.Text.Trim) <= 0 Then
                        XtraMessageBox.Show(Message("EM3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                Catch ex As Exception
                    XtraMessageBox.Show(Message("EM3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End Try
            End If
            If txtServer.Text.Trim = "" Then
                XtraMessageBox.Show(Message("EM4"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If txtUserName.Text.Trim = "" Then
                XtraMessageBox.Show(Message("EM5"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            ElseIf (Not IsValidEmailAddress(txtUserName.Text.Trim)) Then
                XtraMessageBox.Show(Me, Message("EA18"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtUserName.Focus()
                Exit Sub
            End If
            '------------------------------------------------------------------------
            'If password is empty
            If lkpMailServer.EditValue = 1 Then
                If txtPassword.Text.Trim = "" Then
                    XtraMessageBox.Show(Message("EM7"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                ' The Imap object is created before the Try, so the Finally can disconnect and
                ' dispose it on every outcome, including after a successful Logout.
                Dim imap As Imap = New Imap
                Try
                    ' connWait is a form field. Each outcome below closes it before its message
                    ' box, so the wait dialog is gone by the time the result is shown.
                    connWait = New DevExpress.Utils.WaitDialogForm("", My.Resources.App_PleaseWait, New System.Drawing.Size(170, 50), Me)
                    connWait.Show()
                    imap.Ssl = ckbSSL.Checked
                    ' The port text is converted implicitly; the checks above have already limited
                    ' it to 1 to 65535.
                    imap.Port = txtPort.Text.Trim
                    Dim success As Boolean

                    ' AndAlso skips Connect when the unlock fails. Both failures give the same
                    ' EM21 message and log LastErrorText.
                    success = imap.UnlockComponent("CHILKAT_UNLOCK_CODE") AndAlso imap.Connect(txtServer.Text.Trim)
                    If success Then
                        'login
                        Try
                            ' A failed login and an exception during login or listing both show
                            ' EM22 and empty the folder list. A failed connect shows EM21, so the
                            ' two messages separate a server problem from a login problem.
                            success = imap.Login(txtUserName.Text.Trim, txtPassword.Text.Trim)
                            'execute list of mailboxes once we found the connection is proper for user
                            If success = True Then
                                cmbFolder.Properties.Items.Clear()
                                Dim mailboxes As Chilkat.Mailboxes
                                ' An empty reference with the "*" wildcard lists mailboxes at
                                ' every hierarchy level, not only the top level. The list is
                                ' rebuilt from empty on each successful verify.
                                mailboxes = imap.ListMailboxes("", "*")
                                For cnt = 0 To mailboxes.Count - 1 Step 1
                                    cmbFolder.Properties.Items.Add(mailboxes.GetName(cnt).ToString)
                                Next
                                ' Logout ends the session before the Finally disconnects. Only
                                ' this path enables the folder combo and Next.
                                imap.Logout()
                                lblSelectFolder.Enabled = True
                                cmbFolder.Enabled = True
                                btnNext1.Enabled = True
                                connWait.Close()
                                XtraMessageBox.Show(Message("EM23"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Else
                                connWait.Close()
                                XtraMessageBox.Show(Message("EM22"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                btnNext1.Enabled = False
                                cmbFolder.Enabled = False
                                cmbFolder.SelectedIndex = -1
                                cmbFolder.Properties.Items.Clear()
                                WriteLogServer(imap.LastErrorText.ToString)
                                ' show_error decides whether the raw library error text is also
                                ' shown to the user, on top of the log entry.
                                If show_error = True Then MsgBox(imap.LastErrorText.ToString)
                            End If
                        Catch ex As Exception
                            connWait.Close()
                            XtraMessageBox.Show(Message("EM22"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            btnNext1.Enabled = False
                            cmbFolder.Enabled = False
                            cmbFolder.SelectedIndex = -1
                            cmbFolder.Properties.Items.Clear()
                            WriteLogServer(imap.LastErrorText.ToString)
                            If show_error = True Then MsgBox(imap.LastErrorText.ToString)

                        End Try
                    Else
                        ' A failed connect also disables lblSelectFolder, which resets the whole
                        ' folder step.
                        connWait.Close()
                        XtraMessageBox.Show(Message("EM21"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        btnNext1.Enabled = False
                        lblSelectFolder.Enabled = False
                        cmbFolder.Enabled = False
                        cmbFolder.SelectedIndex = -1
                        cmbFolder.Properties.Items.Clear()
                        WriteLogServer(imap.LastErrorText.ToString)
                        If show_error = True Then MsgBox(imap.LastErrorText.ToString)
                    End If
                Catch ex As Exception
                    connWait.Close()
                    XtraMessageBox.Show(Message("EM21"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    btnNext1.Enabled = False
                    lblSelectFolder.Enabled = False
                    cmbFolder.Enabled = False
                    cmbFolder.SelectedIndex = -1
                    cmbFolder.Properties.Items.Clear()
                    WriteLogServer(ex.ToString)
                    If show_error = True Then MsgBox(imap.LastErrorText.ToString)
                Finally
                    ' Runs after success and failure alike, so no IMAP connection stays open once
                    ' the password path returns.
                    imap.Disconnect()
                    imap.Dispose()
                End Try
            ElseIf lkpMailServer.EditValue = 2 Then
                Try
                    ' btnVerify.Tag holds the OAuth2 state. "DISCONNECT" means a token is held, so
                    ' this click forgets it and unlocks the provider and username for another
                    ' account. "CONNECT" starts a new sign-in.
                    If btnVerify.Tag = "DISCONNECT" Then
                        strOAuth2Data = ""
                        blnOAuth2Connected = False
                        lblOauth2Status.Visible = False
                        lkpMailServer.Enabled = True
                        txtUserName.Enabled = True
                        btnVerify.Tag = "CONNECT"
                        btnVerify.Text = My.Resources.btnVerify_caption2
                        btnNext1.Enabled = False
                        cmbFolder.Properties.Items.Clear()
                        cmbFolder.SelectedIndex = -1
                    ElseIf btnVerify.Tag = "CONNECT" Then
                        ' Oauth2Login reports its result only through blnOAuth2Connected. When it
                        ' succeeds it has already filled cmbFolder, so only the controls are
                        ' switched here.
                        Call Oauth2Login()
                        If blnOAuth2Connected = True Then
                            lblOauth2Status.Visible = True
                            ' The provider and username stay locked while connected, which keeps
                            ' them matched to the token in strOAuth2Data.
                            lkpMailServer.Enabled = False
                            txtUserName.Enabled = False
                            btnVerify.Tag = "DISCONNECT"
                            btnVerify.Text = My.Resources.btnVerify_caption3
                            lblSelectFolder.Enabled = True
                            cmbFolder.Enabled = True
                            btnNext1.Enabled = True
                        Else
                            lblOauth2Status.Visible = False
                            lkpMailServer.Enabled = True
                            txtUserName.Enabled = True
                            btnVerify.Tag = "CONNECT"
                            btnVerify.Text = My.Resources.btnVerify_caption2
                            btnNext1.Enabled = False
                            cmbFolder.Properties.Items.Clear()
                        End If
                    End If
                Catch ex As Exception

                End Try
            End If


            '------------------------------------------------------------------------

        Catch ex As Exception
            ' Exceptions that escape the inner handlers end up here. They are logged, and shown as
            ' well when show_error is set.
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the OAuth2 authorization-code flow in the user's browser and stores the token response.
    ''' It then tests the token with an XOAUTH2 IMAP login, which also fills cmbFolder. Every exit
    ''' disposes the objects created so far.
    ''' </summary>
    Private Sub Oauth2Login()
        Dim oauth2 As Chilkat.OAuth2 = Nothing
        Dim imap As Chilkat.Imap = Nothing
        Try
            Dim glob As Chilkat.Global
            glob = New Chilkat.Global
            ' The global unlock covers the library's classes, so the OAuth2 and Imap objects below
            ' make no unlock call of their own, unlike the password path.
            glob.UnlockBundle("CHILKAT_UNLOCK_CODE")

            oauth2 = New Chilkat.OAuth2

            'https://www.chilkatsoft.com/refdoc/vbNetChilkatOAuth2Ref.html
            Dim shtmlBody As String
            Dim strrSuccessMsg As String
            ' Builds the HTML page the local listener sends back to the browser after the
            ' redirect, telling the user to close it and return to the application.
            strrSuccessMsg = "<div style=""text-align:center;padding:100px"">  " & vbCrLf
            strrSuccessMsg = strrSuccessMsg & "<p><strong><span style=""color:Green; font-size:26pt;"">User authenticated successfully! </span></strong></p>" & vbCrLf
            strrSuccessMsg = strrSuccessMsg & "  <p>Please close this browser and continue in the Melranex application.</p>" & vbCrLf
            strrSuccessMsg = strrSuccessMsg & "</div>"
            shtmlBody = strrSuccessMsg
            ' ListenPort and the callback URL use the same port, so the redirect from the sign-in
            ' page reaches the local listener of this OAuth2 object.
            oauth2.ListenPort = SMTPSettings.ListenPort
            oauth2.AuthorizationEndpoint = "https://login.microsoftonline.com/common/oauth2/v2.0/authorize"
            oauth2.TokenEndpoint = "https://login.microsoftonline.com/common/oauth2/v2.0/token"
            oauth2.AppCallbackUrl = "http://localhost:" & SMTPSettings.ListenPort
            oauth2.ClientId = SMTPSettings.AppClientID
            oauth2.ClientSecret = SMTPSettings.AppClientPswd
            oauth2.ResponseType = "code"
            oauth2.RedirectAllowHtml = shtmlBody
            oauth2.CodeChallenge = False
            ' offline_access asks for a refresh token along with the access token. The IMAP scope
            ' lets that token be used for the XOAUTH2 login further down.
            oauth2.Scope = "openid profile offline_access  https://outlook.office365.com/IMAP.AccessAsUser.All"

            ' Begin the OAuth2 login.
            ' A browser window will be launched where the user will enter his/her email address and password.
            ' The ultimate outcome will be for Chilkat to receive an access token and refresh token.
            Dim url As String
            url = oauth2.StartAuth()
            If (oauth2.LastMethodSuccess <> True) Then
                WriteLogServer(oauth2.LastErrorText)
                Exit Sub
            End If

            ' login_hint pre-fills the sign-in page with the username typed on the form.
            url = url & "&login_hint=" & txtUserName.Text.Trim

            ' Launch a browser for the user to login.
            System.Diagnostics.Process.Start(url)

            Dim ms As Integer

            ms = 0
            ' Polls every 100 ms for at most 600 * 100 = 60,000 ms, one minute, and stops early
            ' once AuthFlowState reaches 3 or more.
            Do Until ms >= 600 * 100

                If (oauth2.AuthFlowState >= 3) Then
                    Exit Do
                End If
                oauth2.SleepMs(100)
                ms = ms + 100

            Loop

            ' A state still below 3 after the minute means the user did not finish, so Cancel
            ' stops the pending flow before disposal. States 4 and 5 are logged separately, and
            ' the last branch catches any other value, so only state 3 goes on.
            If (oauth2.AuthFlowState < 3) Then
                blnOAuth2Connected = False
                WriteLogServer("FROM EMAILCAP:AuthFlowState < 3, " & oauth2.LastErrorText)
                oauth2.Cancel()
                oauth2.Dispose()
                Exit Sub
            ElseIf (oauth2.AuthFlowState = 5) Then
                WriteLogServer("FROM EMAILCAP:AuthFlowState = 5, " & oauth2.LastErrorText)
                blnOAuth2Connected = False
                oauth2.Dispose()
                Exit Sub
            ElseIf (oauth2.AuthFlowState = 4) Then
                WriteLogServer("FROM EMAILCAP:AuthFlowState = 4, " & oauth2.LastErrorText)
                blnOAuth2Connected = False
                oauth2.Dispose()
                Exit Sub
            ElseIf (oauth2.AuthFlowState <> 3) Then
                WriteLogServer("FROM EMAILCAP:AuthFlowState =" & oauth2.AuthFlowState & ", " & oauth2.LastErrorText)
                blnOAuth2Connected = False
                oauth2.Dispose()
                Exit Sub
            End If

            'Once we've obtained the access token, we may call
            'Oauth2.AccessToken to get the actual token.
            'In most cases, scripts should use the JSON access token
            'response instead.  This is because the JSON will also
            'contain a refresh token and the number of seconds the
            'access token is valid for (i.e. expires_in).
            'The AccessTokenResponse property contains the complete
            'JSON access token.
            Dim jsonToken As Chilkat.JsonObject
            ' Load parses the whole token response. StringOf("access_token") later reads the
            ' bearer token from that same object.
            jsonToken = New Chilkat.JsonObject
            jsonToken.Load(oauth2.AccessTokenResponse)

            ' strOAuth2Data keeps the whole response as indented JSON, not only the access token.
            jsonToken.EmitCompact = 0
            strOAuth2Data = jsonToken.Emit()
            ' The flag is set once the token arrives, before the IMAP test. A failed connect or
            ' login below clears it again, so the caller does not enable the folder list and
            ' Next.
            blnOAuth2Connected = True

            'Test the imap2 json access token
            imap = New Chilkat.Imap

            imap.Ssl = ckbSSL.Checked
            imap.Port = txtPort.Text.Trim
            ' With XOAUTH2, Login sends its second argument as a bearer token, so the access token
            ' from the JSON is passed where a password would go.
            imap.AuthMethod = "XOAUTH2"

            Dim Success2 As Boolean
            Success2 = imap.Connect(txtServer.Text.Trim)
            If (Success2 <> True) Then
                WriteLogServer(imap.LastErrorText)
                blnOAuth2Connected = False
                imap.Disconnect()
                imap.Dispose()
                oauth2.Dispose()
                Exit Sub
            End If

            Success2 = imap.Login(txtUserName.Text.Trim, jsonToken.StringOf("access_token"))
            If (Success2 <> True) Then
                WriteLogServer(imap.LastErrorText)
                blnOAuth2Connected = False
                imap.Disconnect()
                imap.Dispose()
                oauth2.Dispose()
                Exit Sub
            End If

            WriteLogServer("O365 OAuth authentication is successful.")

            Dim refName As String
            Dim mailboxName As String
            refName = ""
            mailboxName = "*"
            Dim mailboxes As Chilkat.Mailboxes
            ' Lists mailboxes the same way as the password path. cmbFolder is cleared only after
            ' the listing has succeeded.
            mailboxes = imap.ListMailboxes(refName, mailboxName)
            If (imap.LastMethodSuccess <> True) Then
                WriteLogServer(imap.LastErrorText)
                imap.Logout()
                imap.Disconnect()
                imap.Dispose()
                oauth2.Dispose()
                Exit Sub
            End If
            cmbFolder.Properties.Items.Clear()
            For i As Integer = 0 To mailboxes.Count - 1
                cmbFolder.Properties.Items.Add(mailboxes.GetName(i))
            Next

            ' On success the session is logged out, disconnected and disposed in that order. The
            ' token remains in strOAuth2Data after the connection is gone.
            imap.Logout()
            imap.Disconnect()
            imap.Dispose()
            oauth2.Dispose()

        Catch ex As Exception
            ' Errors here are logged and any open connection is released. The caller decides from
            ' blnOAuth2Connected, which stays at its last value.
            WriteLogError(ModMain.LogLocation.Client, ex)
            ' imap is still Nothing if the exception came before the token test, so only objects
            ' that were already created get released.
            If imap IsNot Nothing Then
                imap.Disconnect()
                imap.Dispose()
            End If
            If oauth2 IsNot Nothing Then oauth2.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Checks the connection fields again without connecting. It adds checks for the capture name,
    ''' interval, folder and name uniqueness, then opens the rules tab.
    ''' </summary>
    Private Sub btnNext1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNext1.Click
        Try
            If (txtEmailName.Text.Trim = "") Then
                XtraMessageBox.Show(Message("EM1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If (txtPort.Text.Trim = "") Then
                XtraMessageBox.Show(Message("EM3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else
                Try
                    If Convert.ToUInt16(txtPort.Text.Trim) <= 0 Then
                        XtraMessageBox.Show(Message("EM3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                Catch ex As Exception
                    XtraMessageBox.Show(Message("EM3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End Try
            End If
            If (txtServer.Text.Trim = "") Then
                XtraMessageBox.Show(Message("EM4"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' Only emptiness is checked here, and with message EA5 instead of the EM5 used by
            ' Verify.
            If (txtUserName.Text.Trim = "") Then
                XtraMessageBox.Show(Message("EA5"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If (btnInterval.Text.Trim = "") Then
                XtraMessageBox.Show(Message("EM8"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' With And, this fails only when nothing is selected and no text is typed. A folder
            ' name typed into the combo is accepted even if it is not in the list.
            If (cmbFolder.SelectedIndex = -1 And cmbFolder.Text = "") Then
                XtraMessageBox.Show(Message("EM25"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Try
                ' The interval is limited by Int16 to 1 to 32767, and anything else
                ' shows EM9.
                If Convert.ToInt16(btnInterval.Text.Trim) <= 0 Then
                    XtraMessageBox.Show(Message("EM9"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            Catch ex As Exception
                XtraMessageBox.Show(Message("EM9"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End Try
            If mode = FileOpenMode.Add Then
                ' Quotes in the name are doubled so it stays inside the N'' Unicode literal;
                ' Sales'Inbox becomes N'Sales''Inbox'. In Add mode, any existing row with this
                ' name blocks the step.
                If objDB.cmdExecuteScalar("SELECT COUNT(*) FROM EMAILCAPTURE WHERE CAPTURENAME=N'" + txtEmailName.Text.Trim.Replace("'", "''") + "'", False) > 0 Then
                    XtraMessageBox.Show(Message("AES14"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            ElseIf mode = FileOpenMode.Edit Then
                ' In Edit mode the lookup runs only when the name differs from jobname, so a
                ' capture that keeps its name does not clash with its own row.
                If jobname <> txtEmailName.Text.Trim Then
                    If objDB.cmdExecuteScalar("SELECT COUNT(*) FROM EMAILCAPTURE WHERE CAPTURENAME=N'" + txtEmailName.Text.Trim.Replace("'", "''") + "'", False) > 0 Then
                        XtraMessageBox.Show(Message("AES14"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                End If
            End If

            ' Index 1 is the second tab page. While emailCaptureRulesList is empty, Copy stays
            ' enabled and Edit, Delete and final save are disabled.
            Me.tcEmailCapture.SelectedTabPageIndex = 1
            If emailCaptureRulesList.Count > 0 Then
                btnEditRule.Enabled = True
                btnCopyRule.Enabled = True
                btnDeleteRule.Enabled = True
                btnFinalSave.Enabled = True
            Else
                btnEditRule.Enabled = False
                btnCopyRule.Enabled = True
                btnDeleteRule.Enabled = False
                btnFinalSave.Enabled = False
            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Any change to a connection field enables Verify and disables Next, so Next cannot be reached
    ''' again without a new Verify. The port and password handlers leave the folder list in place.
    ''' </summary>
    Private Sub txtPort_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtPort.EditValueChanged
        Try
            btnVerify.Enabled = True
            btnNext1.Enabled = False
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' A different server makes the listed folders stale, so the list is cleared as well.
    ''' </summary>
    Private Sub txtServer_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtServer.EditValueChanged
        Try
            btnVerify.Enabled = True
            btnNext1.Enabled = False
            cmbFolder.Properties.Items.Clear()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The listed folders belong to the previous account, so the list is cleared, as in the server
    ''' handler.
    ''' </summary>
    Private Sub txtUserName_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtUserName.EditValueChanged
        Try
            btnVerify.Enabled = True
            btnNext1.Enabled = False
            cmbFolder.Properties.Items.Clear()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' A changed password only requires a new Verify; the listed folders stay.
    ''' </summary>
    Private Sub txtPassword_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtPassword.EditValueChanged
        Try
            btnVerify.Enabled = True
            btnNext1.Enabled = False
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub

#End Region

End Class
