' Lets the user pick a mailbox folder fetched from the server, manage the capture rules, and save
' the whole capture definition in one stored-procedure call. Two collections are kept in step: the
' grid's table dtRulesList and the rule objects in emailCaptureRulesList, joined by RULEID =
' RuleFillingID. Each rule action (add, copy, edit, delete, move) updates both collections, and
' the counters ruleFillingId and emailFillingId advance after each add or copy. Saving first
' renumbers priorities from the grid's row order, then flattens the account settings and every
' rule into index-aligned name and value lists.
Imports System.IO
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList.Nodes
Imports Microsoft.Win32
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports Microsoft.Win32.TaskScheduler
Imports GalbeRio.ModMain
Imports System.ComponentModel
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraTab
Imports DevExpress.Utils

Partial Public Class frmEmailCapture
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Fetches the folder list only in EDIT mode, and only while count is 0. The classic branch
    ''' always sets count to 1 once it ends, even if connect or login failed. The OAuth2 early exits
    ''' and any caught exception leave count at 0, so the next drop-down tries again.
    ''' </summary>
    Private Sub cmbFolder_QueryPopUp(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmbFolder.QueryPopUp
        Try
            If mode = FileOpenMode.EDIT AndAlso count = 0 Then
                Dim imap As New Chilkat.Imap

                ' The wait dialog is closed on every exit path; in the OAuth2 path Close can run
                ' more than once.
                connWait = New DevExpress.Utils.WaitDialogForm("", My.Resources.App_PleaseWait, New System.Drawing.Size(170, 50), Me)
                connWait.Show()

                imap.Ssl = ckbSSL.Checked
                ' CInt throws on a blank or non-numeric port; the outer Catch logs it and count
                ' stays 0.
                imap.Port = CInt(txtPort.Text.Trim())

                ' EditValue 1 is classic password sign-in; any other value goes through the OAuth2
                ' branch.
                If lkpMailServer.EditValue = 1 Then
                    If (imap.Connect(txtServer.Text.Trim()) = True) Then
                        Try
                            If imap.Login(txtUserName.Text.Trim(), txtPassword.Text.Trim()) = True Then
                                cmbFolder.Properties.Items.Clear()
                                ' An empty reference name with the "*" wildcard asks the IMAP LIST
                                ' command for every mailbox at any depth.
                                Dim mboxList As Chilkat.Mailboxes = imap.ListMailboxes("", "*")
                                For i As Integer = 0 To mboxList.Count - 1
                                    cmbFolder.Properties.Items.Add(mboxList.GetName(i).ToString)
                                Next
                                imap.Logout()
                                connWait.Close()
                            End If
                        Catch ex As Exception
                            ' Only an exception inside login or listing reaches here; a plain
                            ' False from Login skips the list and falls through to the disconnect
                            ' below.
                            connWait.Close()
                            XtraMessageBox.Show(Message("EM22"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            WriteLogServer(ex.ToString)
                            imap.Disconnect()
                            imap.Dispose()
                            Exit Sub
                        End Try
                    End If
                    imap.Disconnect()
                    imap.Dispose()
                    connWait.Close()
                Else

                    ' When OAuth2 is not connected nothing is fetched, the existing items stay,
                    ' and count still becomes 1.
                    If blnOAuth2Connected Then
                        imap.AuthMethod = "XOAUTH2"

                        If imap.Connect(txtServer.Text.Trim()) = False Then
                            WriteLogServer(imap.LastErrorText)
                            imap.Disconnect()
                            imap.Dispose()
                            connWait.Close()
                            Exit Sub
                        End If


                        ' strOAuth2Data holds the token JSON; only its access_token and
                        ' refresh_token members are read or updated here.
                        Dim jsonToken As New Chilkat.JsonObject
                        jsonToken.Load(strOAuth2Data)
                        jsonToken.EmitCompact = False

                        ' The stored access token is tried first. If the server rejects it, the
                        ' refresh token obtains a new pair, which is written back into
                        ' strOAuth2Data, and login is retried once.
                        If imap.Login(txtUserName.Text.Trim(), jsonToken.StringOf("access_token")) = False Then
                            Dim oauth2 As New Chilkat.OAuth2
                            oauth2.TokenEndpoint = "https://login.microsoftonline.com/common/oauth2/v2.0/token"
                            oauth2.ClientId = GalbeRio.SMTPSettings.AppClientID
                            oauth2.ClientSecret = GalbeRio.SMTPSettings.AppClientPswd
                            oauth2.RefreshToken = jsonToken.StringOf("refresh_token")
                            ' A failed refresh clears blnOAuth2Connected, so a later save stores
                            ' OAUTH2CONNECTED as False.
                            Dim fchk As Boolean = oauth2.RefreshAccessToken()
                            If fchk = False Then
                                WriteLogServer(oauth2.LastErrorText)
                                blnOAuth2Connected = False
                                imap.Disconnect()
                                imap.Dispose()
                                connWait.Close()
                                Exit Sub
                            End If
                            jsonToken.UpdateString("access_token", oauth2.AccessToken)
                            jsonToken.UpdateString("refresh_token", oauth2.RefreshToken)
                            ' Saving the refreshed tokens here means btnFinalSave writes them in
                            ' OAUTH2DATA; with EmitCompact False the JSON is stored indented.
                            strOAuth2Data = jsonToken.Emit()
                            If imap.Login(txtUserName.Text.Trim(), oauth2.AccessToken) = False Then
                                WriteLogServer(imap.LastErrorText)
                                imap.Disconnect()
                                imap.Dispose()
                                connWait.Close()
                                Exit Sub
                            End If
                        End If
                        WriteLogServer("O365 OAuth authentication is successful.")

                        Dim refName As String = ""
                        Dim wildcardPattern As String = "*"
                        Dim mboxList As Chilkat.Mailboxes = imap.ListMailboxes(refName, wildcardPattern)
                        ' LastMethodSuccess is checked before mboxList is used, because a failed
                        ' listing does not throw.
                        If (imap.LastMethodSuccess = False) Then
                            WriteLogServer(imap.LastErrorText)
                            imap.Disconnect()
                            imap.Dispose()
                            connWait.Close()
                            Exit Sub
                        End If

                        cmbFolder.Properties.Items.Clear()
                        For i As Integer = 0 To mboxList.Count - 1
                            cmbFolder.Properties.Items.Add(mboxList.GetName(i))
                        Next

                        imap.Logout()
                        connWait.Close()

                        imap.Disconnect()
                        imap.Dispose()
                    End If

                    connWait.Close()
                End If


                count = 1

            End If

        Catch ex As Exception
            If connWait IsNot Nothing Then connWait.Close()
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' The rules dialog gets both counters and the current rule list. On OK the new rule goes to
    ''' the end with priority Rows.Count + 1, so with 3 rows it gets 4.
    ''' </summary>
    Private Sub btnAddNewRule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddNewRule.Click
        Try
            Dim frm As frmEmailCaptureRules = New frmEmailCaptureRules(mode, RuleOpenMode.ADD, ruleFillingId, emailFillingId, emailCaptureRulesList)
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                frm.emailRule.RulePriority = dtRulesList.Rows.Count + 1
                emailCaptureRulesList.Add(frm.emailRule)
                Dim dr As DataRow = dtRulesList.NewRow
                dr("RULEID") = frm.emailRule.RuleFillingID
                dr("RULENAME") = frm.emailRule.RuleName
                dr("RULEDESC") = frm.emailRule.RuleDesc
                dr("RULEPRIORITY") = frm.emailRule.RulePriority
                dtRulesList.Rows.Add(dr)
                btnEditRule.Enabled = True
                btnCopyRule.Enabled = True
                btnDeleteRule.Enabled = True
                btnFinalSave.Enabled = True
                ' The counters advance only on OK, so a cancelled dialog uses up no id.
                ruleFillingId += 1
                emailFillingId += 1
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Button2 makes No the default answer. The focused row's RULEID selects both the rule object
    ''' and the table row to remove.
    ''' </summary>
    Private Sub btnDeleteRule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteRule.Click
        Try
            If XtraMessageBox.Show(MainModule.Message("EXT20"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then

                For i As Integer = 0 To dtRulesList.Rows.Count - 1
                    ' Exit For stops at the first match; ids come from an ever-increasing counter,
                    ' so one match is expected. The comparison works on the grid cell's value as
                    ' an Object.
                    If emailCaptureRulesList.Item(i).RuleFillingID = gvRulesList.GetRowCellValue(gvRulesList.FocusedRowHandle, "RULEID") Then
                        emailCaptureRulesList.Remove(emailCaptureRulesList.Item(i))
                        Exit For
                    End If
                Next

                For i As Integer = 0 To dtRulesList.Rows.Count - 1
                    If dtRulesList.Rows(i).Item("RULEID") = gvRulesList.GetRowCellValue(gvRulesList.FocusedRowHandle, "RULEID") Then
                        dtRulesList.Rows(i).Delete()
                        ' AcceptChanges takes the deleted row out of Rows at once, which is why
                        ' the loop exits immediately afterwards.
                        dtRulesList.AcceptChanges()
                        Exit For
                    End If
                Next

                ' The remaining priorities are not renumbered here; btnFinalSave renumbers them
                ' from row order.
                If emailCaptureRulesList.Count > 0 Then
                    btnEditRule.Enabled = True
                    btnCopyRule.Enabled = True
                    btnDeleteRule.Enabled = True
                    btnFinalSave.Enabled = True
                Else
                    ' With no rules left, Edit, Delete and Save are disabled, but Copy stays
                    ' enabled.
                    btnEditRule.Enabled = False
                    btnCopyRule.Enabled = True
                    btnDeleteRule.Enabled = False
                    btnFinalSave.Enabled = False
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The copy dialog is given the focused RULEID and the rule table. The copy it returns gets a
    ''' fresh id from ruleFillingId, starts with RuleStatus False and goes to the end; on cancel the
    ''' earlier focused row is restored.
    ''' </summary>
    Private Sub btnCopyRule_Click(sender As Object, e As EventArgs) Handles btnCopyRule.Click
        Try
            Dim index As Integer = gvRulesList.FocusedRowHandle
            Dim frm As frmEmailCaptureRulesList = New frmEmailCaptureRulesList(gvRulesList.GetRowCellValue(gvRulesList.FocusedRowHandle, "RULEID"), dtRulesList)
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                frm.ec.RuleFillingID = ruleFillingId
                frm.ec.RuleStatus = False
                frm.ec.RulePriority = dtRulesList.Rows.Count + 1
                emailCaptureRulesList.Add(frm.ec)
                Dim dr As DataRow = dtRulesList.NewRow
                dr("RULEID") = ruleFillingId
                dr("RULENAME") = frm.ec.RuleName
                dr("RULEDESC") = frm.ec.RuleDesc
                ' This is computed before Rows.Add, so it equals the priority just set on frm.ec.
                dr("RULEPRIORITY") = dtRulesList.Rows.Count + 1
                dtRulesList.Rows.Add(dr)
                btnEditRule.Enabled = True
                btnCopyRule.Enabled = True
                btnDeleteRule.Enabled = True
                btnFinalSave.Enabled = True
                ruleFillingId += 1
                emailFillingId += 1
            Else
                gvRulesList.FocusedRowHandle = index
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns to the first tab page, where the account settings are.
    ''' </summary>
    Private Sub btnPreviousFinal_Click(sender As Object, e As EventArgs) Handles btnPreviousFinal.Click
        Try
            tcEmailCapture.SelectedTabPageIndex = 0
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Builds parallel name and value lists: each field name is added just before its value, so
    ''' index k of fldList names index k of valList.
    ''' </summary>
    Private Sub btnFinalSave_Click(sender As Object, e As EventArgs) Handles btnFinalSave.Click
        Try
            ' A rule's priority is its row position plus one. If the grid shows B then A, B saves
            ' with priority 1 and A with 2, whatever their cells show.
            For i As Integer = 0 To dtRulesList.Rows.Count - 1
                For j As Integer = 0 To emailCaptureRulesList.Count - 1
                    If dtRulesList.Rows(i).Item("RULEID") = emailCaptureRulesList.Item(j).RuleFillingID Then
                        emailCaptureRulesList.Item(j).RulePriority = i + 1
                    End If
                Next
            Next
            Dim fldList As New ArrayList
            Dim valList As New ArrayList

            ' INTID 1 with a null id marks a new capture; INTID 2 with cId marks an update of the
            ' existing one.
            If mode = FileOpenMode.ADD Then
                fldList.Add("INTID")
                valList.Add(1)
                fldList.Add("EMAILCAPTUREID")
                valList.Add(DBNull.Value)
            Else
                fldList.Add("INTID")
                valList.Add(2)
                fldList.Add("EMAILCAPTUREID")
                valList.Add(cId)
            End If


            fldList.Add("CAPTURENAME")
            valList.Add(txtEmailName.Text.Trim)

            fldList.Add("ISENABLE")
            ' New captures start enabled; edits keep the loaded isEnable.
            If mode = FileOpenMode.ADD Then
                valList.Add(True)
            Else
                valList.Add(isEnable)
            End If

            fldList.Add("DESC")
            valList.Add(txtEmailDescription.Text.Trim)

            fldList.Add("PORTNUMBER")
            ' The port is stored as trimmed text, not as a number.
            valList.Add(txtPort.Text.Trim)

            fldList.Add("PROTOCOLTYPE")
            valList.Add(cmbProtocol.Text.Trim)

            fldList.Add("SERVERNAME")
            valList.Add(txtServer.Text.Trim)

            fldList.Add("USERNAME")
            valList.Add(txtUserName.Text.Trim)

            ' Classic sign-in stores the password encrypted by EncryptString with a fixed key.
            ' OAuth2 (2) stores an empty password. Any other EditValue adds no USERPASSWORD pair.
            If lkpMailServer.EditValue = 1 Then
                Dim isEncrypted As String = EncryptString(txtPassword.Text.Trim(), "1m22vvv5")
                fldList.Add("USERPASSWORD")
                valList.Add(isEncrypted)
            Else
                If lkpMailServer.EditValue = 2 Then
                    fldList.Add("USERPASSWORD")
                    valList.Add("")
                End If
            End If

            fldList.Add("SSL")
            If ckbSSL.Checked = True Then
                valList.Add(1)
            Else
                valList.Add(0)
            End If

            fldList.Add("MAILSERVERTYPE")
            valList.Add(lkpMailServer.EditValue)

            fldList.Add("OAUTH2DATA")
            valList.Add(strOAuth2Data)

            fldList.Add("OAUTH2CONNECTED")
            valList.Add(blnOAuth2Connected)

            fldList.Add("OUTBOXFOLDER")
            valList.Add(cmbFolder.SelectedItem)

            fldList.Add("MAILDELETEFROMSERVER")
            ' This is the selected index of the delete option, not a Boolean.
            valList.Add(ckbDeleteEmail.SelectedIndex)

            fldList.Add("EMAILINTERVALTIME")
            valList.Add(btnInterval.Text)

            fldList.Add("RULECAPTURELIST")
            ' RULECAPTURELIST gets the number of rules, not their names.
            valList.Add(dtRulesList.Rows.Count)

            fldList.Add("RULECAPTUREIDLIST")
            ' For a new capture with rules added in ADD mode, each rule contributes "0,", so 3
            ' rules give "0,0,0,". When editing, each rule contributes its RuleFillingID and a
            ' comma, for example "5,7,".
            Dim catid As String = ""
            If mode = FileOpenMode.ADD Then
                If rmode = RuleOpenMode.ADD Then
                    For i As Integer = 0 To emailCaptureRulesList.Count - 1
                        If catid = "" Then
                            catid = "0" & ","
                        Else
                            catid = catid & "0" & ","
                        End If

                    Next
                    valList.Add(catid)
                End If

            Else
                For i As Integer = 0 To emailCaptureRulesList.Count - 1
                    If catid = "" Then
                        catid = emailCaptureRulesList.Item(i).RuleFillingID & ","
                    Else
                        catid = catid & emailCaptureRulesList.Item(i).RuleFillingID & ","
                    End If
                Next
                valList.Add(catid)


            End If

            ' Each variable below gathers one rule field for all rules, in list order. Every
            ' entry, the last included, ends with its delimiter. Most fields use ♠; criteria
            ' names, conditions and values use ♣; the locations, property values and embed flag
            ' use a comma. Two rules named A and B give "A♠B♠", and no rules give empty strings.
            Dim ruleName As String = ""
            Dim ruleDescr As String = ""
            Dim rulePriority As String = ""
            Dim captureAll As String = ""
            Dim matchAll As String = ""
            Dim ruleStatus As String = ""
            Dim field As String = ""
            Dim condition As String = ""
            Dim fieldVal As String = ""
            Dim lastFetchedOn As String = ""
            Dim attachmentLocation As String = ""
            Dim emailBodyLocation As String = ""
            Dim attachmentType As String = ""
            Dim attachmentCondition As String = ""
            Dim attachmentValue As String = ""
            Dim emailFilename As String = ""
            Dim attachmentFilename As String = ""
            Dim attachmentProfileId As String = ""
            Dim emailProfileId As String = ""
            Dim attachmentPropertyIds As String = ""
            Dim attachmentPropertyValues As String = ""
            Dim emailPropertyIDS As String = ""
            Dim emailPropertyValues As String = ""
            Dim emailEmbedAttachment As String = ""
            ' Every entry brings its own delimiter, so ruleName is non-empty after the first rule.
            ' The first branch therefore runs once, and both branches build the same strings.
            For l As Integer = 0 To emailCaptureRulesList.Count - 1
                If ruleName = "" Then
                    ruleName = emailCaptureRulesList.Item(l).RuleName.ToString & "♠"
                    ruleDescr = emailCaptureRulesList.Item(l).RuleDesc.ToString & "♠"
                    rulePriority = emailCaptureRulesList.Item(l).RulePriority.ToString & "♠"
                    ' CaptureAll and MatchAllRules are written as "1" or "0", while RuleStatus is
                    ' written with ToString.
                    captureAll = IIf(emailCaptureRulesList.Item(l).CaptureAll, "1", "0") & "♠"
                    matchAll = IIf(emailCaptureRulesList.Item(l).MatchAllRules, "1", "0") & "♠"
                    ruleStatus = emailCaptureRulesList.Item(l).RuleStatus.ToString & "♠"
                    field = emailCaptureRulesList.Item(l).CriteriaNames & "♣"
                    condition = emailCaptureRulesList.Item(l).Conditions & "♣"
                    fieldVal = emailCaptureRulesList.Item(l).Values & "♣"
                    lastFetchedOn = emailCaptureRulesList.Item(l).RuleLastFetchOn & "♠"
                    attachmentLocation = emailCaptureRulesList.Item(l).AttachmentLocation & ","
                    emailBodyLocation = emailCaptureRulesList.Item(l).EmailBodyLocation & ","
                    attachmentType = emailCaptureRulesList.Item(l).AttachmentType & "♠"
                    attachmentCondition = emailCaptureRulesList.Item(l).AttachmentCondition & "♠"
                    attachmentValue = emailCaptureRulesList.Item(l).AttachmentValue & "♠"
                    emailFilename = emailCaptureRulesList.Item(l).EmailFilename & "♠"
                    attachmentFilename = emailCaptureRulesList.Item(l).AttachmentFileName & "♠"
                    attachmentProfileId = emailCaptureRulesList.Item(l).AttachmentProfileID & "♠"
                    emailProfileId = emailCaptureRulesList.Item(l).EmailProfileID & "♠"
                    attachmentPropertyIds = emailCaptureRulesList.Item(l).AttachmentPropertyIDs & "♠"
                    emailPropertyIDS = emailCaptureRulesList.Item(l).EmailPropertyIDS & "♠"
                    attachmentPropertyValues = emailCaptureRulesList.Item(l).AttachmentPropertyValues & ","
                    emailPropertyValues = emailCaptureRulesList.Item(l).EmailPropertyValues & ","
                    emailEmbedAttachment = emailCaptureRulesList.Item(l).EmbedAttachment & ","


                Else
                    ruleName = ruleName & emailCaptureRulesList.Item(l).RuleName.ToString & "♠"
                    ruleDescr = ruleDescr & emailCaptureRulesList.Item(l).RuleDesc.ToString & "♠"
                    rulePriority = rulePriority & emailCaptureRulesList.Item(l).RulePriority.ToString & "♠"
                    captureAll = captureAll & IIf(emailCaptureRulesList.Item(l).CaptureAll, "1", "0") & "♠"
                    matchAll = matchAll & IIf(emailCaptureRulesList.Item(l).MatchAllRules, "1", "0") & "♠"
                    ruleStatus = ruleStatus & emailCaptureRulesList.Item(l).RuleStatus.ToString & "♠"
                    field = field & emailCaptureRulesList.Item(l).CriteriaNames & "♣"
                    condition = condition & emailCaptureRulesList.Item(l).Conditions & "♣"
                    fieldVal = fieldVal & emailCaptureRulesList.Item(l).Values & "♣"
                    lastFetchedOn = lastFetchedOn & emailCaptureRulesList.Item(l).RuleLastFetchOn & "♠"
                    attachmentLocation = attachmentLocation & emailCaptureRulesList.Item(l).AttachmentLocation & ","
                    emailBodyLocation = emailBodyLocation & emailCaptureRulesList.Item(l).EmailBodyLocation & ","
                    attachmentType = attachmentType & emailCaptureRulesList.Item(l).AttachmentType & "♠"
                    attachmentCondition = attachmentCondition & emailCaptureRulesList.Item(l).AttachmentCondition & "♠"
                    attachmentValue = attachmentValue & emailCaptureRulesList.Item(l).AttachmentValue & "♠"
                    emailFilename = emailFilename & emailCaptureRulesList.Item(l).EmailFilename & "♠"
                    attachmentFilename = attachmentFilename & emailCaptureRulesList.Item(l).AttachmentFileName & "♠"
                    attachmentProfileId = attachmentProfileId & emailCaptureRulesList.Item(l).AttachmentProfileID & "♠"
                    emailProfileId = emailProfileId & emailCaptureRulesList.Item(l).EmailProfileID & "♠"
                    attachmentPropertyIds = attachmentPropertyIds & emailCaptureRulesList.Item(l).AttachmentPropertyIDs & "♠"
                    emailPropertyIDS = emailPropertyIDS & emailCaptureRulesList.Item(l).EmailPropertyIDS & "♠"
                    attachmentPropertyValues = attachmentPropertyValues & emailCaptureRulesList.Item(l).AttachmentPropertyValues & ","
                    emailPropertyValues = emailPropertyValues & emailCaptureRulesList.Item(l).EmailPropertyValues & ","
                    emailEmbedAttachment = emailEmbedAttachment & emailCaptureRulesList.Item(l).EmbedAttachment & ","

                End If

            Next
            ' The pairs from here on carry the joined rule strings built above; EMBEDDEDATTACHMENT
            ' takes the value gathered in emailEmbedAttachment.
            fldList.Add("RULENAME")
            valList.Add(ruleName)

            fldList.Add("RULEDESC")
            valList.Add(ruleDescr)

            fldList.Add("RULEPRIORITY")
            valList.Add(rulePriority)

            fldList.Add("RULELASTFETCHON")
            valList.Add(lastFetchedOn)

            fldList.Add("CAPTUREALL")
            valList.Add(captureAll)

            fldList.Add("MATCHALLRULES")
            valList.Add(matchAll)

            fldList.Add("RULESTATUS")
            valList.Add(ruleStatus)

            fldList.Add("FIELD")
            valList.Add(field)

            fldList.Add("CONDITION")
            valList.Add(condition)

            fldList.Add("FIELDVALUE")
            valList.Add(fieldVal)

            fldList.Add("ATTACHMENTLOCATION")
            valList.Add(attachmentLocation)

            fldList.Add("EMAILBODYLOCATION")
            valList.Add(emailBodyLocation)

            fldList.Add("ATTACHMENTTYPE")
            valList.Add(attachmentType)

            fldList.Add("ATTACHMENTCONDITION")
            valList.Add(attachmentCondition)

            fldList.Add("ATTACHMENTVALUE")
            valList.Add(attachmentValue)

            fldList.Add("EMAILFILENAME")
            valList.Add(emailFilename)

            fldList.Add("ATTACHMENTFILENAME")
            valList.Add(attachmentFilename)

            fldList.Add("EMBEDDEDATTACHMENT")
            valList.Add(emailEmbedAttachment)

            fldList.Add("ATTACHMENTPROFILEID")
            valList.Add(attachmentProfileId)

            fldList.Add("EMAILPROFILEID")
            valList.Add(emailProfileId)

            fldList.Add("ATTACHMENTPROPERTYIDS")
            valList.Add(attachmentPropertyIds)

            fldList.Add("ATTACHMENTPROPERTYVALUES")
            valList.Add(attachmentPropertyValues)

            fldList.Add("EMAILPROPERTYIDS")
            valList.Add(emailPropertyIDS)

            fldList.Add("EMAILPROPERTYVALUES")
            valList.Add(emailPropertyValues)

            ' The form closes only when the stored procedure returns without an exception. On
            ' failure the error is logged and the form stays open with its edits.
            Try
                objDB.storeProcedureNonQuery("UPDATE_EMAILCAPTURE", fldList, valList)
                Me.Close()
            Catch ex As Exception
                WriteLogServer(ex.ToString)
                If show_error = True Then
                    MsgBox(ex.ToString)
                End If
            End Try

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Finds the focused rule by RULEID and opens it in the rules dialog with the counters and the
    ''' full list.
    ''' </summary>
    Private Sub btnEditRule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditRule.Click
        Try
            Dim index As Integer = gvRulesList.FocusedRowHandle
            Dim i As Integer

            For j As Integer = 0 To emailCaptureRulesList.Count - 1
                If emailCaptureRulesList.Item(j).RuleFillingID = gvRulesList.GetRowCellValue(gvRulesList.FocusedRowHandle, "RULEID") Then
                    i = j
                    Exit For
                End If
            Next

            Dim frm As frmEmailCaptureRules = New frmEmailCaptureRules(mode, RuleOpenMode.EDIT, emailCaptureRulesList.Item(i), ruleFillingId, emailFillingId, emailCaptureRulesList)
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' On OK the dialog's rule object replaces the old one at the same index, so the
                ' rule's list position, and with it its saved priority order, is kept.
                emailCaptureRulesList.Item(i) = frm.emailRule
            End If

            ' The table is rebuilt from the list whether the dialog was accepted or cancelled, so
            ' the grid mirrors the list's order and values.
            dtRulesList.Rows.Clear()
            For k As Integer = 0 To emailCaptureRulesList.Count - 1
                Dim dr As DataRow = dtRulesList.NewRow
                dr("RULEID") = emailCaptureRulesList.Item(k).RuleFillingID
                dr("RULENAME") = emailCaptureRulesList.Item(k).RuleName
                dr("RULEDESC") = emailCaptureRulesList.Item(k).RuleDesc
                dr("RULEPRIORITY") = emailCaptureRulesList.Item(k).RulePriority
                dtRulesList.Rows.Add(dr)
            Next

            ' AcceptChanges leaves the rebuilt rows unchanged, so later deletes remove them
            ' outright.
            dtRulesList.AcceptChanges()
            gvRulesList.FocusedRowHandle = index
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Closes without saving; rule changes exist only in memory until btnFinalSave runs.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    ''' <summary>The port a classic POP or IMAP connection uses by default, with the labels for that protocol.</summary>
    Private Sub cmbProtocol_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbProtocol.SelectedIndexChanged
        ' Any protocol text other than "POP" is treated as IMAP.
        Dim pop As Boolean = cmbProtocol.Text = "POP"
        ' The default port is set only for classic sign-in; under OAuth2 the port from
        ' lkpMailServer_EditValueChanged is kept.
        If lkpMailServer.EditValue = 1 Then txtPort.Text = If(pop, portnumberClassicpop, portnumberClassicimap)
        lblPortNumber.Visible = Not pop
        lblForPop.Visible = pop
        lblExample.Visible = Not pop
        lblPopServerName.Visible = pop
    End Sub

    ''' <summary>
    ''' Classic (1) signs in with the password and is verified; OAuth2 hides the password and connects
    ''' instead, on the OAuth2 port.
    ''' </summary>
    Private Sub lkpMailServer_EditValueChanged(sender As Object, e As EventArgs) Handles lkpMailServer.EditValueChanged
        If lkpMailServer.EditValue = 1 Then
            txtPassword.Visible = True
            btnVerify.Tag = "VERIFY"
            btnVerify.Text = My.Resources.btnVerify_caption1
            txtPort.Text = If(cmbProtocol.Text = "POP", portnumberClassicpop, portnumberClassicimap)
        Else
            txtPassword.Visible = False
            ' Tag and caption follow the current OAuth2 state: DISCONNECT when connected, CONNECT
            ' otherwise.
            btnVerify.Tag = If(blnOAuth2Connected, "DISCONNECT", "CONNECT")
            btnVerify.Text = If(blnOAuth2Connected, My.Resources.btnVerify_caption3, My.Resources.btnVerify_caption2)
            txtPort.Text = portnumberOauth
        End If
    End Sub

    ''' <summary>The mailbox's user is an e-mail address, as Verify requires.</summary>
    Private Sub txtUserName_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtUserName.Validating
        ' An empty user name passes. An invalid one only shows a message: e.Cancel is not set, so
        ' focus can still leave the field.
        If txtUserName.Text.Trim <> "" AndAlso Not IsValidEmailAddress(txtUserName.Text.Trim) Then
            XtraMessageBox.Show(Me, Message("EA18"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>Moves the focused rule one place up or down; the rows' order is the rules' priority on saving.</summary>
    Private Sub cmdUp_Click(sender As Object, e As EventArgs) Handles cmdUp.Click, cmdDown.Click
        Dim i As Integer = gvRulesList.FocusedRowHandle
        Dim j As Integer = If(sender Is cmdUp, i - 1, i + 1)
        ' Does nothing when no row is focused, when the first row is moved up, or when the last
        ' row is moved down.
        If i < 0 OrElse j < 0 OrElse j >= dtRulesList.Rows.Count Then Exit Sub
        ' Cell values are swapped through ItemArray while the DataRow objects stay in place. The
        ' RULEPRIORITY cell moves with its rule, so the shown numbers are not renumbered until
        ' save. For example, moving A(1) down past B(2) shows B(2) then A(1).
        Dim row As Object() = dtRulesList.Rows(i).ItemArray
        dtRulesList.Rows(i).ItemArray = dtRulesList.Rows(j).ItemArray
        dtRulesList.Rows(j).ItemArray = row
        ' The rule objects are swapped at the same indices. This relies on the row handle, the
        ' table row index and the list index all naming the same rule.
        Dim rule As EmailCaptureRulesList = emailCaptureRulesList(i)
        emailCaptureRulesList(i) = emailCaptureRulesList(j)
        emailCaptureRulesList(j) = rule
        gvRulesList.FocusedRowHandle = j
    End Sub

    ''' <summary>Only a double-click on a row cell or the row indicator opens the rule; a right-button one is ignored.</summary>
    Private Sub gdRulesList_DoubleClick(sender As Object, e As EventArgs) Handles gdRulesList.DoubleClick
        ' Reuses the Edit button's handler, so a double-click and the button behave the same.
        If frmServer.OnRow(sender, e) Then btnEditRule.PerformClick()
    End Sub

    ''' <summary>
    ''' Any mouse-up over a row, including a right-click, focuses that row first, so Edit, Copy and
    ''' Delete act on the row under the pointer.
    ''' </summary>
    Private Sub gvRulesList_MouseUp(sender As Object, e As MouseEventArgs) Handles gvRulesList.MouseUp
        Dim hi As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = gvRulesList.CalcHitInfo(e.Location)
        ' A release outside any row leaves the focused row unchanged.
        If hi.InRow Then gvRulesList.FocusedRowHandle = hi.RowHandle
    End Sub
End Class
