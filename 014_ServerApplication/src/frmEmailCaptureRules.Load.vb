' Initializes the email capture rule form on load: it builds the criteria grid table and registers
' a hidden attachment-name menu item, then either prepares a blank rule for adding or fills the
' controls from the stored emailRule for editing. In edit mode, stored list fields are split on
' the ♠ separator and the last-fetch timestamp is parsed by hand. The attachment and email-body
' locations are turned into display text through scalar SQL queries on the last path segment.
' fillLookupdata loads a folder's profiles into a lookup editor; the load handler then appends the
' general email profile and the rule's saved profile when they are missing, and selects the saved
' one. Exceptions in either method are logged, and shown only when show_error is set.
Imports System
Imports System.Data.SqlClient
Imports DevExpress.Utils.Menu
Imports dvUserDefaults
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports GalbeRio

Partial Public Class frmEmailCaptureRules
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Reads rmode to choose between the add and edit branches, and in edit mode reads emailRule,
    ''' so both must be set before the form loads.
    ''' </summary>
    Private Sub frmEmailCaptureRules_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
            txtRuleName.Select()

            '' C O N D I T I O N ( S )
            dt.Columns.Add("CRITERIA")
            ' The grid table has three string columns. The criteria rows below and the column
            ' settings further down both address these columns by these exact names.
            dt.Columns.Add("CONDITION")
            dt.Columns.Add("VALUE")
            Dim r As DataRow
            r = dt.NewRow
            r.Item("CONDITION") = My.Resources.Criteria_Contains
            ' The table is bound before the column settings so that the grid view has columns
            ' named after dt's columns for the lookups below.
            gdCaptureRules.DataSource = dt

            gvCapture.Columns("CRITERIA").Width = 40
            gvCapture.Columns("CONDITION").Width = 22
            gvCapture.Columns("VALUE").Width = 80
            gvCapture.Columns("CRITERIA").Caption = My.Resources.frmEmailCapture_Criteria
            gvCapture.Columns("CONDITION").Caption = " "
            gvCapture.Columns("VALUE").Caption = My.Resources.frmEmailCapture_Value
            CreateTable_TextType()
            barAttachment.Caption = My.Resources.frmEmailCapture_Attachmentname
            ' The Tag holds this item's placeholder token, and its click is routed to
            ' barFromname_ItemClick. Because the item is hidden right after, it sits in
            ' DynamicMenu without being displayed.
            barAttachment.Tag = "<<Attachment Name>>"
            DynamicMenu.AddItem(barAttachment)
            AddHandler barAttachment.ItemClick, AddressOf barFromname_ItemClick
            barAttachment.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
            ' A new rule starts with one empty criteria row, capture-all checked, and the filename
            ' and attachment-name inputs and labels disabled.
            If (rmode = RuleOpenMode.ADD) Then
                r = dt.NewRow
                dt.Rows.Add(r)

                ' Index 1 is the choice used for rules that do not match all criteria; the edit
                ' branch selects 0 only when MatchAllRules is True.
                rdgRules.SelectedIndex = 1
                ckbCaptureAll.Checked = True

                cmbDynamicFields.Enabled = False
                txtFilename.Enabled = False

                cmbDynamicAtch.Enabled = False
                txtAttachmentName.Enabled = False

                lblAtchName.Enabled = False
                lblFileName.Enabled = False
                lblEml.Enabled = False
                lblExampleFile.Enabled = False

            Else
                txtRuleName.Text = emailRule.RuleName
                ' Keeps the trimmed name as loaded, separately from any later change to the text
                ' box.
                originalRuleName = txtRuleName.Text.Trim
                txtRuleDesc.Text = emailRule.RuleDesc
                ckbCaptureAll.Checked = emailRule.CaptureAll
                ' Criteria rows and the add/delete row buttons are live only when the rule does
                ' not capture all mail.
                If (ckbCaptureAll.Checked = False) Then
                    btnAddRow.Enabled = True
                    btnDeleteRow.Enabled = True
                    If (emailRule.MatchAllRules = True) Then
                        rdgRules.SelectedIndex = 0
                    Else
                        rdgRules.SelectedIndex = 1
                    End If

                    ' CriteriaNames, Conditions and Values are parallel ♠-separated lists, read by
                    ' the same index. For example, names "A♠B" with values "x♠y" give two rows,
                    ' (A, x) and (B, y). Values must have at least as many parts as names, or the
                    ' index fails and the catch below handles it.
                    Dim temp() As String = emailRule.CriteriaNames.ToString().Split(New Char() {"♠"c})
                    Dim temp_cond() As String = emailRule.Conditions.ToString().Split(New Char() {"♠"c})
                    Dim temp_value() As String = emailRule.Values.ToString().Split(New Char() {"♠"c})
                    Dim i_cnt As Integer
                    Dim R_a As DataRow
                    For i_cnt = 0 To temp.Count - 1
                        R_a = dt.NewRow
                        ' Empty names are skipped, so a trailing ♠ (which yields an empty last
                        ' part) adds no row. Each added row gets the Contains resource as its
                        ' condition.
                        If (temp(i_cnt).ToString <> "") Then
                            R_a("CRITERIA") = temp(i_cnt).ToString
                            R_a("CONDITION") = My.Resources.Criteria_Contains
                            R_a("VALUE") = temp_value(i_cnt).ToString
                            dt.Rows.Add(R_a)
                            gdCaptureRules.DataSource = dt
                        End If
                    Next i_cnt
                Else
                    btnAddRow.Enabled = False
                    btnDeleteRow.Enabled = False
                    rdgRules.SelectedIndex = 1
                End If


                Dim temp1() As String
                Dim temp2() As String
                ' The stored text is read as "month-day-year hour:minute:second" with one space
                ' between date and time. The date part is split on '-' into year from the third
                ' piece, month from the first and day from the second, and the time part is split
                ' on ':'. A piece that is not numeric makes CInt throw into the catch below.
                If (emailRule.RuleLastFetchOn.ToString <> "") Then
                    temp1 = emailRule.RuleLastFetchOn.ToString().Split(New Char() {" "c})
                    Dim temp3() As String = temp1(0).Split(New Char() {"-"c})
                    temp2 = temp1(1).ToString().Split(New Char() {":"c})
                    lastFetchOn = New Date(CInt(temp3(2)), CInt(temp3(0)), CInt(temp3(1)), CInt(temp2(0)), CInt(temp2(1)), CInt(temp2(2)))
                    ' The date picker gets only the date portion, and the time is shown separately
                    ' as a long time string in lblTime.
                    dtFetchOn.DateTime = lastFetchOn.Date
                    dateAppend = lastFetchOn.ToLongTimeString.ToString
                    lblTime.Text = dateAppend
                End If

                ' "Name" maps to combo index 0 and "File Extension" to 1. Any other value,
                ' including empty, leaves the combo with no selection (-1).
                If (emailRule.AttachmentType.ToString = "Name") Then
                    cmbAttachments.SelectedIndex = 0
                Else
                    If (emailRule.AttachmentType.ToString = "File Extension") Then
                        cmbAttachments.SelectedIndex = 1
                    Else
                        cmbAttachments.SelectedIndex = -1
                    End If
                End If

                ' With no attachment type, the condition and value inputs are disabled and
                ' cleared. Otherwise "Is" selects index 0 and any other stored condition selects
                ' index 1.
                If (emailRule.AttachmentType.ToString = "") Then
                    cmbIsContain.Enabled = False
                    txtAttachmentValue.Enabled = False
                    cmbIsContain.SelectedText = ""
                    txtAttachmentValue.Text = ""
                Else
                    cmbIsContain.Enabled = True
                    If (emailRule.AttachmentCondition.ToString = "Is") Then
                        cmbIsContain.SelectedIndex = 0
                    Else
                        cmbIsContain.SelectedIndex = 1
                    End If
                    txtAttachmentValue.Enabled = True
                    txtAttachmentValue.Text = emailRule.AttachmentValue.ToString
                End If
                ' pathEmailforEdit and attachFolderId keep the full stored string. The parsing
                ' below splits it into a folder path and an optional profile suffix.
                pathEmailforEdit = emailRule.AttachmentLocation.ToString
                attachFolderId = emailRule.AttachmentLocation.ToString
                If (pathEmailforEdit <> "") Then
                    pathAttach_org = emailRule.AttachmentLocation.ToString
                    Dim strprofileid As String = ""

                    strorgprofid_attach = emailRule.AttachmentProfileID.ToString
                    ' For a location "path♠suffix", the text after the last ♠ becomes the display
                    ' suffix and the text before the first ♠ becomes the folder path.
                    If pathAttach_org.Contains("♠") Then
                        strprofileid = pathAttach_org.Split("♠").Last.ToString
                        pathAttach_org = pathAttach_org.Split("♠").First.ToString
                    End If
                    pathEmail = pathAttach_org
                    btnAttachmentBrowse.Tag = pathAttach_org

                    ' Without a suffix, a backslash is appended to the display name instead.
                    If String.IsNullOrEmpty(strprofileid) = True Then
                        strprofileid = "\"
                    End If
                    ' Only the last backslash-separated segment is passed, with single quotes
                    ' doubled for the SQL literal; for "a\b\c" the query gets 'c'. A result of
                    ' "FALSE" (compared upper-cased) leaves the button blank. Otherwise the
                    ' display text is the query result plus the suffix, and strSearchPath keeps
                    ' the display text at 0 and the stored location at 1.
                    If objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH('" & pathAttach_org.Split("\").Last.ToString.Replace("'", "''") & "','X')", False).ToString.ToUpper(Cl_En) = "FALSE" Then
                        btnAttachmentBrowse.Text = ""
                    Else
                        btnAttachmentBrowse.Text = CStr(objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH('" & pathAttach_org.Split("\").Last.ToString.Replace("'", "''") & "','X')", False) & strprofileid)
                        strSearchPath(1) = pathEmailforEdit
                        strSearchPath(0) = btnAttachmentBrowse.Text
                    End If


                    ' Replaces the attachment lookup's data source with the profiles for this
                    ' folder. The code below then reads and extends that same table.
                    fillLookupdata(pathAttach_org, lkpattachmen_fil)
                    Dim drFiling_Attach As DataRow = CType(lkpattachmen_fil.Properties.DataSource, DataTable).NewRow
                    ' Looks up the general email profile's id by name. The loop clears blnAdd if
                    ' that id is already listed, so the profile is appended at most once.
                    Dim strProfileid_attach As String = CType(objDB.cmdExecuteScalar("SELECT PROFILEID FROM PROFILE WHERE PROFILENAME ='" & My.Resources.EmailCapture_EmailProfile & " '", False), String)
                    Dim blnAdd As Boolean
                    blnAdd = True
                    For i = 0 To CType(lkpattachmen_fil.Properties.DataSource, DataTable).Rows.Count - 1
                        If CType(lkpattachmen_fil.Properties.DataSource, DataTable).Rows(i).Item("PROFILEID").ToString() = strProfileid_attach Then
                            blnAdd = False
                        End If
                    Next

                    If blnAdd Then
                        drFiling_Attach("PROFILENAME") = My.Resources.EmailCapture_EmailProfile
                        drFiling_Attach("DEFAULTPROFILE") = "FALSE"
                        drFiling_Attach("PROFILEID") = strProfileid_attach
                        drFiling_Attach("PROFILEDESC") = "General Email Attributes"
                        CType(lkpattachmen_fil.Properties.DataSource, DataTable).Rows.Add(drFiling_Attach)
                    End If

                    ' If the rule's saved profile is not in the list, its row is fetched from
                    ' PROFILE and appended so the selection at 187 can resolve. This requires the
                    ' profile to still exist, because Rows(0) is read directly. The local dt here
                    ' hides the grid table field inside this block.
                    If CType(lkpattachmen_fil.Properties.DataSource, DataTable).Select("PROFILEID ='" & emailRule.AttachmentProfileID.ToString.Replace("'", "''") & "'").Count = 0 Then
                        Dim drFiling_Attachment As DataRow = CType(lkpattachmen_fil.Properties.DataSource, DataTable).NewRow
                        Dim dt As DataTable = objDB.cmdDataTable("SELECT PROFILEID, PROFILENAME, 'FALSE' AS DEFAULTPROFILE, PROFILEDESC FROM PROFILE WHERE PROFILEID='" & strorgprofid_attach.Replace("'", "''") & "'")
                        drFiling_Attachment("PROFILEID") = strorgprofid_attach
                        drFiling_Attachment("PROFILENAME") = dt.Rows(0).Item("PROFILENAME")
                        drFiling_Attachment("DEFAULTPROFILE") = "FALSE"
                        drFiling_Attachment("PROFILEDESC") = dt.Rows(0).Item("PROFILEDESC")

                        CType(lkpattachmen_fil.Properties.DataSource, DataTable).Rows.Add(drFiling_Attachment)
                        ' Marks the appended rows as unchanged in the lookup's table.
                        CType(lkpattachmen_fil.Properties.DataSource, DataTable).AcceptChanges()
                    End If
                    lkpattachmen_fil.EditValue = emailRule.AttachmentProfileID.ToString
                    ' Recomputed because rows may have been appended: the dropdown height is the
                    ' row count capped at 7, so 5 rows give 5 and 9 rows give 7.
                    If CType(lkpattachmen_fil.Properties.DataSource, DataTable).Rows.Count > 0 Then
                        Dim counter As Integer = CType(lkpattachmen_fil.Properties.DataSource, DataTable).Rows.Count
                        If counter < 7 Then
                            lkpattachmen_fil.Properties.DropDownRows = counter
                        Else
                            lkpattachmen_fil.Properties.DropDownRows = 7
                        End If

                    End If

                    ' A stored attachment location means attachment capture is on, so its inputs
                    ' are enabled.
                    ckbAttachment.Checked = True
                    ckbAttachAppendTimestamp.Enabled = True
                    cmbAttachments.Enabled = True
                    txtAttachmentName.Text = emailRule.AttachmentFileName.ToString
                    drpAttachmentMenu.Enabled = True
                    txtAttachmentName.Enabled = True
                Else
                    ' With no attachment location, the attachment inputs are disabled and cleared,
                    ' and pathAttach_org is emptied.
                    drpAttachmentMenu.Enabled = False
                    txtAttachmentName.Enabled = False
                    cmbAttachments.SelectedIndex = -1
                    cmbIsContain.Enabled = False
                    cmbIsContain.SelectedIndex = -1
                    txtAttachmentValue.Text = ""
                    txtAttachmentValue.Enabled = False
                    lblAtchName.Enabled = False
                    pathAttach_org = ""
                End If
                ' Mirrors the attachment block for the email body location: the same ♠ suffix
                ' split, display-text lookup, profile list fill and saved-profile insertion,
                ' applied to the email controls.
                pathEmailSaveforEdit = emailRule.EmailBodyLocation.ToString
                emailFolderId = emailRule.EmailBodyLocation.ToString
                If (pathEmailSaveforEdit <> "") Then
                    pathEmail_Org = emailRule.EmailBodyLocation.ToString
                    txtFilename.Text = emailRule.EmailFilename.ToString
                    ckbEmbededEmail.Checked = emailRule.EmbedAttachment
                    ' A stored body location checks cmbPDF and loads the filename and
                    ' embed-attachment setting.
                    cmbPDF.Checked = True
                    Dim strprofileid As String = ""
                    strorgprofid_email = emailRule.EmailProfileID.ToString
                    If pathEmail_Org.Contains("♠") Then
                        strprofileid = pathEmail_Org.Split("♠").Last.ToString
                        pathEmail_Org = pathEmail_Org.Split("♠").First.ToString
                    End If
                    pathEmailSave = pathEmail_Org
                    btnEmailPDF.Tag = pathEmail_Org

                    If String.IsNullOrEmpty(strprofileid) Then
                        strprofileid = "\"
                    End If

                    ' The existence check goes through DBO.IDPATH, while the displayed text comes
                    ' from DBO.NAMEPATH. strSearchPathPDF keeps the display text at 0 and the
                    ' stored location at 1.
                    If objDB.cmdExecuteScalar("SELECT DBO.IDPATH('" & pathEmail_Org.Split("\").Last.ToString.Replace("'", "''") & "','X')", False).ToString.ToUpper(Cl_En) = "FALSE" Then
                        btnEmailPDF.Text = ""
                    Else
                        btnEmailPDF.Text = CStr(objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH('" & pathEmail_Org.Split("\").Last.ToString.Replace("'", "''") & "','X')", False) & strprofileid)
                        strSearchPathPDF(1) = pathEmailSaveforEdit
                        strSearchPathPDF(0) = btnEmailPDF.Text
                    End If

                    fillLookupdata(pathEmail_Org, lkpEmailFiling)
                    Dim drFiling As DataRow = CType(lkpEmailFiling.Properties.DataSource, DataTable).NewRow
                    Dim strProfileid_email As String = CType(objDB.cmdExecuteScalar("SELECT PROFILEID FROM PROFILE WHERE PROFILENAME ='" & My.Resources.EmailCapture_EmailProfile & " '", False), String)
                    Dim blnAdd As Boolean
                    blnAdd = True
                    For i = 0 To CType(lkpEmailFiling.Properties.DataSource, DataTable).Rows.Count - 1
                        If CType(lkpEmailFiling.Properties.DataSource, DataTable).Rows(i).Item("PROFILEID").ToString() = strProfileid_email Then
                            blnAdd = False
                        End If
                    Next
                    If blnAdd Then
                        drFiling("PROFILENAME") = My.Resources.EmailCapture_EmailProfile
                        drFiling("DEFAULTPROFILE") = "FALSE"
                        drFiling("PROFILEID") = strProfileid_email
                        drFiling("PROFILEDESC") = "General Email Attributes"
                        CType(lkpEmailFiling.Properties.DataSource, DataTable).Rows.Add(drFiling)
                    End If

                    ' As with attachments, the saved email profile is fetched and appended when
                    ' absent. The PROFILE row must exist, since Rows(0) is read directly.
                    If CType(lkpEmailFiling.Properties.DataSource, DataTable).Select("PROFILEID ='" & emailRule.EmailProfileID.ToString.Replace("'", "''") & "'").Count = 0 Then
                        Dim drFiling_Attachment As DataRow = CType(lkpEmailFiling.Properties.DataSource, DataTable).NewRow
                        Dim dt As DataTable = objDB.cmdDataTable("SELECT PROFILEID, PROFILENAME, 'FALSE' AS DEFAULTPROFILE, PROFILEDESC FROM PROFILE WHERE PROFILEID='" & strorgprofid_email.Replace("'", "''") & "'")
                        drFiling_Attachment("PROFILEID") = strorgprofid_email
                        drFiling_Attachment("PROFILENAME") = dt.Rows(0).Item("PROFILENAME")
                        drFiling_Attachment("DEFAULTPROFILE") = "FALSE"
                        drFiling_Attachment("PROFILEDESC") = dt.Rows(0).Item("PROFILEDESC")

                        CType(lkpEmailFiling.Properties.DataSource, DataTable).Rows.Add(drFiling_Attachment)
                        CType(lkpEmailFiling.Properties.DataSource, DataTable).AcceptChanges()
                    End If
                    lkpEmailFiling.EditValue = emailRule.EmailProfileID.ToString
                    ' Same capped dropdown height as above: the row count, limited to 7.
                    If CType(lkpEmailFiling.Properties.DataSource, DataTable).Rows.Count > 0 Then
                        Dim counter As Integer = CType(lkpEmailFiling.Properties.DataSource, DataTable).Rows.Count
                        If counter < 7 Then
                            lkpEmailFiling.Properties.DropDownRows = counter
                        Else
                            lkpEmailFiling.Properties.DropDownRows = 7
                        End If

                    End If


                    drpDynamicFields.Enabled = True
                    txtFilename.Enabled = True
                Else
                    ' With no body location, the filename inputs are disabled and pathEmail_Org is
                    ' emptied.
                    drpDynamicFields.Enabled = False
                    txtFilename.Enabled = False
                    pathEmail_Org = ""
                End If
                ' Re-applies the cleared, disabled state for the attachment condition and value
                ' after both location branches have run, whenever no attachment type is stored.
                If (emailRule.AttachmentType.ToString = "") Then
                    cmbIsContain.Enabled = False
                    txtAttachmentValue.Enabled = False
                    cmbIsContain.SelectedText = ""
                    txtAttachmentValue.Text = ""
                End If
            End If
        Catch ee As Exception
            ' The full exception text, including the stack, is logged. A message box appears only
            ' when show_error is True, so load continues silently otherwise.
            WriteLogServer(ee.ToString)
            If show_error = True Then MessageBox.Show(ee.ToString)
        End Try


    End Sub
    ''' <summary>
    ''' Calls the GETALL stored procedure for the folder's profiles and binds the result to the
    ''' given lookup, showing names and storing ids. If the call returns Nothing, the lookup is left
    ''' as it was.
    ''' </summary>
    Private Sub fillLookupdata(ByVal strfolderid As String, ByRef lkpprofile As DevExpress.XtraEditors.LookUpEdit)
        Dim alParamName As New ArrayList
        Dim alParamValue As New ArrayList
        Try
            alParamName.Add("INTID")
            alParamValue.Add(10)
            alParamName.Add("FID")
            ' Only the last path segment is sent as FID; "a\b\c" gives "c", matching the
            ' last-segment convention in the load handler.
            alParamValue.Add(System.IO.Path.GetFileName(strfolderid))
            alParamName.Add("UID")
            alParamValue.Add(strUserId)

            Dim dt_Profile As New DataTable
            dt_Profile = objDB.storeProcedureDataTable("GETALL", alParamName, alParamValue, Nothing)
            alParamName.Clear()
            alParamValue.Clear()
            If Not dt_Profile Is Nothing Then
                dt_Profile.DefaultView.Sort = "PROFILENAME"
                ' Clearing the columns first keeps repeated calls on the same lookup from stacking
                ' duplicate columns.
                lkpprofile.Properties.Columns.Clear()
                lkpprofile.Properties.DataSource = dt_Profile
                lkpprofile.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dt_Profile.Columns("PROFILEID").ToString))
                lkpprofile.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dt_Profile.Columns("PROFILENAME").ToString))

                ' The profile name is shown to the user while the profile id becomes EditValue,
                ' which is why the load handler assigns profile ids to EditValue.
                lkpprofile.Properties.DisplayMember = dt_Profile.Columns("PROFILENAME").ToString()
                lkpprofile.Properties.ValueMember = dt_Profile.Columns("PROFILEID").ToString()
                lkpprofile.Properties.Columns(0).Caption = My.Resources.lkpProfile_Col0_Cap
                lkpprofile.Properties.Columns("PROFILENAME").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                lkpprofile.Properties.Columns(1).Caption = My.Resources.lkpProfile_Col1_Cap
                ' The id column stays in the lookup for value binding but is hidden from the
                ' dropdown.
                lkpprofile.Properties.Columns(dt_Profile.Columns("PROFILEID").ToString).Visible = False
                If dt_Profile.Rows.Count > 0 Then
                    Dim counter As Integer = dt_Profile.Rows.Count
                    ' The dropdown height is the row count capped at 7; an empty result leaves
                    ' DropDownRows unchanged.
                    If counter < 7 Then
                        lkpprofile.Properties.DropDownRows = counter
                    Else
                        lkpprofile.Properties.DropDownRows = 7
                    End If

                    If rmode = RuleOpenMode.ADD Then
                        Dim drFirstProfile() As DataRow = (From row As DataRow In dt_Profile Where row.Item("DEFAULTPROFILE") = "True" And row.Item("PROFILEID") <> "" Select row).ToArray
                        If drFirstProfile.Count > 0 Then
                            Dim strProfile As String = CStr(drFirstProfile(0)("PROFILEID"))
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Errors are logged and optionally shown. The caller then continues with whatever data
            ' source the lookup already had.
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try


    End Sub
End Class
