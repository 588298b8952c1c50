' Prepares the email capture form when it opens and adds two small helpers. In Add mode the load
' handler fills in defaults. Otherwise it calls GET_EMAILCAPTUREDETAIL for the job in cId and
' spreads its six result tables over the controls, the grid table dtRulesList and the
' emailCaptureRulesList collection, which gets one EmailCaptureRulesList object per rule. Table 0
' holds the job header, table 1 the rules, tables 2 and 3 each rule's criteria and filing
' settings, and tables 4 and 5 the attachment and email properties keyed by the filing ID from
' table 3. Every method logs exceptions through WriteLogServer and shows them only when show_error
' is set.
Imports DevExpress.XtraEditors.Controls
Imports GalbeRio.ModMain
Imports DVUser.ModEncryption
Imports GalbeRio.clsCompression
Imports System.Text.RegularExpressions
Partial Public Class frmEmailCapture
    Inherits DevExpress.XtraEditors.XtraForm

    '*********Email eForm OAuth2 START    
    '*********Email eForm OAuth2 End

    Private Sub frmEmailCapture_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Builds a two-row lookup source for the server type: ID 1 and ID 2, each paired with
            ' a localized caption. Later code tests EditValue against 1 to pick the password-based
            ' path.
            Dim dt1 As New DataTable()
            Dim c1 As New DataColumn("ID")
            Dim c2 As New DataColumn("MAILSERVER")
            dt1.Columns.Add(c1)
            dt1.Columns.Add(c2)

            Dim r1 As DataRow = dt1.NewRow
            r1("ID") = 1 : r1("MAILSERVER") = My.Resources.Resources.Mailservertype_Classic
            dt1.Rows.Add(r1)

            Dim r2 As DataRow = dt1.NewRow
            r2("ID") = 2 : r2("MAILSERVER") = My.Resources.Resources.Mailservertype_Oauth2
            dt1.Rows.Add(r2)

            ' AcceptChanges marks the two rows as Unchanged before the table is bound to the
            ' lookup.
            dt1.AcceptChanges()

            lkpMailServer.Properties.DataSource = dt1
            lkpMailServer.Properties.Columns.Add(New LookUpColumnInfo(dt1.Columns.Item("ID").ToString))
            lkpMailServer.Properties.Columns.Add(New LookUpColumnInfo(dt1.Columns.Item("MAILSERVER").ToString))

            ' The lookup shows the caption but stores the ID, so setting EditValue to 1 or 2
            ' selects the matching row. The ID column is hidden from the drop-down.
            lkpMailServer.Properties.DisplayMember = "MAILSERVER"
            lkpMailServer.Properties.ValueMember = "ID"
            lkpMailServer.Properties.Columns("ID").Visible = False
            LoadApplicationIcon(Me)
            txtEmailName.Select()
            ' The column settings below find grid columns by name, so they run only after
            ' dtRulesList has its four columns and is bound to gdRulesList.
            dtRulesList.Columns.Add("RULEID")
            dtRulesList.Columns.Add("RULENAME")
            dtRulesList.Columns.Add("RULEDESC")
            dtRulesList.Columns.Add("RULEPRIORITY")
            Dim drr As DataRow = dtRulesList.NewRow
            gdRulesList.DataSource = dtRulesList
            gvRulesList.Columns("RULENAME").Width = 22
            gvRulesList.Columns("RULEDESC").Width = 40
            gvRulesList.Columns("RULENAME").Caption = My.Resources.frmEmailCapture_RuleName
            gvRulesList.Columns("RULEPRIORITY").Caption = My.Resources.frmEmailCapture_RulePriority
            gvRulesList.Columns("RULEDESC").Caption = My.Resources.frmEmailCapture_ReleDesc
            gvRulesList.Columns("RULEID").Visible = False
            gvRulesList.Columns("RULEPRIORITY").Visible = False
            gvRulesList.Columns("RULENAME").OptionsColumn.AllowEdit = False
            gvRulesList.Columns("RULEDESC").OptionsColumn.AllowEdit = False
            gvRulesList.Columns("RULEPRIORITY").OptionsColumn.AllowEdit = False
            gvRulesList.Columns("RULEID").OptionsColumn.AllowSort = True
            gvRulesList.Columns("RULENAME").OptionsColumn.AllowSort = True
            gvRulesList.Columns("RULEDESC").OptionsColumn.AllowSort = True
            gvRulesList.Columns("RULEPRIORITY").OptionsColumn.AllowSort = True
            ' A new job defaults to server type 1 with the button in its VERIFY state. The port
            ' and the helper labels follow the protocol currently shown in cmbProtocol.
            If mode = FileOpenMode.Add Then
                lkpMailServer.EditValue = 1
                btnVerify.Tag = "VERIFY"
                btnVerify.Text = My.Resources.btnVerify_caption1


                ' POP gets its own default port and labels. Every other protocol text gets the
                ' IMAP default port and the general port labels.
                If cmbProtocol.Text = "POP" Then
                    txtPort.Text = portnumberClassicpop
                    lblPortNumber.Visible = False
                    lblForPop.Visible = True
                    lblExample.Visible = False
                    lblPopServerName.Visible = True
                Else
                    txtPort.Text = portnumberClassicimap
                    lblPortNumber.Visible = True
                    lblForPop.Visible = False
                    lblExample.Visible = True
                    lblPopServerName.Visible = False
                End If
            Else
                ' The procedure takes parallel name and value lists, so the nth name pairs with
                ' the nth value. Here there is a single CAPTUREID parameter carrying cId.
                Dim alParamFieldName As New ArrayList
                Dim alParamFieldValue As New ArrayList
                alParamFieldName.Add("CAPTUREID")
                alParamFieldValue.Add(cId)
                dsmain = objDB.storeProcedureDataset("GET_EMAILCAPTUREDETAIL", alParamFieldName, alParamFieldValue)
                If dsmain.Tables.Count > 0 Then
                    ' Job header values come from the first row of table 0. The trimmed name is
                    ' also kept in jobname.
                    txtEmailName.Text = dsmain.Tables(0).Rows(0)("CAPTURENAME").ToString
                    jobname = txtEmailName.Text.Trim
                    txtEmailDescription.Text = dsmain.Tables(0).Rows(0)("DESCRIPTION").ToString
                    isEnable = dsmain.Tables(0).Rows(0)("ISENABLE").ToString
                    lkpMailServer.EditValue = dsmain.Tables(0).Rows(0)("MAILSERVERTYPE").ToString
                    txtServer.Text = dsmain.Tables(0).Rows(0)("SERVERNAME").ToString
                    cmbProtocol.Text = dsmain.Tables(0).Rows(0)("PROTOCOLTYPE").ToString
                    ' The stored SSL flag is mapped to 1 or 0 for the check box.
                    ckbSSL.Checked = IIf(dsmain.Tables(0).Rows(0)("SSL"), 1, 0)
                    txtUserName.Text = dsmain.Tables(0).Rows(0)("USERNAME").ToString

                    ' The stored MAILSERVERTYPE decides the path. Type 1 shows the password box,
                    ' filled with the stored password after it passes through DecryptString. Any
                    ' other type hides the password box and restores the saved OAuth2 data and
                    ' connection flag.
                    If lkpMailServer.EditValue = 1 Then
                        '*********Email eForm OAuth2 START
                        txtPassword.Visible = True
                        Dim userpassword As String = dsmain.Tables(0).Rows(0)("USERPASSWORD").ToString
                        txtPassword.Text = DecryptString(userpassword, "", False)
                        ' On the password path, the OAuth2 fields are cleared so no token state is
                        ' kept with the job.
                        strOAuth2Data = ""
                        blnOAuth2Connected = False

                        btnVerify.Tag = "VERIFY"
                        btnVerify.Text = My.Resources.btnVerify_caption1
                        '*********Email eForm OAuth2 End
                    Else
                        txtPassword.Visible = False

                        strOAuth2Data = dsmain.Tables(0).Rows(0)("OAUTH2DATA").ToString
                        blnOAuth2Connected = CBool(dsmain.Tables(0).Rows(0)("OAUTH2CONNECTED").ToString)

                        ' The button's Tag and caption are always set together. If a connection is
                        ' recorded, the button offers to disconnect and the server type lookup is
                        ' locked so the type cannot change while connected. Otherwise the button
                        ' offers to connect and the lookup stays editable.
                        If blnOAuth2Connected = True Then
                            btnVerify.Tag = "DISCONNECT"
                            btnVerify.Text = My.Resources.btnVerify_caption3
                            lkpMailServer.Enabled = False
                        Else
                            btnVerify.Tag = "CONNECT"
                            btnVerify.Text = My.Resources.btnVerify_caption2
                            lkpMailServer.Enabled = True
                        End If
                    End If

                    ' The stored integer is used directly as the selected index of the delete
                    ' option control, so 0 selects its first item.
                    ckbDeleteEmail.SelectedIndex = CInt(dsmain.Tables(0).Rows(0)("MAILDELETEFROMSERVER"))
                    btnInterval.Text = dsmain.Tables(0).Rows(0)("EMAILINTERVALTIME").ToString
                    ' In edit mode the folder selector and its label are always shown and enabled,
                    ' with the saved folder name filled in.
                    cmbFolder.Text = dsmain.Tables(0).Rows(0)("OUTBOXFOLDER").ToString
                    cmbFolder.Visible = True
                    lblSelectFolder.Visible = True
                    cmbFolder.Enabled = True
                    lblSelectFolder.Enabled = True
                    ckbSSL.Checked = IIf(dsmain.Tables(0).Rows(0)("SSL"), 1, 0)
                    ' The labels are toggled the same way as in Add mode. The stored port is then
                    ' written after them, so it replaces any default.
                    If cmbProtocol.Text = "POP" Then
                        lblPortNumber.Visible = False
                        lblForPop.Visible = True
                        lblExample.Visible = False
                        lblPopServerName.Visible = True
                    Else
                        lblPortNumber.Visible = True
                        lblForPop.Visible = False
                        lblExample.Visible = True
                        lblPopServerName.Visible = False
                    End If
                    txtPort.Text = dsmain.Tables(0).Rows(0)("PORTNUMBER").ToString

                    ' Each row of table 1 becomes one visible grid row and one
                    ' EmailCaptureRulesList object, and both carry the same rule ID, name,
                    ' description and priority. The object gathers the rest of the rule from
                    ' tables 2 to 5 by matching on its ID.
                    For i As Integer = 0 To dsmain.Tables(1).Rows.Count - 1
                        Dim drrrule As DataRow = dtRulesList.NewRow
                        drrrule("RULEID") = dsmain.Tables(1).Rows(i)("RULEFILLINGID") : drrrule("RULENAME") = dsmain.Tables(1).Rows(i)("NAME")
                        drrrule("RULEDESC") = dsmain.Tables(1).Rows(i)("DESCRIPTION")
                        drrrule("RULEPRIORITY") = dsmain.Tables(1).Rows(i)("RULEPRIORITY")
                        dtRulesList.Rows.Add(drrrule)
                        Dim ruleList As New EmailCaptureRulesList
                        ruleList.RuleFillingID = CInt(dsmain.Tables(1).Rows(i)("RULEFILLINGID").ToString())
                        ruleList.RuleName = (dsmain.Tables(1).Rows(i)("NAME").ToString())
                        ruleList.RuleDesc = (dsmain.Tables(1).Rows(i)("DESCRIPTION").ToString())
                        ruleList.RulePriority = dsmain.Tables(1).Rows(i)("RULEPRIORITY").ToString()
                        Dim ar() As DataRow
                        ' The criteria rows for the rule are selected inside this loop, and the
                        ' loop is left on the first pass that finds any. The status flags come
                        ' from the first matching row. When CaptureAll is true, no criteria
                        ' strings are built.
                        For i1 As Integer = 0 To dsmain.Tables(2).Rows.Count - 1
                            ar = dsmain.Tables(2).Select("RULEFILLINGID=" & ruleList.RuleFillingID)
                            If ar.Count > 0 Then
                                ruleList.CaptureAll = CBool(ar(0).Item("CAPTUREALL"))
                                ruleList.MatchAllRules = CBool(ar(0).Item("MATCHALLRULES"))
                                ruleList.RuleStatus = (ar(0).Item("RULESTATUS").ToString())
                                If ruleList.CaptureAll = True Then
                                    Exit For
                                End If

                                ' Criteria are packed into three strings, each item followed by
                                ' "♠", and rows with an empty FIELD are skipped. The condition is
                                ' always the localized Contains text. For example, fields Subject
                                ' and From with values Invoice and billing give CriteriaNames
                                ' "Subject♠From♠" and Values "Invoice♠billing♠".
                                For i2 As Integer = 0 To ar.Count - 1
                                    If Not ar(i2).Item("FIELD") = "" Then
                                        If i2 = 0 Then
                                            ruleList.CriteriaNames = ar(i2).Item("FIELD") & "♠"
                                            ruleList.Conditions = My.Resources.Criteria_Contains & "♠"
                                            ruleList.Values = ar(i2).Item("FIELDVALUE") & "♠"
                                        Else
                                            ruleList.CriteriaNames += ar(i2).Item("FIELD") & "♠"
                                            ruleList.Conditions += My.Resources.Criteria_Contains & "♠"
                                            ruleList.Values += ar(i2).Item("FIELDVALUE") & "♠"
                                        End If

                                    End If
                                Next
                                Exit For
                            End If
                        Next
                        ' An empty last-fetch value stays empty. Otherwise it is rebuilt as
                        ' month-day-year with month and day padded to two digits, then
                        ' hour:minute:second without padding. A time of 9:07:05, for example, is
                        ' written as 9:7:5.
                        If dsmain.Tables(1).Rows(i).Item("RULELASTFETCHON").ToString() = "" Then
                            ruleList.RuleLastFetchOn = ""
                        Else
                            Dim ruleLastfetchon As Date = CDate(dsmain.Tables(1).Rows(i).Item("RULELASTFETCHON").ToString())
                            ruleList.RuleLastFetchOn = ruleLastfetchon.Month.ToString().PadLeft(2, "0"c) & "-" & ruleLastfetchon.Day.ToString.PadLeft(2, "0"c) & "-" & ruleLastfetchon.Year.ToString & " " & ruleLastfetchon.Hour.ToString & ":" & ruleLastfetchon.Minute.ToString & ":" & ruleLastfetchon.Second.ToString
                        End If

                        ' The first table 3 row for the rule supplies the save locations, file
                        ' names, profile IDs and the EMAILFILLINGID. If there is no such row,
                        ' emailFillingID stays 0, and the selects on tables 4 and 5 then filter on
                        ' EMAILFILLINGID=0.
                        ar = dsmain.Tables(3).Select("RULEFILLINGID=" & ruleList.RuleFillingID)

                        Dim emailFillingID As Integer
                        If ar.Count > 0 Then
                            ruleList.AttachmentLocation = ar(0).Item("ATTACHMENTSAVELOCATION").ToString()
                            emailFillingID = CInt(ar(0).Item("EMAILFILLINGID").ToString)
                            ruleList.EmailBodyLocation = (ar(0).Item("EMAILBODYSAVELOCATION").ToString())
                            ruleList.AttachmentType = (ar(0).Item("ATTACHMENTTYPE").ToString())
                            ruleList.AttachmentCondition = (ar(0).Item("ATTACHMENTCONDITION").ToString())
                            ruleList.AttachmentValue = (ar(0).Item("ATTACHMENTVALUE").ToString())
                            ruleList.EmailFilename = (ar(0).Item("EMAILFILENAME").ToString())
                            ruleList.AttachmentFileName = (ar(0).Item("ATTACHMENTFILENAME").ToString())
                            ruleList.EmbedAttachment = (ar(0).Item("EMBEDDEDATTACHMENT").ToString())
                            ruleList.EmailProfileID = ar(0).Item("EMAILPROFILEID").ToString()
                            ruleList.AttachmentProfileID = ar(0).Item("ATTACHMENTPROFILEID").ToString()
                        End If

                        ' The attachment property rows for the filing ID are copied into a fresh
                        ' ten-column table, one row for each matching row.
                        Dim dtAttachment As New DataTable
                        dtAttachment.Columns.Add("EMAILFILLINGID")
                        dtAttachment.Columns.Add("PROPERTYVALUE")
                        dtAttachment.Columns.Add("PROFILENAME")
                        dtAttachment.Columns.Add("PROFILEDESC")
                        dtAttachment.Columns.Add("PROPERTYNAME")
                        dtAttachment.Columns.Add("PROPERTYDESC")
                        dtAttachment.Columns.Add("DATATYPE")
                        dtAttachment.Columns.Add("PROFILEID")
                        dtAttachment.Columns.Add("PROPERTYID")
                        dtAttachment.Columns.Add("REQUIREDFIELD")
                        ar = dsmain.Tables(4).Select("EMAILFILLINGID=" & emailFillingID)

                        For i5 As Integer = 0 To ar.Count - 1

                            Dim drnewrow As DataRow

                            drnewrow = dtAttachment.NewRow
                            drnewrow("EMAILFILLINGID") = ar(i5).Item("EMAILFILLINGID")
                            drnewrow("PROPERTYVALUE") = ar(i5).Item("PROPERTYVALUE")
                            drnewrow("PROFILENAME") = ar(i5).Item("PROFILENAME")
                            drnewrow("PROFILEDESC") = ar(i5).Item("PROFILEDESC")
                            drnewrow("PROPERTYNAME") = ar(i5).Item("PROPERTYNAME")
                            drnewrow("PROPERTYDESC") = ar(i5).Item("PROPERTYDESC")
                            drnewrow("DATATYPE") = ar(i5).Item("DATATYPE")
                            drnewrow("PROFILEID") = ar(i5).Item("PROFILEID")
                            drnewrow("PROPERTYID") = ar(i5).Item("PROPERTYID")
                            drnewrow("REQUIREDFIELD") = ar(i5).Item("REQUIREDFIELD")
                            dtAttachment.Rows.Add(drnewrow)

                            ' Property IDs are joined with a trailing comma and values with a
                            ' trailing "♠", in the same order, so the nth ID pairs with the nth
                            ' value. For example, IDs 7 and 9 with values A and B give "7,9," and
                            ' "A♠B♠".
                            If i5 = 0 Then
                                ruleList.AttachmentPropertyIDs = ar(i5).Item("PROPERTYID") & ","
                                ruleList.AttachmentPropertyValues = ar(i5).Item("PROPERTYVALUE") & "♠"
                            Else
                                ruleList.AttachmentPropertyIDs += ar(i5).Item("PROPERTYID") & ","
                                ruleList.AttachmentPropertyValues += ar(i5).Item("PROPERTYVALUE") & "♠"
                            End If
                        Next
                        ' The rule object gets its own copy of the attachment table. Because the
                        ' copy is taken before AcceptChanges, its rows keep the Added row state.
                        ruleList.AttachmentProperty = dtAttachment.Copy()
                        dtAttachment.AcceptChanges()
                        ' Email properties from table 5 go through the same steps as the
                        ' attachment properties, into parallel ID and value strings. Here
                        ' AcceptChanges runs first, so the copied rows are Unchanged.
                        Dim dtemail As New DataTable
                        dtemail.Columns.Add("EMAILFILLINGID")
                        dtemail.Columns.Add("PROPERTYVALUE")
                        dtemail.Columns.Add("PROFILENAME")
                        dtemail.Columns.Add("PROFILEDESC")
                        dtemail.Columns.Add("PROPERTYNAME")
                        dtemail.Columns.Add("PROPERTYDESC")
                        dtemail.Columns.Add("DATATYPE")
                        dtemail.Columns.Add("PROFILEID")
                        dtemail.Columns.Add("PROPERTYID")
                        dtemail.Columns.Add("REQUIREDFIELD")
                        ar = dsmain.Tables(5).Select("EMAILFILLINGID=" & emailFillingID)
                        For i9 As Integer = 0 To ar.Count - 1

                            Dim drnewrow As DataRow

                            drnewrow = dtemail.NewRow
                            drnewrow("EMAILFILLINGID") = ar(i9).Item("EMAILFILLINGID")
                            drnewrow("PROPERTYVALUE") = ar(i9).Item("PROPERTYVALUE")
                            drnewrow("PROFILENAME") = ar(i9).Item("PROFILENAME")
                            drnewrow("PROFILEDESC") = ar(i9).Item("PROFILEDESC")
                            drnewrow("PROPERTYNAME") = ar(i9).Item("PROPERTYNAME")
                            drnewrow("PROPERTYDESC") = ar(i9).Item("PROPERTYDESC")
                            drnewrow("DATATYPE") = ar(i9).Item("DATATYPE")
                            drnewrow("PROFILEID") = ar(i9).Item("PROFILEID")
                            drnewrow("PROPERTYID") = ar(i9).Item("PROPERTYID")
                            drnewrow("REQUIREDFIELD") = ar(i9).Item("REQUIREDFIELD")
                            dtemail.Rows.Add(drnewrow)
                            If i9 = 0 Then
                                ruleList.EmailPropertyIDS = ar(i9).Item("PROPERTYID") & ","
                                ruleList.EmailPropertyValues = ar(i9).Item("PROPERTYVALUE") & "♠"
                            Else
                                ruleList.EmailPropertyIDS += ar(i9).Item("PROPERTYID") & ","
                                ruleList.EmailPropertyValues += ar(i9).Item("PROPERTYVALUE") & "♠"
                            End If
                        Next
                        dtemail.AcceptChanges()
                        ruleList.EmailProperty = dtemail.Copy()

                        ' The finished rule joins emailCaptureRulesList in the same order as its
                        ' row in dtRulesList.
                        emailCaptureRulesList.Add(ruleList)
                    Next
                End If

                ' For an existing or copied job, the verify and next buttons start enabled.
                btnVerify.Enabled = True
                btnNext1.Enabled = True
                ' A copy (the Email Capture tab's Copy) keeps the job's values and is saved as a new job.
                If mode = FileOpenMode.COPY Then mode = FileOpenMode.ADD
            End If

        Catch ex As Exception
            ' Failures anywhere in loading are logged, and they appear in a message box only when
            ' show_error is true. The form stays open with whatever was filled in before the
            ' error.
            WriteLogServer(ex.ToString)

            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Ctrl and Tab key presses reaching the tab control are marked as handled, so they are not
    ''' processed further. All other keys pass through unchanged.
    ''' </summary>
    Private Sub tcEmailCapture_KeyDown(sender As Object, e As KeyEventArgs) Handles tcEmailCapture.KeyDown
        Try
            If e.KeyCode = Keys.ControlKey Or e.KeyCode = Keys.Tab Then


                e.Handled = True
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)

            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    Private Function IsValidEmailAddress(ByVal adr As String) As Boolean
        Try
            Dim regex = New Regex("^([\w-]+\.)*?[\w-]+@[\w-]+\.([\w-]+\.)*?[\w]+$")
            Dim match = regex.Match(adr)
            Return match.Success
        Catch ex As Exception
            WriteLogServer(ex.ToString)

            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
            Return False
        End Try
    End Function
End Class
