' Validates and saves the email capture rule dialog: a Close click checks the attachment and
' email-body filing inputs and confirms the attachment folder exists in the database. It then
' copies every field of the form into the shared emailRule object and builds two property tables
' from profile queries. Several fields are joined into ♠-separated or comma-terminated strings,
' and the property tables are rebuilt by splitting those strings again. The form's fields are
' shared state: emailRule, rmode, ruleFillingId, emailFillingId, dt, the folder ids and
' dateAppend, which the date picker's TextChanged handler resets. The dialog closes with OK only
' after the whole save succeeds; Cancel closes with Cancel and saves nothing.
Imports System.Data.OleDb
Imports System.IO
Imports System.Linq
Imports DevExpress.XtraEditors
Imports GalbeRio
Imports Server_Application.EmailCaptureRulesList

Partial Public Class frmEmailCaptureRules
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Each failed check shows a message and returns before emailRule is touched, so a rejected
    ''' save leaves the rule and the dialog as they were.
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Try

            Dim count, i, j As Integer
            Dim CriteriaNames, Condition, Value As String

            ' At least one filing target, attachment or email body, must be ticked, or there is
            ' nothing for the rule to do.
            If (ckbAttachment.Checked = False) And (cmbPDF.Checked = False) Then
                XtraMessageBox.Show(Message("EM8"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If (ckbAttachment.Checked = True) And (btnAttachmentBrowse.Text = "") Then
                XtraMessageBox.Show(Message("EM14"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub

            End If
            ' Indexes 0 and 1 pick an attachment filter, by name or by extension, which needs both
            ' a condition and a value; index 2 or no selection skips the filter.
            If cmbAttachments.SelectedIndex <> 2 And Not cmbAttachments.SelectedIndex = -1 Then

                If cmbIsContain.SelectedItem = "" Then
                    XtraMessageBox.Show(Message("EM17"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                ElseIf txtAttachmentValue.Text.Trim = "" Then
                    XtraMessageBox.Show(Message("EM20"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            End If
            If ckbAttachment.Checked = True Then
                If String.IsNullOrEmpty(txtAttachmentName.Text) Then
                    XtraMessageBox.Show(Message("EM30"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            End If
            ' Only the root segment of the chosen path is checked: "Root\Sub" gives "Root". Quotes
            ' are doubled for the SQL literal, and a count of zero means no such top-level folder
            ' exists.
            If ckbAttachment.Checked Then

                Dim Str As String = btnAttachmentBrowse.Text.Trim().ToString().Split("\").First.ToString
                Dim FolderId As Integer = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERNAME='" & Str.Replace("'", "''") & "'", False)

                If FolderId <= 0 Then
                    XtraMessageBox.Show(Message("EM26"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            End If
            ' Add mode creates a fresh rule tied to ruleFillingId; in edit mode the emailRule
            ' already held by the form is updated in place.
            If rmode = RuleOpenMode.ADD Then
                emailRule = New EmailCaptureRulesList
                emailRule.RuleFillingID = ruleFillingId
            Else
                emailRule = emailRule
            End If

            emailRule.RuleName = txtRuleName.Text.Trim
            emailRule.RuleDesc = txtRuleDesc.Text.Trim
            emailRule.CaptureAll = ckbCaptureAll.Checked
            ' Radio index 0 means every criterion must match; any other index stores False.
            emailRule.MatchAllRules = IIf(rdgRules.SelectedIndex = 0, True, False)

            ' New rules start inactive, and an edited rule keeps its current status.
            If (rmode = RuleOpenMode.ADD) Then
                emailRule.RuleStatus = False
            Else
                emailRule.RuleStatus = emailRule.RuleStatus
            End If

            ' Each criteria row adds its name and value, each followed by ♠, and always the
            ' condition CONTAINS. Rows "From" and "Subject" give "From♠Subject♠" and
            ' "CONTAINS♠CONTAINS♠", so the three strings line up by position.
            count = dt.Rows.Count
            If Not ckbCaptureAll.Checked Then
                For i = 0 To (count - 1)

                    If i = 0 Then
                        CriteriaNames = CStr(dt.Rows(i).Item("CRITERIA") + "♠")
                        Condition = "CONTAINS♠"
                        Value = CStr(dt.Rows(i).Item("VALUE") + "♠")
                    Else
                        CriteriaNames = CStr(CriteriaNames + dt.Rows(i).Item("CRITERIA") + "♠")
                        Condition = CStr(Condition + "CONTAINS♠")
                        Value = CStr(Value + dt.Rows(i).Item("VALUE") + "♠")
                    End If
                Next
                emailRule.CriteriaNames = CriteriaNames
                emailRule.Conditions = Condition
                emailRule.Values = Value
            Else
                emailRule.CriteriaNames = ""
                emailRule.Conditions = ""
                emailRule.Values = ""
            End If

            ' An empty picker stores no fetch time. dateAppend is cleared whenever the picker text
            ' changes, so an edited date takes its time from the picker, while an untouched one
            ' keeps the stored time text.
            If dtFetchOn.Text = "" Then
                emailRule.RuleLastFetchOn = ""
            ElseIf dateAppend = "" Then
                Dim syear As String
                Dim sMonth As String
                Dim sDay As String
                Dim sHour As String
                Dim sMin As String
                Dim sSec As String

                ' Month and day are padded to two digits but hour, minute and second are not:
                ' month 3, day 7, hour 9, minute 5 give "03-07-" then the year and " 9:5:" with
                ' unpadded seconds.
                syear = dtFetchOn.DateTime.Year.ToString
                sMonth = dtFetchOn.DateTime.Month.ToString().PadLeft(2, "0"c)
                sDay = dtFetchOn.DateTime.Day.ToString().PadLeft(2, "0"c)

                sHour = dtFetchOn.DateTime.Hour.ToString
                sMin = dtFetchOn.DateTime.Minute.ToString
                sSec = dtFetchOn.DateTime.Second.ToString

                Dim ateFormated As String = sMonth & "-" & sDay & "-" & syear & " " & sHour & ":" & sMin & ":" & sSec
                emailRule.RuleLastFetchOn = ateFormated
            Else
                Dim syear As String
                Dim sMonth As String
                Dim sDay As String

                syear = dtFetchOn.DateTime.Year.ToString
                sMonth = dtFetchOn.DateTime.Month.ToString().PadLeft(2, "0"c)
                sDay = dtFetchOn.DateTime.Day.ToString().PadLeft(2, "0"c)
                ' Only the date part is rebuilt; the stored time text is appended unchanged.
                Dim ateFormated As String = sMonth & "-" & sDay & "-" & syear & " " & dateAppend
                emailRule.RuleLastFetchOn = ateFormated
            End If


            ' The folder id path is rebuilt with blank segments removed and each segment trimmed:
            ' " A \\ B " becomes "A\B".
            If ckbAttachment.Checked = True Then
                Dim SplitFolderArray = attachFolderId.Split("\").ToArray
                Dim attachLoc As String
                For j = 0 To SplitFolderArray.Count - 1

                    If Not String.IsNullOrWhiteSpace(SplitFolderArray(j).ToString) Then
                        If j = 0 Then
                            attachLoc = SplitFolderArray(j).Trim
                        Else
                            attachLoc = attachLoc + "\" + SplitFolderArray(j).Trim
                        End If
                    End If
                Next
                emailRule.AttachmentLocation = attachLoc
            Else
                emailRule.AttachmentLocation = ""
            End If
            ' The email-body folder path is normalised the same way as the attachment folder path.
            If cmbPDF.Checked = True Then

                Dim SplitFolderArray = emailFolderId.Split("\").ToArray
                Dim emailLoc As String
                For j = 0 To SplitFolderArray.Count - 1

                    If Not String.IsNullOrWhiteSpace(SplitFolderArray(j).ToString) Then
                        If j = 0 Then
                            emailLoc = SplitFolderArray(j).Trim
                        Else
                            emailLoc = emailLoc + "\" + SplitFolderArray(j).Trim
                        End If
                    End If
                Next
                emailRule.EmailBodyLocation = emailLoc
            Else
                emailRule.EmailBodyLocation = ""
            End If
            ' The filter type is saved as text: index 0 is "Name", index 1 is "File Extension",
            ' anything else is empty.
            If cmbAttachments.SelectedIndex = 0 Then
                emailRule.AttachmentType = "Name"
            ElseIf cmbAttachments.SelectedIndex = 1 Then
                emailRule.AttachmentType = "File Extension"
            Else
                emailRule.AttachmentType = ""
            End If
            ' The condition is kept only when the filter list's selected item is not a single
            ' space.
            If Not (cmbAttachments.SelectedItem = " ") Then
                If cmbIsContain.SelectedItem = "" Then
                    emailRule.AttachmentCondition = ""
                Else
                    emailRule.AttachmentCondition = cmbIsContain.SelectedItem
                End If
            Else
                emailRule.AttachmentCondition = ""
            End If


            emailRule.AttachmentValue = txtAttachmentValue.Text.Trim
            emailRule.AppendDateWithAttachment = ckbAttachAppendTimestamp.Checked
            emailRule.AppendDateWithEmail = ckbEmailAppendTimeStamp.Checked
            emailRule.EmailFilename = txtFilename.Text.Trim
            emailRule.AttachmentFileName = txtAttachmentName.Text.Trim
            emailRule.EmbedAttachment = ckbEmbededEmail.Checked
            ' Profile ids come from the lookup editors only for the targets that are ticked; an
            ' unticked target stores an empty id.
            If cmbPDF.Checked = True Then
                emailRule.EmailProfileID = lkpEmailFiling.EditValue
            Else
                emailRule.EmailProfileID = ""
            End If
            If ckbAttachment.Checked = True Then
                emailRule.AttachmentProfileID = lkpattachmen_fil.EditValue
            Else
                emailRule.AttachmentProfileID = ""
            End If

            ' Grid rows become a comma-terminated id string and a ♠-terminated value string in
            ' grid order, so "5,9," pairs with "a♠b♠". An empty grid stores two empty strings.
            Dim AttachmentPropertyIDS As String = String.Empty
            Dim AttachmetPropertyValues As String = String.Empty
            If ckbAttachment.Checked = True Then
                If gvAttachment_Filing.RowCount > 0 Then
                    Dim rowCount As Integer = gvAttachment_Filing.RowCount - 1
                    i = 0
                    While i <= rowCount
                        AttachmentPropertyIDS &= gvAttachment_Filing.GetRowCellValue(i, "PROPERTYID") & ","
                        AttachmetPropertyValues &= gvAttachment_Filing.GetRowCellValue(i, "PROPERTYVALUE") & "♠"
                        i = i + 1
                    End While

                End If
                emailRule.AttachmentPropertyIDs = AttachmentPropertyIDS
            Else
                emailRule.AttachmentPropertyIDs = ""
            End If
            If ckbAttachment.Checked = True Then
                emailRule.AttachmentPropertyValues = AttachmetPropertyValues
            Else
                emailRule.AttachmentPropertyValues = ""
            End If

            ' The email grid is serialised the same way as the attachment grid.
            Dim EmailPropertyIDS1 As String = String.Empty
            Dim EmailPropertyValues1 As String = String.Empty
            If cmbPDF.Checked = True Then
                If gvEmail_filing.RowCount > 0 Then
                    Dim rowCount As Integer = gvEmail_filing.RowCount - 1
                    i = 0
                    While i <= rowCount
                        EmailPropertyIDS1 += gvEmail_filing.GetRowCellValue(i, "PROPERTYID").ToString & ","
                        EmailPropertyValues1 += gvEmail_filing.GetRowCellValue(i, "PROPERTYVALUE").ToString & "♠"
                        i = i + 1
                    End While

                End If
                emailRule.EmailPropertyIDS = EmailPropertyIDS1
            Else
                emailRule.EmailPropertyIDS = ""
            End If
            If cmbPDF.Checked = True Then
                emailRule.EmailPropertyValues = EmailPropertyValues1
            Else
                emailRule.EmailPropertyValues = ""
            End If

            ' Both property tables share these ten columns: one row per profile property, holding
            ' the saved value beside the profile and property details.
            Dim EmailProperty As New DataTable
            Dim attchmentPropertyTable As New DataTable

            EmailProperty.Columns.Add("EMAILFILLINGID")
            EmailProperty.Columns.Add("PROPERTYVALUE")
            EmailProperty.Columns.Add("PROFILENAME")
            EmailProperty.Columns.Add("PROFILEDESC")
            EmailProperty.Columns.Add("PROPERTYNAME")
            EmailProperty.Columns.Add("PROPERTYDESC")
            EmailProperty.Columns.Add("DATATYPE")
            EmailProperty.Columns.Add("PROFILEID")
            EmailProperty.Columns.Add("PROPERTYID")
            EmailProperty.Columns.Add("REQUIREDFIELD")

            Dim newCols As DataRow
            Dim PropertyValue() As String
            Dim dtProperty As New DataTable

            EmailProperty.Rows.Clear()

            ' The properties of the chosen email profile come back in SEQUENCE order, and row j is
            ' paired with value j, so the grid order must follow the same sequence.
            dtProperty = objDB.cmdDataTable("SELECT P.PROFILENAME,P.PROFILEDESC,PR.PROPERTYNAME,PR.PROPERTYDESC" _
                                            & ",PR.DATATYPE,P.PROFILEID,PR.PROPERTYID,PP.REQUIREDFIELD" _
                                            & " FROM PROFILE P, PROFILEPROPERTIES PP , PROPERTIES PR" _
                                            & " WHERE P.PROFILEID = PP.PROFILEID" _
                                            & " AND PP.PROPERTYID = PR.PROPERTYID" _
                                            & " AND P.PROFILEID ='" & Convert.ToString(lkpEmailFiling.EditValue).Replace("'", "''") & "' " _
                                            & " ORDER BY SEQUENCE")


            ' The trailing ♠ adds one empty element, so "a♠b♠" splits into three parts. An empty
            ' string splits into one element, so Length > 1 means at least one value was saved,
            ' and otherwise no rows are built.
            PropertyValue = (emailRule.EmailPropertyValues.ToString.Split("♠").ToArray)
            For j = 0 To dtProperty.Rows.Count - 1

                If PropertyValue.Length > 1 Then
                    newCols = EmailProperty.NewRow()
                    newCols("EMAILFILLINGID") = emailFillingId
                    newCols("PROPERTYVALUE") = PropertyValue(j).ToString
                    newCols("PROFILENAME") = dtProperty.Rows(j).Item("PROFILENAME")
                    newCols("PROFILEDESC") = dtProperty.Rows(j).Item("PROFILEDESC")
                    newCols("PROPERTYNAME") = dtProperty.Rows(j).Item("PROPERTYNAME")
                    newCols("PROPERTYDESC") = dtProperty.Rows(j).Item("PROPERTYDESC")
                    newCols("DATATYPE") = dtProperty.Rows(j).Item("DATATYPE")
                    newCols("PROFILEID") = dtProperty.Rows(j).Item("PROFILEID")
                    newCols("PROPERTYID") = dtProperty.Rows(j).Item("PROPERTYID")
                    newCols("REQUIREDFIELD") = dtProperty.Rows(j).Item("REQUIREDFIELD")
                    EmailProperty.Rows.Add(newCols)
                End If

            Next
            ' A copy is stored so the rule holds its own table rather than this method's local
            ' one.
            emailRule.EmailProperty = EmailProperty.Copy()

            ' The attachment profile is queried the same way, and its table is filled by the same
            ' positional pairing.
            dtProperty = objDB.cmdDataTable("SELECT P.PROFILENAME,P.PROFILEDESC,PR.PROPERTYNAME,PR.PROPERTYDESC" _
                                            & ",PR.DATATYPE,P.PROFILEID,PR.PROPERTYID,PP.REQUIREDFIELD" _
                                            & " FROM PROFILE P, PROFILEPROPERTIES PP , PROPERTIES PR" _
                                            & " WHERE P.PROFILEID = PP.PROFILEID" _
                                            & " AND PP.PROPERTYID = PR.PROPERTYID" _
                                            & " AND P.PROFILEID ='" & Convert.ToString(lkpattachmen_fil.EditValue).Replace("'", "''") & "' " _
                                            & " ORDER BY SEQUENCE")

            attchmentPropertyTable.Columns.Add("EMAILFILLINGID")
            attchmentPropertyTable.Columns.Add("PROPERTYVALUE")
            attchmentPropertyTable.Columns.Add("PROFILENAME")
            attchmentPropertyTable.Columns.Add("PROFILEDESC")
            attchmentPropertyTable.Columns.Add("PROPERTYNAME")
            attchmentPropertyTable.Columns.Add("PROPERTYDESC")
            attchmentPropertyTable.Columns.Add("DATATYPE")
            attchmentPropertyTable.Columns.Add("PROFILEID")
            attchmentPropertyTable.Columns.Add("PROPERTYID")
            attchmentPropertyTable.Columns.Add("REQUIREDFIELD")

            PropertyValue = (emailRule.AttachmentPropertyValues.ToString.Split("♠").ToArray)
            For j = 0 To dtProperty.Rows.Count - 1

                If PropertyValue.Length > 1 Then
                    newCols = attchmentPropertyTable.NewRow()
                    newCols("EMAILFILLINGID") = emailFillingId
                    newCols("PROPERTYVALUE") = PropertyValue(j).ToString
                    newCols("PROFILENAME") = dtProperty.Rows(j).Item("PROFILENAME")
                    newCols("PROFILEDESC") = dtProperty.Rows(j).Item("PROFILEDESC")
                    newCols("PROPERTYNAME") = dtProperty.Rows(j).Item("PROPERTYNAME")
                    newCols("PROPERTYDESC") = dtProperty.Rows(j).Item("PROPERTYDESC")
                    newCols("DATATYPE") = dtProperty.Rows(j).Item("DATATYPE")
                    newCols("PROFILEID") = dtProperty.Rows(j).Item("PROFILEID")
                    newCols("PROPERTYID") = dtProperty.Rows(j).Item("PROPERTYID")
                    newCols("REQUIREDFIELD") = dtProperty.Rows(j).Item("REQUIREDFIELD")
                    attchmentPropertyTable.Rows.Add(newCols)
                End If

            Next
            emailRule.AttachmentProperty = attchmentPropertyTable.Copy()

            ' OK is set only after every field and table is filled, so a caller checking the
            ' dialog result sees a rule that is complete.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            ' On an exception the error is logged and shown only when show_error is set. The form
            ' stays open with its result unset, and emailRule may hold some new values.
            WriteLogServer(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

#Region " BUTTON EVENTS "

    ''' <summary>
    ''' The result is set to Cancel before closing so the caller can tell the form closed without
    ''' saving.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

#End Region

#Region " TEXT CHANGED EVENTS - TEXTBOXES "

    ''' <summary>
    ''' Editing the date drops the stored time text, so the next save builds the fetch time from the
    ''' picker's own hour, minute and second.
    ''' </summary>
    Private Sub dtFetchOn_TextChanged(sender As Object, e As EventArgs) Handles dtFetchOn.TextChanged
        Try
            dateAppend = ""
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

#End Region

End Class
