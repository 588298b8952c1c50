' Backs a settings screen for e-mail alerts. LoadEmailAlertSettings copies rows from the in-memory
' dtServerSettings table into this control's checkboxes and text fields, and into a separate
' EmailSetup instance that holds the SMTP fields. Each change handler writes single tags back
' through UpdateAlertFlag, which calls the UPDATESERVERSETTINGS stored procedure on objDB; within
' this class objDB is only created by the ConnectionString setter, so that setter has to run
' before any save. LockCheckBoxEvent is shared between the loader and the two checkbox handlers so
' that setting a checkbox from stored data does not write it straight back. ControlUseAt picks the
' icon, the log location used by the catch blocks, and whether the failed-mail log group stays
' visible.
Option Explicit On

Imports System.Data.SqlClient
Imports MsgBoxAlias = DevExpress.XtraEditors.XtraMessageBox
Imports DBOperation
Imports GalbeRio.ModMain
Imports System.ComponentModel
Imports System.Reflection
Public Class EmailAlert
    ''' <summary>
    ''' Created anew by each LoadEmailAlertSettings run that finds settings rows, and stays Nothing
    ''' until then; the SMTP fields shown here live on it rather than on this control.
    ''' </summary>
    Public emailsetup As EmailSetup

    ''' <summary>
    ''' Setting Client or Server also loads the matching embedded icon into newImage. Any other
    ''' value is stored but leaves the icon unchanged, and the catch blocks that branch on it then
    ''' log nothing.
    ''' </summary>
    Public Property ControlUseAt() As UseAt
        Get
            Return _controlUseAt
        End Get
        Set(ByVal SetControlUseAt As UseAt)
            _controlUseAt = SetControlUseAt
            If _controlUseAt = UseAt.Client Then
                newImage = New Icon(Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(EmailSetup_AlertModule), "AppIconClient.ico"))
            ElseIf _controlUseAt = UseAt.Server Then
                newImage = New Icon(Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(EmailSetup_AlertModule), "AppIconServer.ico"))
            End If
        End Set
    End Property
    Private _ConnectionString As String = ""
    ''' <summary>
    ''' Assigning a value stores it and immediately rebuilds the database object, so the setter has
    ''' a side effect beyond storage.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return _ConnectionString
        End Get
        Set(ByVal Value As String)
            _ConnectionString = Value
            OpenConnection(Value)
        End Set
    End Property

    ''' <summary>
    ''' An empty string leaves any current objDB untouched. Otherwise the old object is closed
    ''' before the new one is made, so only one is held at a time.
    ''' </summary>
    Private Sub OpenConnection(ByVal ConnectionString As String)
        Try
            If ConnectionString = "" Then

            Else
                CloseConnection()
                objDB = New clsSQLDBOperation(ConnectionString)
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If

        End Try
    End Sub
    Private Sub CloseConnection()
        Try
            If Not objDB Is Nothing Then
                objDB.closeConnection()
                objDB = Nothing
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private _UserID As String
    ''' <summary>
    ''' Only stored here; the failure-log dialog below is handed strUserId, not this property.
    ''' </summary>
    Public Property UserID() As String
        Get
            Return _UserID
        End Get
        Set(ByVal Value As String)
            _UserID = Value
        End Set
    End Property

    ''' <summary>
    ''' Does nothing when dtServerSettings has no rows. Otherwise it fills every field from stored
    ''' tags, then locks the SMTP fields for reading until the edit button on EmailSetup is used.
    ''' </summary>
    Public Sub LoadEmailAlertSettings()
        Try
            If dtServerSettings.Rows.Count > 0 Then
                emailsetup = New EmailSetup
                Dim REmailAlert As DataRow()

                ' Each tag is found with Select and its first match read directly. A missing tag
                ' raises an index error that the catch logs, so every field after it keeps its
                ' previous value.
                REmailAlert = dtServerSettings.Select("TAGNAME ='ENABLEEMAILALERT'")
                ' Raising the lock makes the CheckedChanged handler return without saving if this
                ' assignment changes the box; the handler clears the lock itself, and the next
                ' line clears it again when the value was already equal and no event fired.
                LockCheckBoxEvent = True
                Me.chkEnableEmailAlerts.Checked = Convert.ToBoolean(REmailAlert(0)("TAGVAL"))
                LockCheckBoxEvent = False
                ' Broadcasting is allowed only while alerts are enabled; the checkbox handler
                ' keeps the same rule at its end.
                Me.btnBroadcast.Enabled = Me.chkEnableEmailAlerts.Checked

                REmailAlert = dtServerSettings.Select("TAGNAME ='CLIENTSIDEALERT'")
                LockCheckBoxEvent = True
                Me.chkClientSideAlert.Checked = Convert.ToBoolean(REmailAlert(0)("TAGVAL"))
                LockCheckBoxEvent = False
                REmailAlert = dtServerSettings.Select("TAGNAME ='SENDERNAME'")
                emailsetup.txtSenderName.Text = REmailAlert(0)("TAGVAL").ToString()
                REmailAlert = dtServerSettings.Select("TAGNAME ='SENDEREMAIL'")
                ' An empty stored sender shows a resource placeholder in grey italics. A real
                ' value is also copied into Tag, so Tag holds the stored address rather than the
                ' placeholder.
                If REmailAlert(0)("TAGVAL").ToString() = "" Then
                    emailsetup.txtSender.Text = My.Resources.frmServer_txtSender_Text
                    emailsetup.txtSender.Font = New Font("Verdana", 8.25!, FontStyle.Italic, GraphicsUnit.Point, CType(0, Byte))
                    emailsetup.txtSender.ForeColor = Color.LightGray
                Else
                    emailsetup.txtSender.Text = REmailAlert(0)("TAGVAL").ToString()
                    emailsetup.txtSender.Tag = REmailAlert(0)("TAGVAL").ToString()
                    emailsetup.txtSender.Font = New Font("Verdana", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    emailsetup.txtSender.ForeColor = Color.Black
                End If

                REmailAlert = dtServerSettings.Select("TAGNAME ='EMAILTO'")
                ' Same placeholder scheme as the sender field; the focus handlers below clear and
                ' restore this placeholder, and the apply button rejects it.
                If REmailAlert(0)("TAGVAL").ToString() = "" Then
                    Me.txtTO.Text = My.Resources.frmServer_txtTO_Text
                    Me.txtTO.Font = New Font("Verdana", 8.25!, FontStyle.Italic, GraphicsUnit.Point, CType(0, Byte))
                    Me.txtTO.ForeColor = Color.LightGray
                Else
                    Me.txtTO.Text = REmailAlert(0)("TAGVAL").ToString()
                    Me.txtTO.Tag = REmailAlert(0)("TAGVAL").ToString()
                    Me.txtTO.Font = New Font("Verdana", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    Me.txtTO.ForeColor = Color.Black
                End If

                REmailAlert = dtServerSettings.Select("TAGNAME ='SCHDBKP'")
                Me.chkAlertSchdBkp.Checked = Convert.ToBoolean(REmailAlert(0)("TAGVAL"))
                ' TAGPARAM of this row holds the failure-only flag as text such as "True", which
                ' is how the apply button writes it.
                Me.chkAlertSchdBkpFailure.Checked = Convert.ToBoolean(REmailAlert(0)("TAGPARAM"))

                REmailAlert = dtServerSettings.Select("TAGNAME ='SERVICEDOWN'")
                Me.chkAlertServiceDown.Checked = Convert.ToBoolean(REmailAlert(0)("TAGVAL"))

                REmailAlert = dtServerSettings.Select("TAGNAME ='DOCEXPORT'")
                Me.chkAlertExport.Checked = Convert.ToBoolean(REmailAlert(0)("TAGVAL"))


                ' The export count lives in TAGPARAM of the DOCEXPORT row, next to its on/off flag
                ' in TAGVAL.
                Me.txtExpDocCount.Text = REmailAlert(0)("TAGPARAM").ToString()


                REmailAlert = dtServerSettings.Select("TAGNAME ='SMTPHOST'")
                emailsetup.txtSMTPName.Text = REmailAlert(0)("TAGVAL").ToString()

                REmailAlert = dtServerSettings.Select("TAGNAME ='SMTPPORTNO'")
                emailsetup.txtPortNo.Text = REmailAlert(0)("TAGVAL").ToString()
                REmailAlert = dtServerSettings.Select("TAGNAME = 'SMTPDISPLAYNAME'")
                emailsetup.txtDisplayName.Text = REmailAlert(0)("TAGVAL").ToString()
                REmailAlert = dtServerSettings.Select("TAGNAME ='SMTPUSERNAME'")
                emailsetup.txtSMTPUserName.Text = REmailAlert(0)("TAGVAL").ToString()

                REmailAlert = dtServerSettings.Select("TAGNAME ='SMTPPWD'")
                ' Only a non-empty stored password is passed to DecryptString; an empty one leaves
                ' the field blank.
                If REmailAlert(0)("TAGVAL").ToString() <> "" Then
                    emailsetup.txtSMTPPwd.Text = DecryptString(REmailAlert(0)("TAGVAL").ToString(), "", False)
                Else
                    emailsetup.txtSMTPPwd.Text = ""
                End If

                REmailAlert = dtServerSettings.Select("TAGNAME ='ENABLEDSSL'")
                emailsetup.chkEnabledSSL.Checked = Convert.ToBoolean(REmailAlert(0)("TAGVAL"))

                REmailAlert = dtServerSettings.Select("TAGNAME ='EMAILCHECKFREQ'")
                Me.txtEmailCheckFreq.Text = REmailAlert(0)("TAGVAL").ToString()

                emailsetup.btnSaveSMTP.Text = My.Resources.ButtonCaptionEdit
                emailsetup.txtSenderName.Properties.ReadOnly = True
                emailsetup.txtSender.Properties.ReadOnly = True
                emailsetup.txtSMTPName.Properties.ReadOnly = True
                emailsetup.txtPortNo.Properties.ReadOnly = True
                emailsetup.txtDisplayName.Properties.ReadOnly = True
                emailsetup.txtSMTPUserName.Properties.ReadOnly = True
                emailsetup.txtSMTPPwd.Properties.ReadOnly = True
                emailsetup.chkEnabledSSL.Properties.ReadOnly = True

                ' The frequency box and the three groups follow the master switch, as the checkbox
                ' handler also arranges when the user toggles it.
                Me.txtEmailCheckFreq.Enabled = Me.chkEnableEmailAlerts.Checked
                Me.grpClientEmail.Enabled = Me.chkEnableEmailAlerts.Checked
                Me.grpServerEmail.Enabled = Me.chkEnableEmailAlerts.Checked
                Me.grpbroadcast.Enabled = Me.chkEnableEmailAlerts.Checked
                ' The flag is only ever set here, when no SMTP host was stored; this method never
                ' resets it to False.
                If emailsetup.txtSMTPName.Text = "" Then
                    filltxtSMTPName = True
                End If
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Turning alerts on saves the check frequency and the flag; turning them off first asks for
    ''' confirmation and then empties the alert queue before saving.
    ''' </summary>
    Private Sub chkEnableEmailAlerts_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEnableEmailAlerts.CheckedChanged
        Try
            ' A load-time assignment raised the lock; consuming it here skips exactly one event,
            ' so stored values are not written back.
            If LockCheckBoxEvent = True Then
                LockCheckBoxEvent = False
                Exit Sub
            End If
            If Me.chkEnableEmailAlerts.Checked = True Then
                ' Enabling requires an SMTP host in GalbeRio.SMTPSettings, not in the textbox.
                ' Setting Checked back to False re-enters this handler at the Else branch. With an
                ' empty host that branch does nothing, so no prompt is shown and no queue delete
                ' runs.
                If GalbeRio.SMTPSettings.SMTPHost = "" Then
                    MsgBoxAlias.Show(Message("EA2"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.chkEnableEmailAlerts.Checked = False
                    Exit Sub
                Else

                    Me.txtEmailCheckFreq.Enabled = True
                    Me.grpClientEmail.Enabled = True
                    Me.grpServerEmail.Enabled = True
                    Me.grpbroadcast.Enabled = True

                    ' A blank frequency is saved as 5, so enabling never stores an empty
                    ' EMAILCHECKFREQ. The result of that save is not checked; only the flag save
                    ' below decides the error message.
                    If Me.txtEmailCheckFreq.Text.Trim = "" Then
                        Me.txtEmailCheckFreq.Text = "5"
                    End If
                    UpdateAlertFlag("EMAILCHECKFREQ", Me.txtEmailCheckFreq.Text.Trim, DBNull.Value)

                    If UpdateAlertFlag("ENABLEEMAILALERT", CStr(Me.chkEnableEmailAlerts.Checked), DBNull.Value) = False Then
                        Me.chkEnableEmailAlerts.Focus()
                        MsgBoxAlias.Show(Message("EA8"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        Call RefreshEmailAlertFlags()
                    End If
                End If
            Else
                If GalbeRio.SMTPSettings.SMTPHost = "" Then
                Else
                    ' Answering No leaves the queue and the saved flag untouched.
                    If MsgBoxAlias.Show(Message("EA19"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        ' Every queued alert is deleted before the flag is saved, so a failed flag
                        ' save still leaves the queue empty.
                        objDB.cmdExecuteNonQuery("DELETE FROM EMAILALERTQUEUE", Nothing, Nothing, Nothing, Nothing)

                        Me.txtEmailCheckFreq.Enabled = False
                        Me.grpClientEmail.Enabled = False
                        Me.grpServerEmail.Enabled = False
                        Me.grpbroadcast.Enabled = False

                        If UpdateAlertFlag("ENABLEEMAILALERT", CStr(Me.chkEnableEmailAlerts.Checked), DBNull.Value) = False Then
                            Me.chkEnableEmailAlerts.Focus()
                            MsgBoxAlias.Show(Message("EA8"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Else
                            Call RefreshEmailAlertFlags()
                        End If
                    Else
                        ' Re-checking re-enters this handler in the enabling branch. With a host
                        ' set, that branch saves the frequency and ENABLEEMAILALERT = True again
                        ' and refreshes, before control returns here.
                        Me.chkEnableEmailAlerts.Checked = True
                    End If
                End If
            End If
            ' Runs after any nested re-entry, so the button matches the checkbox's final state.
            Me.btnBroadcast.Enabled = Me.chkEnableEmailAlerts.Checked
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub chkAlertSchdBkp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAlertSchdBkp.CheckedChanged
        ' The failure-only option means nothing without backup alerts, so it can only be changed
        ' while they are on.
        Me.chkAlertSchdBkpFailure.Enabled = Me.chkAlertSchdBkp.Checked

    End Sub
    ''' <summary>
    ''' Sends the tag name, value and parameter as parallel name/value lists. It returns True when
    ''' the procedure call raises nothing and False after logging any exception, so callers learn of
    ''' failure only through the return value.
    ''' </summary>
    Private Function UpdateAlertFlag(ByVal tagnm As String, ByVal tagval As String, ByVal tagparam As Object) As Boolean
        Try
            ' Fresh lists are made on every call, so values left from an earlier call never reach
            ' the procedure.
            arrParam = New ArrayList
            arrValue = New ArrayList
            arrParam.Clear()
            arrValue.Clear()
            arrParam.Add("TAGNAME")
            arrValue.Add(tagnm)
            arrParam.Add("TAGVAL")
            arrValue.Add(tagval)
            arrParam.Add("TAGPARAM")
            arrValue.Add(tagparam)

            objDB.storeProcedureNonQuery("UPDATESERVERSETTINGS", arrParam, arrValue)
            Return True
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Validates the recipient list and the export count, then saves four tags in turn.
    ''' </summary>
    Private Sub btnApplyEmailAlert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplyEmailAlert.Click
        Try
            Dim MailTo() As String
            Dim ctr As Int16
            Dim blnSaveFailed As Boolean

            ' The placeholder text counts as empty, because the leave handler puts it back
            ' whenever the box is blank.
            If Me.txtTO.Text.Trim = "" Or Me.txtTO.Text = My.Resources.frmServer_txtTO_Text Then
                MsgBoxAlias.Show(Message("EA6"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.txtTO.Focus()
                Exit Sub
            Else
                MailTo = Me.txtTO.Text.Split(CChar(","))
                For ctr = 0 To CShort(MailTo.Length - 1)
                    If IsValidEmailAddress(MailTo(ctr)) = False Then
                        MsgBoxAlias.Show(Me, Message("LC7"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Me.txtTO.Focus()
                        Exit Sub
                    End If
                Next
            End If
            ' The count is checked only when export alerts are on. For example, "abc" gets EA4,
            ' "0" gets EA7 and "3" passes.
            If Me.chkAlertExport.Checked = True Then
                If Me.txtExpDocCount.Text.Trim() = "" Then
                    Me.txtExpDocCount.Focus()
                    MsgBoxAlias.Show(Message("EA4"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                ElseIf IsNumeric(Me.txtExpDocCount.Text.Trim()) = False Then
                    Me.txtExpDocCount.Focus()
                    MsgBoxAlias.Show(Message("EA4"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                ElseIf Val(Me.txtExpDocCount.Text.Trim()) < 1 Then
                    Me.txtExpDocCount.Focus()
                    MsgBoxAlias.Show(Message("EA7"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

            End If
            ' The ElseIf chain stops at the first failed save. Tags saved before it stay saved,
            ' and none after it are written.
            If UpdateAlertFlag("EMAILTO", Me.txtTO.Text, DBNull.Value) = False Then
                Me.txtTO.Focus()
                blnSaveFailed = True
            ElseIf UpdateAlertFlag("DOCEXPORT", CStr(Me.chkAlertExport.Checked), Val(Me.txtExpDocCount.Text)) = False Then
                Me.chkAlertExport.Focus()
                blnSaveFailed = True
            ElseIf UpdateAlertFlag("SCHDBKP", CStr(Me.chkAlertSchdBkp.Checked), Me.chkAlertSchdBkpFailure.Checked.ToString) = False Then
                Me.chkAlertSchdBkp.Focus()
                blnSaveFailed = True
            ElseIf UpdateAlertFlag("SERVICEDOWN", CStr(Me.chkAlertServiceDown.Checked), DBNull.Value) = False Then
                Me.chkAlertServiceDown.Focus()
                blnSaveFailed = True
            End If

            ' The flags are refreshed only after all four saves succeed.
            If blnSaveFailed = True Then
                MsgBoxAlias.Show(Message("EA8"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MsgBoxAlias.Show(Message("EA9"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Call RefreshEmailAlertFlags()
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A grey colour or the placeholder text marks the box as showing the hint, so it is cleared
    ''' for typing in normal black text.
    ''' </summary>
    Private Sub txtTO_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTO.GotFocus
        Try
            If Me.txtTO.ForeColor = Color.LightGray Or Me.txtTO.Text = My.Resources.frmServer_txtTO_Text Then
                Me.txtTO.Text = ""
                Me.txtTO.Font = New Font("Verdana", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                Me.txtTO.ForeColor = Color.Black
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A blank box gets the grey italic placeholder back, which the apply button then treats as
    ''' empty.
    ''' </summary>
    Private Sub txtTO_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTO.Leave
        Try
            If Me.txtTO.Text.Trim = "" Then
                Me.txtTO.Text = My.Resources.frmServer_txtTO_Text
                Me.txtTO.Font = New Font("Verdana", 8.25!, FontStyle.Italic, GraphicsUnit.Point, CType(0, Byte))
                Me.txtTO.ForeColor = Color.LightGray
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The dialog shares this control's connection string and the strUserId value. It is shown
    ''' modally and disposed as soon as it closes.
    ''' </summary>
    Private Sub btnFailedEmailLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFailedEmailLog.Click
        Dim frm As FrmEmailFailurelog = New FrmEmailFailurelog

        frm.CtrlEmailLog1.ConString = Me.ConnectionString
        frm.CtrlEmailLog1.Userid = strUserId

        frm.ShowDialog()
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' The flags are refreshed before the settings are loaded. In client mode the failed-mail log
    ''' group is hidden.
    ''' </summary>
    Private Sub EmailAlert_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call RefreshEmailAlertFlags()
        Call LoadEmailAlertSettings()
        If _controlUseAt = UseAt.Client Then
            GrpEmailLog.Hide()
        End If
    End Sub

    Private Sub btnBroadcast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBroadcast.Click
        Try
            Dim frm As New FrmBroadcastEmail
            frm.ShowDialog()
            frm.Dispose()
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Setting e.Cancel keeps focus in the box until the value is valid. For example, "" and "x"
    ''' get EA4, "0" gets EA7, and "2.5" passes because Val gives 2.5.
    ''' </summary>
    Private Sub txtEmailCheckFreq_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEmailCheckFreq.Validating
        Try
            If Me.txtEmailCheckFreq.Text.Trim() = "" Then
                Me.txtEmailCheckFreq.Focus()
                MsgBoxAlias.Show(Message("EA4"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                e.Cancel = True
                Exit Sub
            ElseIf IsNumeric(Me.txtEmailCheckFreq.Text.Trim()) = False Then
                Me.txtEmailCheckFreq.Focus()
                MsgBoxAlias.Show(Message("EA4"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                e.Cancel = True
                Exit Sub
            ElseIf Val(Me.txtEmailCheckFreq.Text.Trim()) < 1 Then
                Me.txtEmailCheckFreq.Focus()
                MsgBoxAlias.Show(Message("EA7"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                e.Cancel = True
                Exit Sub
            End If
            ' A valid value is saved every time the box validates, independently of the apply
            ' button.
            If UpdateAlertFlag("EMAILCHECKFREQ", Me.txtEmailCheckFreq.Text.Trim(), DBNull.Value) = False Then
                MsgBoxAlias.Show(Message("EA8"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Call RefreshEmailAlertFlags()
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same lock as the master switch, so setting this box during loading does not write
    ''' it straight back.
    ''' </summary>
    Private Sub chkClientSideAlert_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkClientSideAlert.CheckedChanged
        Try
            If LockCheckBoxEvent = True Then
                LockCheckBoxEvent = False
                Exit Sub
            End If

            If UpdateAlertFlag("CLIENTSIDEALERT", CStr(Me.chkClientSideAlert.Checked), DBNull.Value) = False Then
                Me.chkClientSideAlert.Focus()
                MsgBoxAlias.Show(Message("EA8"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Call RefreshEmailAlertFlags()
            End If
        Catch ex As Exception
            ' This handler always logs to the server log, whatever ControlUseAt is set to, and
            ' shows the full exception text only when show_error is set.
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

End Class
