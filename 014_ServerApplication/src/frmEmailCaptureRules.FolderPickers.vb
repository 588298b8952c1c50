' These handlers configure the capture-rule grid's cell editors and the two folder pickers that
' choose where attachments and emails are filed. The grid handler gives CRITERIA cells a lookup
' that stores an English key while showing localized resource text, and pins CONDITION to the
' localized "contains" text. Each browse handler shows the OpenVault dialog and records the chosen
' name and ID paths in strSearchPath or strSearchPathPDF. It then takes a ten-character folder key
' from the ID path, refills a profile lookup through fillLookupdata and makes sure the email
' profile row exists and is selected. In edit mode, picking the rule's original folder restores
' the saved settings instead, and the checkbox handler turns the attachment controls on or off as
' a group.
Imports System.IO
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports GalbeRio


Partial Public Class frmEmailCaptureRules
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' The grid raises this whenever a cell needs an editor, so a fresh lookup and a fresh six-row
    ''' table are built on each request for a CRITERIA cell, replacing whatever repCriteria held
    ''' before.
    ''' </summary>
    Private Sub gvCapture_CustomRowCellEdit(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles gvCapture.CustomRowCellEdit
        Try
            If e.Column.FieldName = "CRITERIA" Then
                Me.repCriteria = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
                Dim dt_Criteria As New DataTable

                Dim dc_Eng As New DataColumn("English", Type.GetType("System.String"))
                Dim dc_Reg As New DataColumn("Reg_Lang", Type.GetType("System.String"))

                dt_Criteria.Columns.Add(dc_Eng)
                dt_Criteria.Columns.Add(dc_Reg)

                ' With the text box hidden the user can only pick from the list, so a cell can
                ' only receive one of the six English keys below.
                repCriteria.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor


                Dim dr_FromName As DataRow = dt_Criteria.NewRow()
                dr_FromName(0) = "From Name"
                dr_FromName(1) = My.Resources.Criteria_From_Name
                dt_Criteria.Rows.Add(dr_FromName)

                Dim dr_From As DataRow = dt_Criteria.NewRow()
                dr_From(0) = "From Email"
                dr_From(1) = My.Resources.Criteria_From_Email
                dt_Criteria.Rows.Add(dr_From)


                Dim dr_To As DataRow = dt_Criteria.NewRow()
                dr_To(0) = "To Email"
                dr_To(1) = My.Resources.Criteria_To_Email
                dt_Criteria.Rows.Add(dr_To)

                Dim dr_Cc As DataRow = dt_Criteria.NewRow()
                dr_Cc(0) = "Cc"
                dr_Cc(1) = My.Resources.Criteria_Cc
                dt_Criteria.Rows.Add(dr_Cc)

                Dim dr_Subject As DataRow = dt_Criteria.NewRow()
                dr_Subject(0) = "Subject"
                dr_Subject(1) = My.Resources.Criteria_Subject
                dt_Criteria.Rows.Add(dr_Subject)

                Dim dr_body As DataRow = dt_Criteria.NewRow()
                dr_body(0) = "Body"
                dr_body(1) = My.Resources.Criteria_Body
                dt_Criteria.Rows.Add(dr_body)

                ' Marks the freshly added rows as unchanged before they are bound as the lookup's
                ' source.
                dt_Criteria.AcceptChanges()
                'hide the column which are not required....

                repCriteria.DataSource = dt_Criteria
                ' PopulateColumns creates one lookup column per table column in table order, so
                ' Columns(0) is "English"; it must run before the column is indexed, and hiding it
                ' leaves only the localized text in the popup.
                repCriteria.PopulateColumns()

                repCriteria.Columns(0).Visible = False

                ' The cell stores ValueMember and shows DisplayMember: choosing the Subject entry
                ' writes "Subject" to the row while the grid shows the Criteria_Subject resource
                ' text.
                repCriteria.DisplayMember = "Reg_Lang"
                repCriteria.ValueMember = "English"

                repCriteria.HotTrackItems = True
                repCriteria.SearchMode = DevExpress.XtraEditors.Controls.SearchMode.OnlyInPopup
                ' Five visible rows for six entries means the popup scrolls to reach the last one.
                repCriteria.DropDownRows = 5
                repCriteria.NullText = ""
                repCriteria.ReadOnly = False
                repCriteria.ShowFooter = False
                repCriteria.ShowHeader = False

                e.RepositoryItem = Me.repCriteria

            ElseIf e.Column.FieldName = "CONDITION" Then

                ' Writes the localized "contains" text into the focused row and then stops the
                ' column from being edited, so that text is the only condition a rule can get.
                gvCapture.SetFocusedRowCellValue("CONDITION", My.Resources.Criteria_Contains)

                gvCapture.Columns("CONDITION").OptionsColumn.AllowEdit = False

            End If
        Catch ex As Exception
            ' Failures are always logged; the full exception text is shown to the user only when
            ' show_error is set.
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Picks the folder for attachments: it opens the dialog filtered to *.msg, and on OK it
    ''' updates strSearchPath, pathEmail and the button text before refilling lkpattachmen_fil with
    ''' that folder's profiles.
    ''' </summary>
    Private Sub btnAttachmentBrowse_ButtonClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles btnAttachmentBrowse.ButtonClick
        Dim fBrowsePath As OpenVault.frmOpenvault = Nothing
        Try
            fBrowsePath = New OpenVault.frmOpenvault(strUserId, "QSEARCH", "", False, "*.msg", "DV", False, OpenVault.frmOpenvault.OpenVaultCallFrom.fromOtherApps)
            fBrowsePath.TopMost = True

            If fBrowsePath.ShowDialog() = Windows.Forms.DialogResult.OK Then

                Dim index As Integer
                If fBrowsePath.arrIDPath(0) = "DV" Then

                    ' Choosing the vault root stores "MELRANEX" with an empty ID and leaves
                    ' pathEmail as it was, so the profile lookup below uses the folder chosen
                    ' before.
                    strSearchPath(0) = "MELRANEX"
                    strSearchPath(1) = ""
                    btnAttachmentBrowse.Text = openVaultMainNodeName
                Else

                    strSearchPath(0) = fBrowsePath.arrNamePath(0).ToString
                    strSearchPath(1) = fBrowsePath.arrIDPath(0).ToString

                    ' LastIndexOf returns -1 when there is no backslash, so the key then starts at
                    ' position 0; the ID must have at least ten characters after the last
                    ' backslash or Substring throws and the catch logs it. For "A\B\0000001234",
                    ' index is 3 and the key is "0000001234".
                    index = strSearchPath(1).LastIndexOf("\")
                    pathEmail = strSearchPath(1).Substring(index + 1, 10)
                    ' Drops everything up to and including the first backslash of the name path:
                    ' "Root\Mail\Inbox" shows as "Mail\Inbox". With no backslash, IndexOf is -1
                    ' and the whole name is kept.
                    btnAttachmentBrowse.Text = strSearchPath(0).Substring(strSearchPath(0).IndexOf("\") + 1, strSearchPath(0).Length - strSearchPath(0).IndexOf("\") - 1)

                    ' A single-level result such as "Mail" from "Root\Mail" gets a trailing
                    ' backslash and becomes "Mail\".
                    If btnAttachmentBrowse.Text.ToString.Contains("\") = False Then
                        btnAttachmentBrowse.Text = btnAttachmentBrowse.Text + "\"
                    End If

                    ' Places the caret after the last character of the new text.
                    btnAttachmentBrowse.Select(btnAttachmentBrowse.Text.Length, 0)
                End If

                'filing for atctahment....
                Dim dtProperty As DataTable
                Dim profilenameExist As Boolean
                Dim newRow As DataRow
                Dim final_profileid As String

                ' A new rule has no saved attachment profile, so the lookup is always refilled
                ' from the chosen folder and the email profile is preselected.
                If rmode = RuleOpenMode.ADD Then

                    fillLookupdata(Path.GetFileName(pathEmail), lkpattachmen_fil)
                    dtProperty = CType(lkpattachmen_fil.Properties.DataSource, DataTable)
                    profilenameExist = False

                    ' The lookup's table comes from fillLookupdata; it is searched for the email
                    ' profile by name so the row is added only when the folder does not already
                    ' list it.
                    For i = 0 To dtProperty.Rows.Count - 1
                        If dtProperty.Rows(i)("PROFILENAME") = My.Resources.EmailCapture_EmailProfile Then
                            profilenameExist = True
                            Exit For
                        End If
                    Next

                    If profilenameExist = False Then
                        newRow = dtProperty.NewRow()
                        ' The row is appended straight to the lookup's DataSource table so it
                        ' appears in the dropdown; doubling single quotes keeps a profile name
                        ' containing an apostrophe inside the SQL literal.
                        newRow("PROFILEID") = objDB.cmdExecuteScalar("SELECT PROFILEID FROM PROFILE WHERE PROFILENAME ='" & My.Resources.EmailCapture_EmailProfile.Replace("'", "''") & " '", False)
                        newRow("DEFAULTPROFILE") = False
                        newRow("PROFILENAME") = My.Resources.EmailCapture_EmailProfile
                        newRow("PROFILEDESC") = "General Email Attributes"
                        dtProperty.Rows.Add(newRow)
                    End If

                    ' If the table holds the email profile more than once, First picks the
                    ' earliest row's PROFILEID.
                    Dim attachmentcriteria = From psProperty In dtProperty
                                            Where psProperty.Item("PROFILENAME") = My.Resources.EmailCapture_EmailProfile
                                            Select psProperty

                    If attachmentcriteria.Count > 0 Then
                        final_profileid = attachmentcriteria.First.Item("PROFILEID")
                    Else
                        final_profileid = ""
                    End If
                    lkpattachmen_fil.EditValue = final_profileid ' set combo values after assign all value in combo

                Else

                    ' In edit mode the folder names are compared case-insensitively under Cl_En.
                    ' Re-picking the rule's original attachment folder reloads it from
                    ' pathAttach_org and restores the saved AttachmentProfileID, so the stored
                    ' choice survives a re-browse.
                    If Path.GetFileName(pathAttach_org).ToUpper(Cl_En) = Path.GetFileName(pathEmail).ToUpper(Cl_En) Then

                        fillLookupdata(pathAttach_org, lkpattachmen_fil)
                        lkpattachmen_fil.EditValue = emailRule.AttachmentProfileID

                    Else
                        ' A different folder is handled exactly as in add mode: refill, ensure the
                        ' email profile row, then select it.
                        fillLookupdata(Path.GetFileName(pathEmail), lkpattachmen_fil)

                        dtProperty = CType(lkpattachmen_fil.Properties.DataSource, DataTable)
                        profilenameExist = False

                        For i = 0 To dtProperty.Rows.Count - 1
                            If dtProperty.Rows(i)("PROFILENAME") = My.Resources.EmailCapture_EmailProfile Then
                                profilenameExist = True
                                Exit For
                            End If
                        Next

                        If profilenameExist = False Then
                            newRow = dtProperty.NewRow()
                            newRow("PROFILEID") = objDB.cmdExecuteScalar("SELECT PROFILEID FROM PROFILE WHERE PROFILENAME ='" & My.Resources.EmailCapture_EmailProfile.Replace("'", "''") & " '", False)
                            newRow("DEFAULTPROFILE") = False
                            newRow("PROFILENAME") = My.Resources.EmailCapture_EmailProfile
                            newRow("PROFILEDESC") = "General Email Attributes"
                            dtProperty.Rows.Add(newRow)
                        End If

                        Dim attachmentcriteria = From psProperty In dtProperty
                                                Where psProperty.Item("PROFILENAME") = My.Resources.EmailCapture_EmailProfile
                                                Select psProperty

                        If attachmentcriteria.Count > 0 Then
                            final_profileid = attachmentcriteria.First.Item("PROFILEID")
                        Else
                            final_profileid = ""
                        End If

                        ' Clearing first makes the next assignment a real change even when the ID
                        ' equals the current value, so value-change notifications fire again for
                        ' the new list.
                        lkpattachmen_fil.EditValue = Nothing ' set combo values after assign all value in combo
                        lkpattachmen_fil.EditValue = final_profileid ' set combo values after assign all value in combo
                    End If

                End If

            End If
            fBrowsePath.Dispose()
            ' Runs on Cancel too, so the Tag keeps the last chosen ID path, or an empty string
            ' after the root was chosen.
            If Not strSearchPath(1) Is Nothing Then
                btnAttachmentBrowse.Tag = strSearchPath(1).ToString()
            End If
            ' Records which browse button was used last, read late-bound from the sender's Name.
            previousAtchFocus = sender.Name

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        Finally
            If fBrowsePath IsNot Nothing Then
                fBrowsePath.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Counterpart of the attachment picker for where the email itself is filed: it writes
    ''' strSearchPathPDF, pathEmailSaveforEdit and pathEmailSave, and fills lkpEmailFiling; choosing
    ''' the root leaves pathEmailSave as it was.
    ''' </summary>
    Private Sub btnEmailPDF_ButtonClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles btnEmailPDF.ButtonClick
        Dim fBrowsePath As OpenVault.frmOpenvault = Nothing
        Try
            fBrowsePath = New OpenVault.frmOpenvault(strUserId, "QSEARCH", "", False, "*.msg", "DV", False, OpenVault.frmOpenvault.OpenVaultCallFrom.fromOtherApps)
            fBrowsePath.TopMost = True

            If fBrowsePath.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim index As Integer
                If fBrowsePath.arrIDPath(0) = "DV" Then
                    strSearchPathPDF(0) = "MELRANEX"
                    strSearchPathPDF(1) = ""
                    btnEmailPDF.Text = openVaultMainNodeName
                Else
                    strSearchPathPDF(0) = fBrowsePath.arrNamePath(0).ToString
                    strSearchPathPDF(1) = fBrowsePath.arrIDPath(0).ToString
                    index = strSearchPathPDF(1).LastIndexOf("\")
                    ' Both fields receive the same ten-character key, taken after the last
                    ' backslash under the same length precondition as the attachment picker.
                    pathEmailSaveforEdit = strSearchPathPDF(1).Substring(index + 1, 10)
                    pathEmailSave = pathEmailSaveforEdit
                    ' Same display trimming as the attachment button: text after the first
                    ' backslash, with a trailing backslash added for a single level.
                    btnEmailPDF.Text = strSearchPathPDF(0).Substring(strSearchPathPDF(0).IndexOf("\") + 1, strSearchPathPDF(0).Length - strSearchPathPDF(0).IndexOf("\") - 1)

                    If btnEmailPDF.Text.ToString.Contains("\") = False Then
                        btnEmailPDF.Text = btnEmailPDF.Text + "\"
                    End If

                    btnEmailPDF.Select(btnEmailPDF.Text.Length, 0)
                End If

                Dim dtProperty As DataTable
                Dim profilenameExist As Boolean
                Dim newRow As DataRow
                Dim final_profileid As String


                If rmode = RuleOpenMode.ADD Then

                    ' Add mode mirrors the attachment picker but works on the email-save folder
                    ' key and lkpEmailFiling.
                    fillLookupdata(Path.GetFileName(pathEmailSave), lkpEmailFiling)
                    dtProperty = CType(lkpEmailFiling.Properties.DataSource, DataTable)
                    profilenameExist = False
                    For i = 0 To dtProperty.Rows.Count - 1
                        If dtProperty.Rows(i)("PROFILENAME") = My.Resources.EmailCapture_EmailProfile Then
                            profilenameExist = True
                            Exit For
                        End If
                    Next


                    If profilenameExist = False Then
                        newRow = dtProperty.NewRow()
                        newRow("PROFILEID") = objDB.cmdExecuteScalar("SELECT PROFILEID FROM PROFILE WHERE PROFILENAME ='" & My.Resources.EmailCapture_EmailProfile.Replace("'", "''") & " '", False)
                        newRow("DEFAULTPROFILE") = False
                        newRow("PROFILENAME") = My.Resources.EmailCapture_EmailProfile
                        newRow("PROFILEDESC") = "General Email Attributes"
                        dtProperty.Rows.Add(newRow)
                    End If

                    Dim attachmentcriteria = From psProperty In dtProperty
                                            Where psProperty.Item("PROFILENAME") = My.Resources.EmailCapture_EmailProfile
                                            Select psProperty

                    If attachmentcriteria.Count > 0 Then
                        final_profileid = attachmentcriteria.First.Item("PROFILEID")
                    Else
                        final_profileid = ""
                    End If
                    lkpEmailFiling.EditValue = final_profileid ' set combo values after assign all value in combo
                Else

                    ' When the original email folder is chosen again, the grid is rebound to the
                    ' rule's saved EmailProperty table and its columns are laid out by
                    ' setPropGridColumns. Unlike the attachment picker, lkpEmailFiling is not
                    ' refilled or reselected in this case.
                    If Path.GetFileName(pathEmail_Org).ToUpper(Cl_En) = Path.GetFileName(pathEmailSave).ToUpper(Cl_En) Then

                        gdEmailFiling.DataSource = emailRule.EmailProperty
                        setPropGridColumns(emailRule.EmailProperty, gdEmailFiling, gvEmail_filing)
                    Else

                        ' A different folder gets the same refill, ensure-email-profile and select
                        ' sequence as add mode.
                        fillLookupdata(Path.GetFileName(pathEmailSave), lkpEmailFiling)
                        dtProperty = CType(lkpEmailFiling.Properties.DataSource, DataTable)
                        profilenameExist = False
                        For i = 0 To dtProperty.Rows.Count - 1
                            If dtProperty.Rows(i)("PROFILENAME") = My.Resources.EmailCapture_EmailProfile Then
                                profilenameExist = True
                                Exit For
                            End If
                        Next


                        If profilenameExist = False Then
                            newRow = dtProperty.NewRow()
                            newRow("PROFILEID") = objDB.cmdExecuteScalar("SELECT PROFILEID FROM PROFILE WHERE PROFILENAME ='" & My.Resources.EmailCapture_EmailProfile.Replace("'", "''") & " '", False)
                            newRow("DEFAULTPROFILE") = False
                            newRow("PROFILENAME") = My.Resources.EmailCapture_EmailProfile
                            newRow("PROFILEDESC") = "General Email Attributes"
                            dtProperty.Rows.Add(newRow)
                        End If
                        Dim attachmentcriteria = From psProperty In dtProperty
                                                Where psProperty.Item("PROFILENAME") = My.Resources.EmailCapture_EmailProfile
                                                Select psProperty

                        If attachmentcriteria.Count > 0 Then
                            final_profileid = attachmentcriteria.First.Item("PROFILEID")
                        Else
                            final_profileid = ""
                        End If
                        lkpEmailFiling.EditValue = Nothing ' set combo values after assign all value in combo
                        lkpEmailFiling.EditValue = final_profileid ' set combo values after assign all value in combo

                    End If
                End If
            End If
            ' Set after the dialog closes whatever its result, so a cancelled dialog reapplies the
            ' previous ID path.
            If Not strSearchPathPDF(1) Is Nothing Then
                btnEmailPDF.Tag = strSearchPathPDF(1).ToString()
            End If

            fBrowsePath.Dispose()
            ' Records the email picker as the last one used, mirroring previousAtchFocus.
            previousEmailFocus = sender.Name

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        Finally
            If fBrowsePath IsNot Nothing Then
                fBrowsePath.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Both branches touch the same thirteen controls, so a control added to the attachment section
    ''' must be listed in both for the checkbox to govern it.
    ''' </summary>
    Private Sub ckbAttachment_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckbAttachment.CheckedChanged
        Try
            If ckbAttachment.Checked Then

                btnAttachmentBrowse.Enabled = True
                lblAttachments.Enabled = True
                cmbAttachments.Enabled = True
                cmbIsContain.Enabled = True
                txtAttachmentValue.Enabled = True
                lkpattachmen_fil.Enabled = True
                gdAttachmentFiling.Enabled = True
                ckbAttachAppendTimestamp.Enabled = True
                pnlattachmentfiling.Enabled = True
                cmbDynamicAtch.Enabled = True
                txtAttachmentName.Enabled = True
                lblAtchName.Enabled = True
                drpAttachmentMenu.Enabled = True

            Else

                ckbAttachAppendTimestamp.Enabled = False
                lkpattachmen_fil.Enabled = False
                gdAttachmentFiling.Enabled = False
                btnAttachmentBrowse.Enabled = False
                lblAttachments.Enabled = False
                cmbAttachments.Enabled = False
                cmbIsContain.Enabled = False
                txtAttachmentValue.Enabled = False
                pnlattachmentfiling.Enabled = False
                cmbDynamicAtch.Enabled = False
                txtAttachmentName.Enabled = False
                lblAtchName.Enabled = False
                drpAttachmentMenu.Enabled = False
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

End Class
