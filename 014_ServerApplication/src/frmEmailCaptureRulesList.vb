' Lets the user create a new email capture rule by copying an existing one. The constructor
' receives a rule id to preselect and a table of existing rules. Load fills a lookup with every
' rule joined to its capture job. The Next button checks the new name, then loads the chosen
' rule's data through a stored procedure and flattens it into a new EmailCaptureRulesList in the
' public ec field, using delimited strings and copied property tables. The form then closes with
' OK so the caller can read ec, while Previous closes with Cancel and builds nothing.
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors

Public Class frmEmailCaptureRulesList
    ''' <summary>
    ''' Data source of the copy lookup. Load replaces it with the query result, so its columns come
    ''' from the SELECT aliases and not from the columns added at the start of Load.
    ''' </summary>
    Dim dtCaptureRuleList As New DataTable
    ''' <summary>
    ''' Result handed back to the caller. It is built only when Next gets past its checks, just
    ''' before the form closes with OK.
    ''' </summary>
    Public ec As EmailCaptureRulesList
    ''' <summary>
    ''' Rule id passed to the constructor and converted with CInt in Load to preselect the lookup.
    ''' </summary>
    Dim rule As String
    ''' <summary>
    ''' Existing rules supplied by the caller, used only to reject a new name that already exists.
    ''' </summary>
    Dim dtRuleList As DataTable = New DataTable
    Private Sub frmEmailCaptureRulesList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
            dtCaptureRuleList.Columns.Add("EMAILCAPTUREID")
            dtCaptureRuleList.Columns.Add("EMAILCAPTURENAME")
            dtCaptureRuleList.Columns.Add("RULEFILLINGID")
            dtCaptureRuleList.Columns.Add("RULENAME")
            dtCaptureRuleList.Columns.Add("RULEDESC")
            ' The query result replaces the table built above, so the lookup settings below must
            ' match these aliases. Only rules that have a matching capture job row are listed.
            dtCaptureRuleList = objDB.cmdDataTable("SELECT ERF.RULEFILLINGID AS RULEFILLINGID ,ERF.NAME AS RULENAME, ERF.DESCRIPTION AS RULEDESC, EC.CAPTURENAME AS EMAILCAPTURENAME , EC.EMAILCAPTUREID AS EMAILCAPTUREID  " &
            "FROM EMAILCAPTURE EC ,EMAILCAPTURERULEFILLING ERF WHERE EC.EMAILCAPTUREID = ERF.EMAILCAPTUREID")

            lkpCopyRule.Properties.NullText = ""
            lkpCopyRule.Properties.DataSource = Nothing

            lkpCopyRule.Properties.DataSource = dtCaptureRuleList
            ' PopulateColumns creates one lookup column per table column. The captions and
            ' visibility below address those columns by alias name, so renaming an alias in the
            ' query breaks those lines.
            lkpCopyRule.Properties.PopulateColumns()
            lkpCopyRule.Properties.DisplayMember = "RULENAME"
            lkpCopyRule.Properties.ValueMember = "RULEFILLINGID"

            lkpCopyRule.Properties.Columns("RULENAME").Caption = My.Resources.frmEmailCapture_RuleName
            lkpCopyRule.Properties.Columns("EMAILCAPTURENAME").Caption = My.Resources.frmAutoEmail_JobName

            ' Only the rule name and its capture job name show in the popup. The ids and the
            ' description stay hidden but remain in each row.
            lkpCopyRule.Properties.Columns("EMAILCAPTUREID").Visible = False
            lkpCopyRule.Properties.Columns("RULEFILLINGID").Visible = False
            lkpCopyRule.Properties.Columns("RULENAME").Visible = True
            lkpCopyRule.Properties.Columns("RULEDESC").Visible = False
            lkpCopyRule.Properties.Columns("EMAILCAPTURENAME").Visible = True

            lkpCopyRule.Properties.ShowHeader = True
            lkpCopyRule.Properties.PopupFormMinSize = New Point(150, 40)
            ' Preselects the rule given to the constructor by matching RULEFILLINGID. A rule id
            ' that CInt cannot convert throws here and goes to the Catch, leaving nothing
            ' preselected.
            lkpCopyRule.EditValue = CInt(rule)
        Catch ex As Exception
            ' Exceptions are written to the server log, and the message box appears only when
            ' show_error is True.
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        Try
            ' Cancel tells the caller not to read ec.
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    Private Sub btnNext2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext2.Click
        Try
            ' The three checks run in order and each one stops at the first failure with a
            ' message. The first two also move focus to the field that needs correcting.
            If txtNewRuleName.Text.Trim = "" Then
                XtraMessageBox.Show(Message("EMR1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtNewRuleName.Select()
                Exit Sub
            End If
            ' Because NullText is empty, the displayed text is empty whenever no rule is selected.
            If lkpCopyRule.Text = "" Then
                XtraMessageBox.Show(Message("EMR3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                lkpCopyRule.Select()
                Exit Sub
            End If
            ' The comparison is exact and case-sensitive against the trimmed new name. A name that
            ' differs only in case, or a stored name with extra spaces, is not treated as a
            ' duplicate.
            For i As Integer = 0 To dtRuleList.Rows.Count - 1
                If dtRuleList.Rows(i)("RULENAME").ToString() = txtNewRuleName.Text.Trim() Then
                    XtraMessageBox.Show(Message("EMR2"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            Next
            Dim plist, pvalue As New ArrayList
            plist.Add("RULEFILLINGID")
            pvalue.Add(lkpCopyRule.EditValue)
            Dim dsData As New DataSet
            ' The result sets are read by position: 0 is the rule, 1 the capture flags, 2 the
            ' criteria, 3 the save and attachment settings, 4 the attachment properties and 5 the
            ' email properties.
            dsData = objDB.storeProcedureDataset("EMAILCAPTURE_GETRULEDATA", plist, pvalue, Nothing, Nothing, Nothing, Nothing)
            ec = New EmailCaptureRulesList
            If dsData.Tables(0).Rows.Count > 0 Then
                ' The copy takes id 0 and priority "0", and its name and description come from the
                ' form rather than from the source rule.
                ec.RuleFillingID = 0
                ec.RuleName = txtNewRuleName.Text.Trim
                ec.RuleDesc = txtDesc.Text.Trim
                ec.RulePriority = CStr(0)
            End If
            If dsData.Tables(1).Rows.Count > 0 Then
                ec.CaptureAll = dsData.Tables(1).Rows(0)("CAPTUREALL").ToString()
                ec.MatchAllRules = dsData.Tables(1).Rows(0)("MATCHALLRULES").ToString()
            End If
            If dsData.Tables(0).Rows(0)("RULELASTFETCHON").ToString() <> "" Then
                Dim ldate As Date
                ldate = CDate(dsData.Tables(0).Rows(0)("RULELASTFETCHON").ToString)
                ' The date is written month-day-year with a two-digit month and day, but hour,
                ' minute and second are not padded. For example, month 3, day 7 at 14:05:09 gives
                ' "03-07-" followed by the year and " 14:5:9".
                ec.RuleLastFetchOn = ldate.Month.ToString.PadLeft(2, "0") & "-" & ldate.Day.ToString.PadLeft(2, "0") & "-" & ldate.Year.ToString & " " & ldate.Hour.ToString & ":" & ldate.Minute.ToString & ":" & ldate.Second.ToString
            Else
                ' A blank stored value yields an empty string instead of a date.
                ec.RuleLastFetchOn = ""
            End If
            ' Each criteria row appends its field and its value, each followed by ♠, so fields A
            ' and B give "A♠B♠" with a trailing delimiter. Every condition is the Contains
            ' resource text, since no column is read for it.
            If dsData.Tables(2).Rows.Count > 0 Then
                For i As Integer = 0 To dsData.Tables(2).Rows.Count - 1
                    If i = 0 Then
                        ec.CriteriaNames = dsData.Tables(2).Rows(i)("FIELD") & "♠"
                        ec.Conditions = My.Resources.Criteria_Contains & "♠"
                        ec.Values = dsData.Tables(2).Rows(i)("FIELDVALUE") & "♠"
                    Else
                        ec.CriteriaNames = ec.CriteriaNames & dsData.Tables(2).Rows(i)("FIELD") & "♠"
                        ec.Conditions = ec.Conditions & My.Resources.Criteria_Contains & "♠"
                        ec.Values = ec.Values & dsData.Tables(2).Rows(i)("FIELDVALUE") & "♠"
                    End If
                Next
            End If
            ' Only the first row of this set is used. When the set is empty, these settings are
            ' left unset on ec.
            If dsData.Tables(3).Rows.Count > 0 Then
                ec.AttachmentLocation = dsData.Tables(3).Rows(0)("ATTACHMENTSAVELOCATION").ToString()
                ec.EmailBodyLocation = dsData.Tables(3).Rows(0)("EMAILBODYSAVELOCATION").ToString()
                ec.AttachmentType = dsData.Tables(3).Rows(0)("ATTACHMENTTYPE").ToString()
                ec.AttachmentCondition = dsData.Tables(3).Rows(0)("ATTACHMENTCONDITION").ToString()
                ec.AttachmentValue = dsData.Tables(3).Rows(0)("ATTACHMENTVALUE").ToString()
                ec.EmailFilename = dsData.Tables(3).Rows(0)("EMAILFILENAME").ToString()
                ec.AttachmentFileName = dsData.Tables(3).Rows(0)("ATTACHMENTFILENAME").ToString()
                ec.EmbedAttachment = dsData.Tables(3).Rows(0)("EMBEDDEDATTACHMENT").ToString()
                ec.EmailProfileID = dsData.Tables(3).Rows(0)("EMAILPROFILEID").ToString()
                ec.AttachmentProfileID = dsData.Tables(3).Rows(0)("ATTACHMENTPROFILEID").ToString()
            End If
            ' Rows are copied column by column into a table with ten untyped columns. Property ids
            ' are joined with commas and values with ♠, each with a trailing delimiter, so ids 4
            ' and 9 give "4,9,".
            If dsData.Tables(4).Rows.Count > 0 Then
                Dim AttachtoType As New DataTable
                AttachtoType.Columns.Add("EMAILFILLINGID")
                AttachtoType.Columns.Add("PROPERTYVALUE")
                AttachtoType.Columns.Add("PROFILENAME")
                AttachtoType.Columns.Add("PROFILEDESC")
                AttachtoType.Columns.Add("PROPERTYNAME")
                AttachtoType.Columns.Add("PROPERTYDESC")
                AttachtoType.Columns.Add("DATATYPE")
                AttachtoType.Columns.Add("PROFILEID")
                AttachtoType.Columns.Add("PROPERTYID")
                AttachtoType.Columns.Add("REQUIREDFIELD")
                For i As Integer = 0 To dsData.Tables(4).Rows.Count - 1
                    Dim dr As DataRow
                    dr = AttachtoType.NewRow
                    dr("EMAILFILLINGID") = dsData.Tables(4).Rows(i)("EMAILFILLINGID")
                    dr("PROPERTYVALUE") = dsData.Tables(4).Rows(i)("PROPERTYVALUE")
                    dr("PROFILENAME") = dsData.Tables(4).Rows(i)("PROFILENAME")
                    dr("PROFILEDESC") = dsData.Tables(4).Rows(i)("PROFILEDESC")
                    dr("PROPERTYNAME") = dsData.Tables(4).Rows(i)("PROPERTYNAME")
                    dr("PROPERTYDESC") = dsData.Tables(4).Rows(i)("PROPERTYDESC")
                    dr("DATATYPE") = dsData.Tables(4).Rows(i)("DATATYPE")
                    dr("PROFILEID") = dsData.Tables(4).Rows(i)("PROFILEID")
                    dr("PROPERTYID") = dsData.Tables(4).Rows(i)("PROPERTYID")
                    dr("REQUIREDFIELD") = dsData.Tables(4).Rows(i)("REQUIREDFIELD")
                    AttachtoType.Rows.Add(dr)
                    If i = 0 Then
                        ec.AttachmentPropertyIDs = dsData.Tables(4).Rows(i)("PROPERTYID") & ","
                        ec.AttachmentPropertyValues = dsData.Tables(4).Rows(i)("PROPERTYVALUE") & "♠"
                    Else
                        ec.AttachmentPropertyIDs = ec.AttachmentPropertyIDs & dsData.Tables(4).Rows(i)("PROPERTYID") & ","
                        ec.AttachmentPropertyValues = ec.AttachmentPropertyValues & dsData.Tables(4).Rows(i)("PROPERTYVALUE") & "♠"
                    End If
                Next
                ' AcceptChanges marks the rows as unchanged rather than added. Copy then gives ec
                ' its own table with both the schema and the rows.
                AttachtoType.AcceptChanges()
                ec.AttachmentProperty = AttachtoType.Copy
            End If
            ' Built the same way as the attachment properties, but into the email property fields.
            If dsData.Tables(5).Rows.Count > 0 Then
                Dim EmailtoType As New DataTable
                EmailtoType.Columns.Add("EMAILFILLINGID")
                EmailtoType.Columns.Add("PROPERTYVALUE")
                EmailtoType.Columns.Add("PROFILENAME")
                EmailtoType.Columns.Add("PROFILEDESC")
                EmailtoType.Columns.Add("PROPERTYNAME")
                EmailtoType.Columns.Add("PROPERTYDESC")
                EmailtoType.Columns.Add("DATATYPE")
                EmailtoType.Columns.Add("PROFILEID")
                EmailtoType.Columns.Add("PROPERTYID")
                EmailtoType.Columns.Add("REQUIREDFIELD")
                For i As Integer = 0 To dsData.Tables(5).Rows.Count - 1
                    Dim rs As DataRow
                    rs = EmailtoType.NewRow
                    rs("EMAILFILLINGID") = dsData.Tables(5).Rows(i)("EMAILFILLINGID")
                    rs("PROPERTYVALUE") = dsData.Tables(5).Rows(i)("PROPERTYVALUE")
                    rs("PROFILENAME") = dsData.Tables(5).Rows(i)("PROFILENAME")
                    rs("PROFILEDESC") = dsData.Tables(5).Rows(i)("PROFILEDESC")
                    rs("PROPERTYNAME") = dsData.Tables(5).Rows(i)("PROPERTYNAME")
                    rs("PROPERTYDESC") = dsData.Tables(5).Rows(i)("PROPERTYDESC")
                    rs("DATATYPE") = dsData.Tables(5).Rows(i)("DATATYPE")
                    rs("PROFILEID") = dsData.Tables(5).Rows(i)("PROFILEID")
                    rs("PROPERTYID") = dsData.Tables(5).Rows(i)("PROPERTYID")
                    rs("REQUIREDFIELD") = dsData.Tables(5).Rows(i)("REQUIREDFIELD")
                    EmailtoType.Rows.Add(rs)
                    If i = 0 Then
                        ec.EmailPropertyIDS = dsData.Tables(5).Rows(i)("PROPERTYID") & ","
                        ec.EmailPropertyValues = dsData.Tables(5).Rows(i)("PROPERTYVALUE") & "♠"
                    Else
                        ec.EmailPropertyIDS = ec.EmailPropertyIDS & dsData.Tables(5).Rows(i)("PROPERTYID") & ","
                        ec.EmailPropertyValues = ec.EmailPropertyValues & dsData.Tables(5).Rows(i)("PROPERTYVALUE") & "♠"
                    End If
                Next
                EmailtoType.AcceptChanges()
                ec.EmailProperty = EmailtoType.Copy
            End If
            ' OK tells the caller to read ec. If any step above throws, the Catch runs instead and
            ' the dialog stays open.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' ruleid preselects the copy source in Load, and dt supplies the names checked for duplicates
    ''' in Next. Both are only stored here, so Load and Next read them later.
    ''' </summary>
    Public Sub New(ByVal ruleid As String, dt As DataTable)
        ' This call is required by the designer.
        InitializeComponent()
        rule = ruleid
        dtRuleList = dt
        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
