' Edits the outgoing-mail settings that are kept as TAGNAME/TAGVAL rows, for two server types
' picked in lkpMailServer: ID 1 sends classic SMTP with a user name and password through
' System.Net.Mail, and ID 2 sends through Chilkat with an OAuth2 access token. Setting
' ConnectionString opens the database object that UpdateAlertFlag writes through. On load, the
' settings table is refreshed and LoadEmailAlertSettings fills this form and a new EmailAlert
' instance that holds the alert options. Changing the server type resets the host, port and which
' fields can be edited. For type 2 the user must Connect through a browser login before Test is
' enabled, and a successful connect saves the settings. Most methods catch exceptions and log them
' to the client or server log depending on ControlUseAt.
Imports DevExpress.XtraEditors
Imports GalbeRio

Public Class EmailSetup

    ''' <summary>
    ''' A new instance is created on each LoadEmailAlertSettings call that finds settings rows.
    ''' btnSaveSMTP_Click reads its chkEnableEmailAlerts, so that method relies on the settings
    ''' having been loaded first.
    ''' </summary>
    Public emailalert As EmailAlert
    ''' <summary>
    ''' Written into txtSMTPName for both server types. The OAuth2 send uses this field directly, so
    ''' for type 2 the host in the text box is only shown.
    ''' </summary>
    Dim strmailserver As String = "smtp.office365.com"
    ''' <summary>
    ''' Written into txtPortNo when type 2 is chosen, and used directly by the OAuth2 send together
    ''' with StartTLS.
    ''' </summary>
    Dim portnumberOauth As Integer = 587
    ''' <summary>
    ''' Written into txtPortNo when the classic type is chosen; the box stays enabled, so the user
    ''' can still change it.
    ''' </summary>
    Dim portnumberClassic As Integer = 25

    ''' <summary>
    ''' The value picks the embedded icon and also decides which log each catch block writes to. For
    ''' Client or Server a resource icon is loaded; any other value leaves the icon as it was and
    ''' makes the catch blocks swallow errors without logging them.
    ''' </summary>
    Public Property ControlUseAt() As UseAt
        Get
            Return _controlUseAt
        End Get
        Set(ByVal value As UseAt)
            _controlUseAt = value
            If _controlUseAt = UseAt.Client Then
                ' GetManifestResourceStream(Type, name) looks the resource up under the namespace
                ' of EmailSetup_AlertModule followed by the file name.
                newImage = New Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(EmailSetup_AlertModule), "AppIconClient.ico"))
            ElseIf _controlUseAt = UseAt.Server Then
                newImage = New Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(EmailSetup_AlertModule), "AppIconServer.ico"))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Empty by default, so no database object exists until a caller assigns the property.
    ''' </summary>
    Private _ConnectionString As String = String.Empty

    ''' <summary>
    ''' Assigning a value opens the database object at once. Callers must set it before Save or
    ''' Connect are used, because UpdateAlertFlag calls objDB, and a Nothing objDB makes every write
    ''' fail and return False.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return _ConnectionString
        End Get
        Set(ByVal value As String)
            _ConnectionString = value
            OpenConnection(value)
        End Set
    End Property

    ''' <summary>
    ''' An empty string is ignored and any existing objDB is kept. Otherwise the old object is
    ''' closed first, so only one instance is held. If the constructor throws, the error is logged
    ''' and objDB stays Nothing.
    ''' </summary>
    Private Sub OpenConnection(ByVal ConnectionString As String)
        Try
            If ConnectionString <> "" Then
                CloseConnection()
                objDB = New DBOperation.clsSQLDBOperation(ConnectionString)
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sets objDB to Nothing after closing it, so a second call does nothing.
    ''' </summary>
    Private Sub CloseConnection()
        Try
            If Not objDB Is Nothing Then
                objDB.closeConnection()
                objDB = Nothing
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Builds the two-row list of server types that drives the whole form; the IDs 1 and 2 are
    ''' compared against lkpMailServer.EditValue in every handler.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Creates DataTable of mail server types.

        Dim dt As DataTable = New DataTable
        ' Columns built only from a name default to the String type, so the IDs are stored as "1"
        ' and "2". Tests such as EditValue = 1 therefore depend on VB converting the string to a
        ' number.
        Dim colid As New DataColumn("ID")
        Dim colmailserver As New DataColumn("MAILSERVER")

        ' Add the Columns to DataTable
        dt.Columns.Add(colid)
        dt.Columns.Add(colmailserver)

        ' Add mail server types to DataTable
        Dim rowtyp1 As DataRow = dt.NewRow()
        ' ID 1 means classic SMTP and ID 2 means OAuth2; those two numbers select every branch
        ' below.
        rowtyp1("ID") = 1
        rowtyp1("MAILSERVER") = My.Resources.Mailservertype_Classic
        dt.Rows.Add(rowtyp1)

        Dim rowtyp2 As DataRow = dt.NewRow()
        rowtyp2("ID") = 2
        rowtyp2("MAILSERVER") = My.Resources.MailServertype_Oauth2
        dt.Rows.Add(rowtyp2)

        ' AcceptChanges marks both rows as unchanged before the table is bound to the lookup.
        dt.AcceptChanges()
        lkpMailServer.Properties.DataSource = dt
        lkpMailServer.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dt.Columns("ID").ToString))
        lkpMailServer.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dt.Columns("MAILSERVER").ToString))

        'Set Parameters for mail server lookup
        lkpMailServer.Properties.DisplayMember = "MAILSERVER"
        ' With ID as the value member, EditValue holds the ID. LoadEmailAlertSettings assigns the
        ' trimmed MAILSERVERTYPE text, which must be "1" or "2" to select a row.
        lkpMailServer.Properties.ValueMember = "ID"

        ' Only the readable server-type name is shown in the dropdown.
        lkpMailServer.Properties.Columns("ID").Visible = False

        ' Add any additional code required by InitializeComponent() .
    End Sub

    Private _UserID As String

    Public Property UserID() As String
        Get
            Return _UserID
        End Get
        Set(ByVal value As String)
            _UserID = value
        End Set
    End Property

    ''' <summary>
    ''' Each tag is read with Select and the first match is taken, so every tag listed here must
    ''' exist. A missing tag makes dr(0) throw; the error is caught and logged, and every field
    ''' after it keeps its old value. An empty settings table leaves the form and emailalert
    ''' untouched.
    ''' </summary>
    Sub LoadEmailAlertSettings()
        Try
            If dtServerSettings.Rows.Count > 0 Then
                emailalert = New EmailAlert
                Dim dr() As DataRow
                dr = dtServerSettings.Select("TAGNAME ='ENABLEEMAILALERT'")
                ' LockCheckBoxEvent is True only while the two checkboxes are set from stored
                ' values, and is lowered right after each one.
                LockCheckBoxEvent = True
                emailalert.chkEnableEmailAlerts.Checked = Convert.ToBoolean(dr(0)("TAGVAL"))
                LockCheckBoxEvent = False
                ' The broadcast button follows the enable flag only at load time; this method does
                ' not keep them in step after that.
                emailalert.btnBroadcast.Enabled = emailalert.chkEnableEmailAlerts.Checked

                dr = dtServerSettings.Select("TAGNAME ='MAILSERVERTYPE'")
                ' Setting EditValue raises lkpMailServer_EditValueChanged, which writes default
                ' host, port, SSL and on-behalf values. The stored values read further down
                ' overwrite those defaults only because they are assigned after this line.
                lkpMailServer.EditValue = dr(0)("TAGVAL").ToString.Trim()

                dr = dtServerSettings.Select("TAGNAME ='CLIENTSIDEALERT'")
                LockCheckBoxEvent = True
                emailalert.chkClientSideAlert.Checked = Convert.ToBoolean(dr(0)("TAGVAL"))
                LockCheckBoxEvent = False

                dr = dtServerSettings.Select("TAGNAME ='SENDERNAME'")
                txtSenderName.Text = dr(0)("TAGVAL").ToString

                dr = dtServerSettings.Select("TAGNAME ='SENDEREMAIL'")
                ' An empty stored sender shows the placeholder text in light gray italics.
                ' txtSender_GotFocus and ValidSMTPSettings recognise it by that text or color.
                If dr(0)("TAGVAL").ToString = "" Then
                    txtSender.Text = My.Resources.frmServer_txtSender_Text
                    txtSender.Font = New Font("Verdana", 8.25, FontStyle.Italic, GraphicsUnit.Point, CType(0, Byte))
                    txtSender.ForeColor = Color.LightGray
                Else
                    txtSender.Text = dr(0)("TAGVAL").ToString
                    ' Tag keeps the stored address apart from the text shown.
                    txtSender.Tag = dr(0)("TAGVAL").ToString()
                    txtSender.Font = New Font("Verdana", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtSender.ForeColor = Color.Black
                End If

                ' Same placeholder scheme as the sender, applied to the recipient box on the
                ' EmailAlert form.
                dr = dtServerSettings.Select("TAGNAME ='EMAILTO'")
                If dr(0)("TAGVAL").ToString = "" Then
                    emailalert.txtTO.Text = My.Resources.frmServer_txtTO_Text
                    emailalert.txtTO.Font = New Font("Verdana", 8.25, FontStyle.Italic, GraphicsUnit.Point, CType(0, Byte))
                    emailalert.txtTO.ForeColor = Color.LightGray
                Else
                    emailalert.txtTO.Text = dr(0)("TAGVAL").ToString
                    emailalert.txtTO.Tag = dr(0)("TAGVAL").ToString()
                    emailalert.txtTO.Font = New Font("Verdana", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    emailalert.txtTO.ForeColor = Color.Black
                End If

                ' One row holds two flags: TAGVAL for the backup alert and TAGPARAM for the
                ' backup-failure alert. Convert.ToBoolean reads the text "True" or "False", but a
                ' DBNull TAGPARAM throws, which ends the load here.
                dr = dtServerSettings.Select("TAGNAME ='SCHDBKP'")
                emailalert.chkAlertSchdBkp.Checked = Convert.ToBoolean(dr(0)("TAGVAL"))
                emailalert.chkAlertSchdBkpFailure.Checked = Convert.ToBoolean(dr(0)("TAGPARAM"))

                dr = dtServerSettings.Select("TAGNAME ='SERVICEDOWN'")
                emailalert.chkAlertServiceDown.Checked = Convert.ToBoolean(dr(0)("TAGVAL"))

                dr = dtServerSettings.Select("TAGNAME ='DOCEXPORT'")
                emailalert.chkAlertExport.Checked = Convert.ToBoolean(dr(0)("TAGVAL"))
                ' TAGPARAM holds the export document count as text.
                emailalert.txtExpDocCount.Text = dr(0)("TAGPARAM").ToString

                dr = dtServerSettings.Select("TAGNAME ='SMTPHOST'")
                ' For type 2, txtSMTPUserName_EditValueChanged and txtDisplayName_EditValueChanged
                ' run when the values below are assigned. So the sender address and name end up as
                ' copies of the login, even though SENDEREMAIL and SENDERNAME were loaded above.
                txtSMTPName.Text = dr(0)("TAGVAL").ToString

                dr = dtServerSettings.Select("TAGNAME = 'SMTPDISPLAYNAME'")
                txtDisplayName.Text = dr(0)("TAGVAL").ToString
                dr = dtServerSettings.Select("TAGNAME ='SMTPPORTNO'")
                txtPortNo.Text = dr(0)("TAGVAL").ToString

                dr = dtServerSettings.Select("TAGNAME ='SMTPUSERNAME'")
                txtSMTPUserName.Text = dr(0)("TAGVAL").ToString

                dr = dtServerSettings.Select("TAGNAME ='SMTPPWD'")
                ' The password is stored encrypted. An empty stored value skips DecryptString and
                ' leaves the box empty.
                If dr(0)("TAGVAL").ToString() <> "" Then
                    txtSMTPPwd.Text = DecryptString(dr(0)("TAGVAL").ToString, "", False)
                Else
                    txtSMTPPwd.Text = ""
                End If

                dr = dtServerSettings.Select("TAGNAME ='EMAILCHECKFREQ'")
                emailalert.txtEmailCheckFreq.Text = dr(0)("TAGVAL").ToString

                dr = dtServerSettings.Select("TAGNAME ='DISABLEONBEHALF'")
                chkDisableOnBehalf.Checked = Convert.ToBoolean(dr(0)("TAGVAL"))

                dr = dtServerSettings.Select("TAGNAME ='ENABLEDSSL'")
                chkEnabledSSL.Checked = Convert.ToBoolean(dr(0)("TAGVAL"))

                ' Only for type 2 is the OAUTH2CONNECTED text ("True" or "false", as written by
                ' Save and Disconnect) converted to a Boolean for the label's visibility. That
                ' label then decides the button state.
                If lkpMailServer.EditValue = 2 Then
                    dr = dtServerSettings.Select("TAGNAME ='OAUTH2CONNECTED'")
                    lblConnected.Visible = dr(0)("TAGVAL").ToString.Trim()
                    btnConnectMailServer.Visible = True
                    ' While connected, the server type, display name and user name are locked, so
                    ' the account cannot drift from the stored token until Disconnect is pressed.
                    If lblConnected.Visible Then
                        btnConnectMailServer.Tag = "DISCONNECT"
                        btnConnectMailServer.Text = "&Disconnect"
                        lkpMailServer.Enabled = False
                        txtDisplayName.Enabled = False
                        txtSMTPUserName.Enabled = False
                    Else
                        btnConnectMailServer.Tag = "CONNECT"
                        btnConnectMailServer.Text = "&Connect"
                        lkpMailServer.Enabled = True
                        txtDisplayName.Enabled = True
                        txtSMTPUserName.Enabled = True
                    End If
                Else
                    lblConnected.Visible = False
                End If

                txtSenderName.Focus()
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Checks the fields in a fixed order and stops at the first failure, showing that message and
    ''' focusing that field. The placeholder sender text counts as empty, and the port must pass
    ''' IsNumeric: "587" passes, "abc" fails. The password is not checked. Test, Save and Connect
    ''' all call this for both server types.
    ''' </summary>
    Private Function ValidSMTPSettings() As Boolean
        Try
            If txtSenderName.Text.Trim = "" Then
                XtraMessageBox.Show(Message("EA21"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtSenderName.Focus()
                Return False
            ElseIf txtSender.Text.Trim = "" Or txtSender.Text = My.Resources.frmServer_txtSender_Text Then
                XtraMessageBox.Show(Message("EA5"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtSender.Focus()
                Return False
            ElseIf txtSMTPName.Text.Trim = "" Then
                XtraMessageBox.Show(Message("EA14"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtSMTPName.Focus()
                Return False
            ElseIf txtPortNo.Text.Trim = "" Then
                XtraMessageBox.Show(Message("EA15"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtPortNo.Focus()
                Return False
            ElseIf Not IsNumeric(txtPortNo.Text.Trim) Then
                txtPortNo.Focus()
                XtraMessageBox.Show(Message("EA4"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            ElseIf txtDisplayName.Text.Trim = "" Then
                XtraMessageBox.Show(Message("EA22"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtDisplayName.Focus()
                Return False
            ElseIf txtSMTPUserName.Text.Trim = "" Then
                XtraMessageBox.Show(Message("EA51"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtSMTPUserName.Focus()
                Return False
            End If
            Return True
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills six lists in parallel, one entry per stored-procedure parameter in the same index
    ''' order, then runs UPDATESERVERSETTINGS. Arguments typed as Boolean or Object, such as Checked
    ''' or EditValue, reach the String parameter as text like "True" or "2". The result is True
    ''' unless something throws; a Nothing tagval fails on .Length and yields False.
    ''' </summary>
    Private Function UpdateAlertFlag(tagnm As String, tagval As String, tagparam As Object) As Boolean
        Try
            arrParam = New ArrayList
            arrValue = New ArrayList
            arrType = New ArrayList
            arrDbType = New ArrayList
            arrSize = New ArrayList
            arrReturn = New ArrayList

            arrParam.Clear()
            arrValue.Clear()
            arrType.Clear()
            arrDbType.Clear()
            arrSize.Clear()
            arrReturn.Clear()

            ' TAGNAME and TAGVAL declare their size as the string's length, so a 5-character value
            ' is sent with size 5.
            arrParam.Add("TAGNAME")
            arrValue.Add(tagnm)
            arrType.Add(1)
            arrDbType.Add(SqlDbType.NVarChar)
            arrSize.Add(tagnm.Length)

            arrParam.Add("TAGVAL")
            arrValue.Add(tagval)
            ' The order of the Add calls differs from the block above, but each list still
            ' receives exactly one entry here, so index 1 lines up across all of them.
            arrDbType.Add(SqlDbType.NVarChar)
            arrType.Add(1)
            arrSize.Add(tagval.Length)

            arrParam.Add("TAGPARAM")
            arrValue.Add(tagparam)
            arrDbType.Add(SqlDbType.NVarChar)
            arrType.Add(1)
            ' A fixed size is used because tagparam is passed as DBNull.Value by every caller in
            ' this class, and that has no length.
            arrSize.Add(50)

            objDB.storeProcedureNonQuery("UPDATESERVERSETTINGS", arrParam, arrValue, arrType, arrReturn, arrDbType, arrSize)

            Return True
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns "" on success or the exception text on failure; btnTest_Click tells the two apart by
    ''' comparing with "". An invalid address makes the MailAddress constructor throw, and that
    ''' message is returned.
    ''' </summary>
    Private Function SendEmail(sendtoemail As String, emailBody As String)
        Try
            Using emailMsg As New System.Net.Mail.MailMessage()

            ' With on-behalf disabled, From, Sender and Reply-To all use the SMTP login, with the
            ' display name when one is given.
            If chkDisableOnBehalf.Checked Then
                If txtDisplayName.Text = "" Or txtDisplayName.Text Is Nothing Then
                    emailMsg.From = New System.Net.Mail.MailAddress(txtSMTPUserName.Text.Trim())
                    emailMsg.Sender = New System.Net.Mail.MailAddress(txtSMTPUserName.Text.Trim())
                    emailMsg.ReplyToList.Add(New System.Net.Mail.MailAddress(txtSMTPUserName.Text.Trim()))
                Else
                    emailMsg.From = New System.Net.Mail.MailAddress(txtSMTPUserName.Text.Trim(), txtDisplayName.Text.Trim())
                    emailMsg.Sender = New System.Net.Mail.MailAddress(txtSMTPUserName.Text.Trim(), txtDisplayName.Text.Trim())
                    emailMsg.ReplyToList.Add(New System.Net.Mail.MailAddress(txtSMTPUserName.Text.Trim(), txtDisplayName.Text.Trim()))
                End If

            Else
                ' Otherwise From and Reply-To use the entered sender address, while Sender stays
                ' the SMTP login, so the message shows it was sent on behalf of the sender.
                If txtSenderName.Text.Trim = "" Then
                    emailMsg.From = New System.Net.Mail.MailAddress(txtSender.Text.Trim)
                    emailMsg.ReplyToList.Add(New System.Net.Mail.MailAddress(txtSender.Text.Trim))
                Else
                    emailMsg.From = New System.Net.Mail.MailAddress(txtSender.Text.Trim, txtSenderName.Text.Trim)
                    emailMsg.ReplyToList.Add(New System.Net.Mail.MailAddress(txtSender.Text.Trim, txtSenderName.Text.Trim))
                End If
                emailMsg.Sender = New System.Net.Mail.MailAddress(txtSMTPUserName.Text.Trim(), txtDisplayName.Text.Trim())
            End If

            ' MailAddressCollection.Add accepts a comma-separated list, so several recipients
            ' typed in the dialog are all added.
            emailMsg.To.Add(sendtoemail)
            emailMsg.Subject = My.Resources.frmServer_Email_Subject

            emailMsg.Body = emailBody

            Using SMTPServer As New System.Net.Mail.SmtpClient
            SMTPServer.Host = txtSMTPName.Text
            SMTPServer.Credentials = New System.Net.NetworkCredential(txtSMTPUserName.Text, txtSMTPPwd.Text)
            ' The port was checked with IsNumeric, but CInt can still overflow, and SmtpClient
            ' rejects ports outside 0 to 65535. Either case throws, and the message is returned.
            SMTPServer.Port = CInt(txtPortNo.Text)
            SMTPServer.EnableSsl = chkEnabledSSL.Checked

            ' The body is the HTML fragment built in btnTest_Click.
            emailMsg.IsBodyHtml = True
            SMTPServer.Send(emailMsg)
            emailMsg.Dispose()
            End Using
            End Using
            Return ""
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Builds an HTML body and sends a test message to an address typed in frmRecepientAddress.
    ''' Type 1 uses SendEmail. Type 2 sends through Chilkat with the saved access token and, on an
    ''' authentication failure, refreshes the token once and retries.
    ''' </summary>
    Private Sub btnTest_Click(sender As Object, e As EventArgs) Handles btnTest.Click

        Try
            Dim emailBody As String = "<table width=100% cellspacing=0 border=0 align=Left style=""font-family: verdana; font-size: 90%;color: black"">"
            emailBody &= "<tr><td align=left>"
            emailBody &= My.Resources.frmServer_Email_body

            ' Any EditValue other than 1 or 2 makes the button do nothing.
            If lkpMailServer.EditValue = 1 Then
                If Not ValidSMTPSettings() Then
                    Exit Sub
                End If
                Dim fRecipient As New frmRecepientAddress
                If fRecipient.ShowDialog() = DialogResult.OK Then
                    Dim CheckSuccess As String
                    CheckSuccess = SendEmail(fRecipient.txtEmail.Text, emailBody)
                    If CheckSuccess = "" Then
                        XtraMessageBox.Show(Message("EA13"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        XtraMessageBox.Show(Message("EA20") & vbCrLf & CheckSuccess, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
                ' The dialog is disposed whether it was confirmed or cancelled.
                fRecipient.Dispose()
            ElseIf lkpMailServer.EditValue = 2 Then
                If Not ValidSMTPSettings() Then
                    Exit Sub
                End If
                'Unlock Chilkat
                Dim _glob As New Chilkat.Global
                ' A failed unlock is only logged; the send is still attempted.
                Dim success As Boolean = _glob.UnlockBundle("CHILKAT-UNLOCK-CODE")
                If Not success Then
                    If _controlUseAt = UseAt.Client Then
                        WriteLog(_glob.LastErrorText)
                    ElseIf _controlUseAt = UseAt.Server Then
                        WriteLogServer(_glob.LastErrorText)
                    End If
                End If
                Dim fRecipient As New frmRecepientAddress
                If fRecipient.ShowDialog() = DialogResult.OK Then
                    'Build JSON object from the saved authentication response
                    Dim json As New Chilkat.JsonObject
                    ' OAuth2Data is the token-response JSON saved by Oauth2Login, holding
                    ' access_token and refresh_token.
                    json.Load(SMTPSettings.OAuth2Data)

                    Dim connection As New Chilkat.MailMan
                    'Setup Smtp server Connection
                    connection.SmtpHost = strmailserver
                    connection.SmtpPort = portnumberOauth
                    connection.StartTLS = True
                    connection.SmtpUsername = txtSMTPUserName.Text.Trim()
                    connection.OAuth2AccessToken = json.StringOf("access_token")

                    Dim mm As New Chilkat.Email
                    mm.Subject = My.Resources.frmServer_Email_Subject
                    mm.SetHtmlBody(emailBody)
                    ' Built as "Name <address>" from the display name and the login.
                    mm.From = txtDisplayName.Text.Trim + " <" + txtSMTPUserName.Text.Trim + ">"
                    mm.AddTo("", fRecipient.txtEmail.Text)

                    If Not connection.SendEmail(mm) Then
                        '   Log "Invalid Credentials" error and start Authorisation flow if required.
                        If Not connection.LastSmtpStatus = 535 Then
                            If _controlUseAt = UseAt.Client Then
                                WriteLog(connection.LastErrorText)
                            ElseIf _controlUseAt = UseAt.Server Then
                                WriteLogServer(connection.LastErrorText)
                            End If
                            XtraMessageBox.Show(Message("EA20") & vbCrLf & connection.LastErrorText, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            connection.Dispose()
                            fRecipient.Dispose()
                            Exit Sub
                        End If
                        '   Access token expired and refresh token is used to get new Access token
                        Dim oauth2 As New Chilkat.OAuth2
                        oauth2.TokenEndpoint = "https://login.microsoftonline.com/common/oauth2/v2.0/token"
                        oauth2.ClientId = SMTPSettings.AppClientID
                        oauth2.ClientSecret = SMTPSettings.AppClientPswd
                        ' The refresh uses the same token endpoint and app credentials as the
                        ' login in Oauth2Login.
                        oauth2.RefreshToken = json.StringOf("refresh_token")

                        If Not oauth2.RefreshAccessToken() Then
                            XtraMessageBox.Show(oauth2.LastErrorText, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            ' A failed refresh marks the account disconnected only in
                            ' SMTPSettings; nothing is written to the database here.
                            SMTPSettings.OAuth2Connected = False
                            connection.Dispose()
                            oauth2.Dispose()
                            fRecipient.Dispose()
                            Exit Sub
                        End If
                        ' The new tokens replace the old ones in the JSON and in
                        ' SMTPSettings.OAuth2Data, so the next send starts from them. They reach
                        ' the database row only when btnSaveSMTP_Click writes OAUTH2DATA.
                        json.UpdateString("access_token", oauth2.AccessToken)
                        json.UpdateString("refresh_token", oauth2.RefreshToken)
                        SMTPSettings.OAuth2Data = json.Emit()

                        connection.OAuth2AccessToken = oauth2.AccessToken

                        ' Only one retry is made with the refreshed token.
                        If Not connection.SendEmail(mm) Then
                            XtraMessageBox.Show(connection.LastErrorText, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            SMTPSettings.OAuth2Connected = False
                            connection.Dispose()
                            oauth2.Dispose()
                            fRecipient.Dispose()
                            Exit Sub
                        End If
                        ' On the retried path the method ends here with no EA13 message; only a
                        ' close that fails is reported.
                        Dim success_ As Boolean = connection.CloseSmtpConnection()
                        If Not success_ Then
                            XtraMessageBox.Show("Connection to SMTP server not closed cleanly.", strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                        oauth2.Dispose()
                    Else
                        ' Success on the first attempt shows EA13 and releases the Chilkat objects
                        ' before leaving.
                        XtraMessageBox.Show(Message("EA13"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        connection.CloseSmtpConnection()
                        connection.Dispose()
                        mm.Dispose()
                        fRecipient.Dispose()
                        Exit Sub
                    End If
                    connection.Dispose()
                End If
                fRecipient.Dispose()
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Acts only when the button caption equals the apply caption. The ElseIf chain writes one tag
    ''' after another, and the first write that fails stops the chain and focuses its control. For
    ''' example, if the SMTPHOST write fails, SENDERNAME and SENDEREMAIL are already stored and
    ''' nothing after them is written.
    ''' </summary>
    Private Sub btnSaveSMTP_Click(sender As Object, e As EventArgs) Handles btnSaveSMTP.Click
        Dim Success As Boolean
        Try
            If btnSaveSMTP.Text = My.Resources.ButtonCaptionApply Then
                If Not ValidSMTPSettings() Then
                    Exit Sub
                End If
                If Not UpdateAlertFlag("SENDERNAME", txtSenderName.Text.Trim(), DBNull.Value) Then
                    txtSenderName.Focus()
                    ' Success becomes True only when a write fails, so a True value leads to the
                    ' EA3 error message below.
                    Success = True
                ElseIf Not UpdateAlertFlag("SENDEREMAIL", txtSender.Text.Trim, DBNull.Value) Then
                    txtSender.Focus()
                    Success = True
                ElseIf Not UpdateAlertFlag("SMTPHOST", txtSMTPName.Text.Trim, DBNull.Value) Then
                    txtSMTPName.Focus()
                    Success = True
                ElseIf Not UpdateAlertFlag("SMTPPORTNO", txtPortNo.Text, DBNull.Value) Then
                    txtPortNo.Focus()
                    Success = True
                ElseIf Not UpdateAlertFlag("SMTPDISPLAYNAME", txtDisplayName.Text.Trim, DBNull.Value) Then
                    txtDisplayName.Focus()
                    Success = True
                ElseIf Not UpdateAlertFlag("SMTPUSERNAME", txtSMTPUserName.Text, DBNull.Value) Then
                    txtSMTPUserName.Focus()
                    Success = True
                ElseIf Not UpdateAlertFlag("SMTPPWD", EncryptString(txtSMTPPwd.Text, "1m22vvv5"), DBNull.Value) Then
                    txtSMTPPwd.Focus()
                    Success = True
                ElseIf Not UpdateAlertFlag("ENABLEDSSL", chkEnabledSSL.Checked, DBNull.Value) Then
                    chkEnabledSSL.Focus()
                    Success = True
                ElseIf Not UpdateAlertFlag("DISABLEONBEHALF", chkDisableOnBehalf.Checked, DBNull.Value) Then
                    chkDisableOnBehalf.Focus()
                    Success = True
                ElseIf Not UpdateAlertFlag("MAILSERVERTYPE", lkpMailServer.EditValue, DBNull.Value) Then
                    lkpMailServer.Focus()
                    Success = True
                ElseIf Not UpdateAlertFlag("OAUTH2DATA", SMTPSettings.OAuth2Data, DBNull.Value) Then
                    lkpMailServer.Focus()
                    Success = True
                ElseIf lkpMailServer.EditValue = 2 Then
                    If Not UpdateAlertFlag("OAUTH2CONNECTED", SMTPSettings.OAuth2Connected, DBNull.Value) Then
                        lkpMailServer.Focus()
                        Success = True
                    End If
                Else
                    If Not UpdateAlertFlag("OAUTH2CONNECTED", False, DBNull.Value) Then
                        lkpMailServer.Focus()
                        Success = True
                    End If
                End If

                If Success Then
                    XtraMessageBox.Show(Message("EA3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    XtraMessageBox.Show(Message("EA9"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' After a good save the settings table is reloaded and alerts are switched on
                    ' if they were off. These Checked changes happen without LockCheckBoxEvent
                    ' being set.
                    RefreshEmailAlertFlags()
                    If Not emailalert.chkEnableEmailAlerts.Checked Then
                        emailalert.chkEnableEmailAlerts.Checked = True
                        emailalert.chkClientSideAlert.Checked = True
                    End If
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

    ''' <summary>
    ''' Reads the foreground color of the current skin's button element and falls back to Black if
    ''' that lookup throws.
    ''' </summary>
    Public Function setskincolor(ByVal currentSkin As DevExpress.Skins.Skin) As Color
        Try
            Return currentSkin.Item(DevExpress.Skins.CommonSkins.SkinButton).Color.GetForeColor()
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            Return Color.Black
        End Try
    End Function

    ''' <summary>
    ''' Clears the placeholder when the box gets focus, found either by its light gray color or by
    ''' its text. An enabled box takes the skin text color; a disabled one is drawn gray.
    ''' </summary>
    Private Sub txtSender_GotFocus(sender As Object, e As EventArgs) Handles txtSender.GotFocus
        Try
            If txtSender.ForeColor = Color.LightGray Or txtSender.Text = My.Resources.frmServer_txtSender_Text Then
                txtSender.Text = ""
                txtSender.Font = New Font("Verdana", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                If txtSender.Enabled Then
                    Dim Skin As DevExpress.Skins.Skin = DevExpress.Skins.CommonSkins.GetSkin(Me.txtSenderName.LookAndFeel)
                    txtSender.ForeColor = setskincolor(Skin)
                Else
                    txtSender.ForeColor = Color.Gray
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

    ''' <summary>
    ''' Restores the same text, italic font and light gray color that LoadEmailAlertSettings uses,
    ''' so ValidSMTPSettings still rejects a box left blank.
    ''' </summary>
    Private Sub txtSender_Leave(sender As Object, e As EventArgs) Handles txtSender.Leave
        Try
            If txtSender.Text.Trim = "" Then
                txtSender.Text = My.Resources.frmServer_txtSender_Text
                txtSender.Font = New Font("Verdana", 8.25, FontStyle.Italic, GraphicsUnit.Point, CType(0, Byte))
                txtSender.ForeColor = Color.LightGray
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' RefreshEmailAlertFlags runs before LoadEmailAlertSettings, which reads dtServerSettings; the
    ''' stored values therefore come from the refreshed table.
    ''' </summary>
    Private Sub EmailSetup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            RefreshEmailAlertFlags()
            LoadEmailAlertSettings()
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Type 1 restores the classic defaults: SSL off, password shown, every field editable, Save
    ''' shown and Connect hidden. Type 2 fixes host and port, forces SSL and on-behalf on, makes the
    ''' sender fields follow the login, and hides Save. For type 2, Test is enabled only when
    ''' SMTPSettings says a connection exists.
    ''' </summary>
    Private Sub lkpMailServer_EditValueChanged(sender As Object, e As EventArgs) Handles lkpMailServer.EditValueChanged
        Try
            If lkpMailServer.EditValue = 1 Then
                ' The Integer is converted to text, so the box shows "25".
                txtPortNo.Text = portnumberClassic
                txtSMTPName.Text = strmailserver
                txtSMTPPwd.Visible = True
                lblPswd.Visible = True
                chkEnabledSSL.Checked = False
                chkDisableOnBehalf.Checked = False
                chkDisableOnBehalf.Enabled = True
                txtSMTPName.Enabled = True
                txtPortNo.Enabled = True
                txtDisplayName.Enabled = True
                txtSMTPUserName.Enabled = True
                txtSMTPPwd.Enabled = True
                chkEnabledSSL.Enabled = True
                txtSender.Enabled = True
                txtSenderName.Enabled = True
                lblConnected.Visible = False
                btnConnectMailServer.Visible = False
                btnSaveSMTP.Visible = True
                btnTest.Enabled = True
            ElseIf lkpMailServer.EditValue = 2 Then
                txtSMTPName.Text = strmailserver
                txtPortNo.Text = portnumberOauth
                txtSMTPPwd.Visible = False
                lblPswd.Visible = False
                chkEnabledSSL.Checked = True
                ' The copy happens whenever the sender box is not blank; the placeholder text is
                ' not blank, so it is replaced too.
                If txtSender.Text.Trim <> "" Then
                    txtSender.Text = txtSMTPUserName.Text
                    txtSenderName.Text = txtDisplayName.Text.Trim
                End If
                chkDisableOnBehalf.Checked = True
                chkDisableOnBehalf.Enabled = False
                txtSMTPName.Enabled = False
                txtPortNo.Enabled = False
                txtDisplayName.Enabled = True
                txtSMTPUserName.Enabled = True
                txtSMTPPwd.Enabled = False
                chkEnabledSSL.Enabled = False
                txtSender.Enabled = False
                txtSenderName.Enabled = False
                ' ResetForeColor drops any light gray placeholder color left on the now-disabled
                ' box.
                txtSender.ResetForeColor()
                If SMTPSettings.OAuth2Connected Then
                    lblConnected.Visible = True
                    btnTest.Enabled = True
                Else
                    lblConnected.Visible = False
                    btnTest.Enabled = False
                End If

                btnConnectMailServer.Visible = True
                btnSaveSMTP.Visible = False
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The button's Tag chooses the action, and any value other than "CONNECT" takes the disconnect
    ''' branch. Connect validates the fields, runs the browser login and, on success, locks the
    ''' account fields and calls btnSaveSMTP_Click to store the tokens. Disconnect writes empty
    ''' OAuth2 data and "false" to the database at once, clears SMTPSettings and unlocks the fields.
    ''' </summary>
    Private Sub btnConnectMailServer_Click(sender As Object, e As EventArgs) Handles btnConnectMailServer.Click
        Try
            If lkpMailServer.EditValue = 2 Then
                If btnConnectMailServer.Tag = "CONNECT" Then
                    If Not ValidSMTPSettings() Then
                        Exit Sub
                    End If
                    Oauth2Login()
                    If SMTPSettings.OAuth2Connected Then
                        lblConnected.Visible = True
                        btnConnectMailServer.Tag = "DISCONNECT"
                        btnConnectMailServer.Text = "&Disconnect"
                        lkpMailServer.Enabled = False
                        txtDisplayName.Enabled = False
                        txtSMTPUserName.Enabled = False
                        ' The save runs only if btnSaveSMTP's caption is the apply caption,
                        ' because btnSaveSMTP_Click checks that first.
                        btnSaveSMTP_Click(btnSaveSMTP, e)
                        btnTest.Enabled = True
                    End If
                Else
                    UpdateAlertFlag("OAUTH2DATA", String.Empty, DBNull.Value)
                    UpdateAlertFlag("OAUTH2CONNECTED", "false", DBNull.Value)
                    SMTPSettings.OAuth2Data = String.Empty
                    SMTPSettings.OAuth2Connected = False

                    btnConnectMailServer.Tag = "CONNECT"
                    btnConnectMailServer.Text = "&Connect"
                    lblConnected.Visible = False
                    lkpMailServer.Enabled = True
                    txtDisplayName.Enabled = True
                    txtSMTPUserName.Enabled = True
                    btnTest.Enabled = False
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

    ''' <summary>
    ''' Runs the OAuth2 authorization-code flow. Chilkat listens on SMTPSettings.ListenPort for the
    ''' browser redirect while the default browser opens the login page. The result is left only in
    ''' SMTPSettings; the database is written by the caller.
    ''' </summary>
    Private Sub Oauth2Login()
        Try
            Dim _glob As New Chilkat.Global
            Dim success As Boolean = _glob.UnlockBundle("CHILKAT-UNLOCK-CODE")
            If Not success Then
                ' This logs to the server log whatever ControlUseAt is.
                WriteLogServer(_glob.LastErrorText)
            End If

            Dim http As New Chilkat.OAuth2
            http.ListenPort = SMTPSettings.ListenPort
            Dim successHtml As String = "<div style=""text-align:center;padding:100px"">  " & vbCrLf &
                "<p><strong><span style=""color:Green; font-size:26pt;"">User authenticated successfully! </span></strong></p>" & vbCrLf &
                "  <p>Please close this browser and continue in the Melranex application.</p>" & vbCrLf &
                "</div>"

            ' Provide information about your Azure AD app by setting the following properties.
            http.AuthorizationEndpoint = "https://login.microsoftonline.com/common/oauth2/v2.0/authorize"
            http.TokenEndpoint = "https://login.microsoftonline.com/common/oauth2/v2.0/token"
            ' The callback must use the same port the listener is on, or the redirect never
            ' reaches it.
            http.AppCallbackUrl = "http://localhost:" & SMTPSettings.ListenPort
            http.ClientId = SMTPSettings.AppClientID
            http.ClientSecret = SMTPSettings.AppClientPswd

            '   Response type must be "code" in order to run the OAuth 2.0 Authorization Code Flow
            http.ResponseType = "code"
            ' This HTML is sent to the browser once the redirect arrives.
            http.RedirectAllowHtml = successHtml
            ' The PKCE code challenge is off; the client secret authenticates the app at the token
            ' endpoint.
            http.CodeChallenge = False
            'Scopes provide acceptance of permissions
            http.Scope = "openid profile offline_access https://outlook.office365.com/SMTP.Send"

            '   Begin the Authorization.
            Dim url As String = http.StartAuth()
            If (http.LastMethodSuccess = False) Then
                System.Windows.Forms.MessageBox.Show(http.LastErrorText)
                http.Dispose()
                Exit Sub
            End If
            ' login_hint fills in the account name on the login page.
            url = url & "&login_hint=" & txtSMTPUserName.Text.Trim()
            '   Show the user the login URL:
            System.Diagnostics.Process.Start(url)

            Dim count As Integer = 0
            ' Polls every 100 ms for up to 60000 ms, that is at most 600 sleeps, until
            ' AuthFlowState reaches 3 or higher. The wait runs on the calling thread.
            While count < 60000 And http.AuthFlowState < 3
                http.SleepMs(100)
                count += 100
            End While

            '   If the AuthFlowState is < 3, then we didn't get the final response
            If http.AuthFlowState < 3 Then
                SMTPSettings.OAuth2Connected = False
                'If process is taking more than 1min i.e. 60000ms.
                XtraMessageBox.Show("No response from server. See log for more details", strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                If _controlUseAt = UseAt.Client Then
                    WriteLog("No response from server. " & http.LastErrorText)
                ElseIf _controlUseAt = UseAt.Server Then
                    WriteLogServer("No response from server. " & http.LastErrorText)
                End If
                ' Cancel stops the background wait for the redirect before the object is released.
                http.Cancel()
                http.Dispose()
                Exit Sub
            End If

            '   The OAuth2 object exposes properties for the 4 possible outcomes of the OAuth2 flow.
            If http.AuthFlowState = 5 Then
                '   Failed Prior to Completion
                SMTPSettings.OAuth2Connected = False
                XtraMessageBox.Show("Failed Prior To Completion. See log for more details ", strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                If _controlUseAt = UseAt.Client Then
                    WriteLog("Failed Prior To Completion. " & http.LastErrorText)
                ElseIf _controlUseAt = UseAt.Server Then
                    WriteLogServer("Failed Prior To Completion. " & http.LastErrorText)
                End If
                http.Dispose()
                Exit Sub
            End If

            ' State 4 means the login completed but access was denied.
            If http.AuthFlowState = 4 Then
                SMTPSettings.OAuth2Connected = False
                XtraMessageBox.Show("Completed with Access Denied. See log for more details ", strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                If _controlUseAt = UseAt.Client Then
                    WriteLog("Completed with Access Denied. " & http.LastErrorText)
                ElseIf _controlUseAt = UseAt.Server Then
                    WriteLogServer("Completed with Access Denied. " & http.LastErrorText)
                End If
                '   Completed with Access Denied
                http.Dispose()
                Exit Sub
            End If

            ' Any state other than 3 left after the checks above is treated as a failure.
            If http.AuthFlowState <> 3 Then
                SMTPSettings.OAuth2Connected = False
                XtraMessageBox.Show("Failed to connect. See log for more details ", strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                If _controlUseAt = UseAt.Client Then
                    WriteLog("Failed to connect. " & http.LastErrorText)
                ElseIf _controlUseAt = UseAt.Server Then
                    WriteLogServer("Failed to connect. " & http.LastErrorText)
                End If
                '   Should not get here.
                http.Dispose()
                Exit Sub
            End If

            '   The last REST response is the final access token (in JSON format)
            Dim json As New Chilkat.JsonObject
            ' AccessTokenResponse is the JSON token reply; btnTest_Click later reads its
            ' access_token and refresh_token.
            json.Load(http.AccessTokenResponse)
            ' EmitCompact False stores the JSON indented over several lines.
            json.EmitCompact = False
            SMTPSettings.OAuth2Data = json.Emit()
            SMTPSettings.OAuth2Connected = True
            http.Dispose()
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' For type 2, the sender address always follows the login, so the From address matches the
    ''' account that was authorised.
    ''' </summary>
    Private Sub txtSMTPUserName_EditValueChanged(sender As Object, e As EventArgs) Handles txtSMTPUserName.EditValueChanged
        Try
            If lkpMailServer.EditValue = 2 Then
                txtSender.Text = txtSMTPUserName.Text.Trim
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' For type 2, the sender name always follows the display name used in the OAuth2 From header.
    ''' </summary>
    Private Sub txtDisplayName_EditValueChanged(sender As Object, e As EventArgs) Handles txtDisplayName.EditValueChanged
        Try
            If lkpMailServer.EditValue = 2 Then
                txtSenderName.Text = txtDisplayName.Text.Trim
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
