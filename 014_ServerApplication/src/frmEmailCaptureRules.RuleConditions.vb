' Drives the email capture rule form: check boxes and combo boxes switch groups of controls on and
' off, and navigation buttons move between the tab pages. The conditions grid is backed by the
' shared DataTable dt, which the row buttons edit and the Next button checks, together with
' rule-name uniqueness against listOFRules, before it opens the email tab. When a filing profile
' is picked, its property grid is filled either from the saved rule or from the profile's database
' defaults. For the email profile, the defaults are replaced by placeholder tokens, and the same
' tokens are built once into dsEmailData. Every handler catches its own exceptions, logs them with
' WriteLogServer and shows them only when show_error is True.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors.Controls
Imports System.Windows.Forms
Imports System.IO
Imports ObveFen
Imports System.Net.NetworkInformation
Imports EmailSetup
Imports EmailSetup.ReadEmails
Imports GalbeRio


Partial Public Class frmEmailCaptureRules
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Checking PDF output enables the PDF button, the timestamp and embedded-email options, the
    ''' email filing lookup, grid and panel, and the file-name and dynamic-field controls;
    ''' unchecking disables all of them.
    ''' </summary>
    Private Sub cmbPDF_CheckedChanged(sender As Object, e As EventArgs) Handles cmbPDF.CheckedChanged
        Try


            If cmbPDF.Checked Then
                btnEmailPDF.Enabled = True
                ckbEmailAppendTimeStamp.Enabled = True
                ckbEmbededEmail.Enabled = True
                ' Only a new rule gets embedded email ticked by default; in EDIT mode the value
                ' already loaded into the check box is left alone.
                If rmode = RuleOpenMode.ADD Then
                    ckbEmbededEmail.Checked = True
                End If

                lkpEmailFiling.Enabled = True
                gdEmailFiling.Enabled = True
                pnlemailfiling.Enabled = True
                cmbDynamicFields.Enabled = True
                txtFilename.Enabled = True
                lblFileName.Enabled = True
                lblEml.Enabled = True
                lblExampleFile.Enabled = True
                drpDynamicFields.Enabled = True
            Else
                ckbEmailAppendTimeStamp.Enabled = False
                ckbEmbededEmail.Enabled = False
                ' Unlike the enable branch, this branch also clears the check, so a greyed-out box
                ' never stays ticked.
                ckbEmbededEmail.Checked = False
                btnEmailPDF.Enabled = False
                lkpEmailFiling.Enabled = False
                gdEmailFiling.Enabled = False
                pnlemailfiling.Enabled = False
                cmbDynamicFields.Enabled = False
                txtFilename.Enabled = False
                lblFileName.Enabled = False
                lblEml.Enabled = False
                lblExampleFile.Enabled = False
                drpDynamicFields.Enabled = False
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Capture-all locks the rule selector, the conditions grid and both row buttons; this matches
    ''' btnNext2_Click, which skips the row checks while capture-all is ticked.
    ''' </summary>
    Private Sub ckbCaptureAll_CheckedChanged(sender As Object, e As EventArgs) Handles ckbCaptureAll.CheckedChanged
        Try

            If ckbCaptureAll.Checked Then
                rdgRules.Enabled = False
                gdCaptureRules.Enabled = False
                btnAddRow.Enabled = False
                btnDeleteRow.Enabled = False
            Else
                ' Delete stays disabled on an empty table, so btnDeleteRow_Click is only reachable
                ' when there is a row to remove.
                If dt.Rows.Count = 0 Then
                    btnDeleteRow.Enabled = False
                Else
                    btnDeleteRow.Enabled = True
                End If
                btnAddRow.Enabled = True
                rdgRules.Enabled = True
                gdCaptureRules.Enabled = True
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Checks run in a fixed order: non-empty name, then unique name, then condition rows; the
    ''' first failure shows its message and stays on the current tab.
    ''' </summary>
    Private Sub btnNext2_Click(sender As Object, e As EventArgs) Handles btnNext2.Click
        Try
            If txtRuleName.Text.Trim = "" Then
                XtraMessageBox.Show(Message("EMR1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else
                ' A new rule's trimmed name is compared with every existing rule, so "Rule A "
                ' collides with an existing "Rule A".
                If rmode = RuleOpenMode.ADD Then
                    For intRule As Integer = 0 To listOFRules.Count - 1
                        If listOFRules(intRule).RuleName = txtRuleName.Text.Trim Then
                            XtraMessageBox.Show(Message("EMR2"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                    Next
                Else
                    ' When editing, the duplicate scan runs only if the name differs from
                    ' originalRuleName, so a rule keeping its own name does not collide with
                    ' itself.
                    If originalRuleName <> txtRuleName.Text.Trim Then
                        For intRule As Integer = 0 To listOFRules.Count - 1
                            If listOFRules(intRule).RuleName = txtRuleName.Text.Trim Then
                                XtraMessageBox.Show(Message("EMR2"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            End If
                        Next
                    End If
                End If

            End If

            ' Conditions are required only without capture-all: at least one row, and columns 0, 1
            ' and 2 filled in each row; a new blank row holds DBNull, whose ToString is empty, so
            ' it fails with EM11.
            If ckbCaptureAll.Checked = False Then
                Dim intRow As Integer = dt.Rows.Count
                If intRow = 0 Then
                    XtraMessageBox.Show(Message("EM10"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                Else
                    For i As Integer = 0 To intRow - 1
                        If dt.Rows(i).Item(0).ToString = "" Then
                            XtraMessageBox.Show(Message("EM11"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If

                        If dt.Rows(i).Item(1).ToString = "" Then
                            XtraMessageBox.Show(Message("EM12"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                        If dt.Rows(i).Item(2).ToString = "" Then
                            XtraMessageBox.Show(Message("EM13"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                    Next
                End If
            End If

            ' Reached only when every check passed; tab index 1 is the email page recorded in
            ' currentTabPage.
            tcCaptureRules.SelectedTabPageIndex = 1
            currentTabPage = "Email"
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Both Previous buttons return to the first tab without any validation.
    ''' </summary>
    Private Sub btnPrevious_Click(sender As Object, e As EventArgs) Handles btnPrevious.Click
        Try
            tcCaptureRules.SelectedTabPageIndex = 0
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnPrevious2_Click(sender As Object, e As EventArgs) Handles btnPrevious2.Click
        Try
            tcCaptureRules.SelectedTabPageIndex = 0
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub cmbAttachments_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbAttachments.SelectedIndexChanged
        Try


            ' Index 2 clears and disables both the operator and the value; any other index enables
            ' only the operator, and the value box waits for an operator to be chosen.
            If cmbAttachments.SelectedIndex <> 2 Then
                cmbIsContain.Enabled = True
            Else
                ' Clearing the operator can raise cmbIsContain_SelectedIndexChanged, which enables
                ' the value box, so the box is disabled afterwards to make sure it ends up off.
                cmbIsContain.SelectedIndex = -1
                txtAttachmentValue.Text = ""
                cmbIsContain.Enabled = False
                txtAttachmentValue.Enabled = False
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Any operator change, including one made in code, enables the value box.
    ''' </summary>
    Private Sub cmbIsContain_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbIsContain.SelectedIndexChanged
        Try
            txtAttachmentValue.Enabled = True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub rbnRules_SelectedIndexChanged(sender As Object, e As EventArgs)
        Try
            Select Case rmode
                Case RuleOpenMode.EDIT


            End Select
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' A row is added only if every existing row has columns 0 and 2 filled, with column 1 not
    ''' checked here; for example, rows ("a","x","b") and (DBNull,…) stop at the second row with
    ''' EM11 and nothing is added.
    ''' </summary>
    Private Sub btnAddRow_Click(sender As Object, e As EventArgs) Handles btnAddRow.Click
        Try
            Dim rowcnt As Integer = dt.Rows.Count
            If Not rowcnt = 0 Then
                For i As Integer = 0 To rowcnt - 1
                    If dt.Rows(i).Item(0).ToString = "" Then
                        blnNewRow = False
                        XtraMessageBox.Show(Message("EM11"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                    If dt.Rows(i).Item(2).ToString = "" Then
                        blnNewRow = False
                        XtraMessageBox.Show(Message("EM13"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                    ' blnNewRow is set True after each row passes, so it stays True only if the
                    ' loop finishes; an empty table sets it directly.
                    blnNewRow = True
                Next
            Else
                blnNewRow = True
            End If

            If blnNewRow = True Then
                Dim testRow As DataRow = dt.NewRow
                ' dt.NewRow gives every column DBNull, which is why the next Add or Next press
                ' rejects this row until it is filled.
                dt.Rows.Add(testRow)
                btnDeleteRow.Enabled = True
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnDeleteRow_Click(sender As Object, e As EventArgs) Handles btnDeleteRow.Click
        Try
            Dim rowCnt As Integer = dt.Rows.Count
            If Not rowCnt = 0 Then
                ' Removes the row focused in gvCapture; AcceptChanges then commits the table's
                ' pending edits, so remaining rows are marked Unchanged.
                Dim rowDelete As DataRow = gvCapture.GetFocusedDataRow()
                dt.Rows.Remove(rowDelete)
                dt.AcceptChanges()
                ' The local count is decremented instead of re-read; when it reaches zero the
                ' delete button is disabled, matching the rule in ckbCaptureAll_CheckedChanged.
                rowCnt = rowCnt - 1
                If rowCnt = 0 Then
                    btnDeleteRow.Enabled = False
                End If
            End If
            blnNewRow = True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' In EDIT mode the saved email property values are reused only if the selected profile equals
    ''' strorgprofid_email and the file names match case-insensitively; otherwise the profile's
    ''' defaults are loaded.
    ''' </summary>
    Private Sub lkpEmailFiling_EditValueChanged(sender As Object, e As EventArgs) Handles lkpEmailFiling.EditValueChanged
        Try
            ' A cleared lookup leaves the grid as it is.
            If lkpEmailFiling.EditValue = Nothing Then Exit Sub
            If rmode = RuleOpenMode.EDIT Then
                ' pathEmailSave is cut at the first "<" before its file name is taken, e.g.
                ' "C:\x\Mail<Subject>" becomes "C:\x\Mail" and then "MAIL" after ToUpper.
                If Path.GetFileName(pathEmail_Org).ToUpper(Cl_En) = Path.GetFileName(pathEmailSave.Split("<").First.ToString).ToUpper(Cl_En) And strorgprofid_email = lkpEmailFiling.EditValue Then
                    setPropGridColumns(emailRule.EmailProperty, gdEmailFiling, gvEmail_filing)
                Else
                    getPropDefaultvalues(lkpEmailFiling.EditValue, gdEmailFiling, gvEmail_filing)
                End If
            Else
                getPropDefaultvalues(lkpEmailFiling.EditValue, gdEmailFiling, gvEmail_filing)
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Same choice as the email filing lookup, for the attachment grid: saved AttachmentProperty
    ''' values when profile ID strorgprofid_attach and the file name of pathAttach_org both match,
    ''' defaults otherwise.
    ''' </summary>
    Private Sub lkpattachmen_fil_EditValueChanged(sender As Object, e As EventArgs) Handles lkpattachmen_fil.EditValueChanged
        Dim arrlist_attach As New ArrayList
        Dim arrlist_email As New ArrayList
        Try
            If lkpattachmen_fil.EditValue = Nothing Then Exit Sub
            If rmode = RuleOpenMode.EDIT Then
                If strorgprofid_attach = lkpattachmen_fil.EditValue And Path.GetFileName(pathAttach_org).ToUpper(Cl_En) = Path.GetFileName(pathEmail.Split("<").First.ToString).ToUpper(Cl_En) Then
                    setPropGridColumns(emailRule.AttachmentProperty, gdAttachmentFiling, gvAttachment_Filing)
                Else
                    getPropDefaultvalues(lkpattachmen_fil.EditValue, gdAttachmentFiling, gvAttachment_Filing)
                End If
            Else
                getPropDefaultvalues(lkpattachmen_fil.EditValue, gdAttachmentFiling, gvAttachment_Filing)
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Loads one profile's properties with their default values and binds them to the given grid
    ''' and view through setPropGridColumns.
    ''' </summary>
    Private Sub getPropDefaultvalues(ByVal STRPROFID As String, ByRef gdprofile As DevExpress.XtraGrid.GridControl, ByRef gvprofile As DevExpress.XtraGrid.Views.Grid.GridView)
        Try

            ' Joins profile, property and link tables for the one profile ID, renames DEFAULTVALUE
            ' to PROPERTYVALUE to match the saved-rule columns, and orders by SEQUENCE; single
            ' quotes in the ID are doubled, so O'B is embedded as 'O''B'.
            Dim strSQL As String = "SELECT PROFILENAME,PROFILEDESC, " & _
                      "PROPERTYNAME,PROPERTYDESC, " & _
                      "DATATYPE,DEFAULTVALUE AS PROPERTYVALUE,PP.PROFILEID,PR.PROPERTYID,REQUIREDFIELD" & _
                      " FROM PROFILE PF," & _
                      " PROPERTIES PR," & _
                      " PROFILEPROPERTIES PP" & _
                      " WHERE PF.PROFILEID='" & Replace(STRPROFID, "'", "''") & "' AND PF.PROFILEID = PP.PROFILEID AND PP.PROPERTYID = PR.PROPERTYID " & _
                      " ORDER BY SEQUENCE"

            ' This local dt hides the form's conditions table, so the conditions grid is not
            ' touched here.
            Dim dt As DataTable = objDB.cmdDataTable(strSQL)

            ' Only rows of the email capture profile, matched by the resource name, are rewritten;
            ' other profiles keep their database defaults.
            Dim emailProfileRows = From row In dt.AsEnumerable
                 Where row("PROFILENAME") = My.Resources.Resources.EmailCapture_EmailProfile
                 Select row

            If emailProfileRows.Count > 0 Then
                For Each dr As DataRow In emailProfileRows
                    ' Each matching criteria property gets a token such as "<<Subject>>" instead
                    ' of its default; these tokens are the EMAIL values built in
                    ' CreateTable_TextType.
                    If dr("PROPERTYNAME") = My.Resources.Resources.Criteria_From_Name Then dr("PROPERTYVALUE") = "<<From Name>>"
                    If dr("PROPERTYNAME") = My.Resources.Resources.Criteria_From_Email Then dr("PROPERTYVALUE") = "<<From Email>>"
                    If dr("PROPERTYNAME") = My.Resources.Resources.Criteria_To_Email Then dr("PROPERTYVALUE") = "<<To>>"
                    If dr("PROPERTYNAME") = My.Resources.Resources.Criteria_Cc Then dr("PROPERTYVALUE") = "<<Cc>>"
                    If dr("PROPERTYNAME") = My.Resources.Resources.Criteria_Bcc Then dr("PROPERTYVALUE") = "<<Bcc>>"
                    If dr("PROPERTYNAME") = My.Resources.Resources.Criteria_Subject Then dr("PROPERTYVALUE") = "<<Subject>>"
                    If dr("PROPERTYNAME") = My.Resources.Resources.Criteria_Received Then dr("PROPERTYVALUE") = "<<Receive Date>>"
                Next
                ' AcceptChanges marks the token substitutions as unchanged before the table is
                ' bound.
                dt.AcceptChanges()
            End If
            ' Both the default path and the saved-rule path end in setPropGridColumns with the
            ' same grid and view.
            setPropGridColumns(dt, gdprofile, gvprofile)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub

#Region "Email Data"
    ''' <summary>
    ''' Builds the token table only when dsEmailData has no tables yet, so later calls do nothing.
    ''' </summary>
    Private Sub CreateTable_TextType()
        If dsEmailData.Tables.Count <= 0 Then
            Dim dt As New DataTable
            dt.Columns.Add("PID", Type.GetType("System.String"))
            dt.Columns.Add("EMAIL", Type.GetType("System.Object"))
            dt.Columns.Add("EMAIL_REG", Type.GetType("System.Object"))
            dsEmailData.Tables.Add(dt)

            ' Each row is inserted at position 0, so the rows, added in reverse, end up ordered by
            ' PID: blank (0), From Name (1), From Email (2), To (3), Cc (4), Subject (5).
            Dim emailRowsubject As DataRow = dsEmailData.Tables(0).NewRow
            ' PID is a String column, so the integer is stored as "5".
            emailRowsubject("PID") = 5
            emailRowsubject("EMAIL") = "<<Subject>>"
            emailRowsubject("EMAIL_REG") = My.Resources.Resources.profileproperty_Subject
            dsEmailData.Tables(0).Rows.InsertAt(emailRowsubject, 0)

            Dim emailRowcc As DataRow = dsEmailData.Tables(0).NewRow
            emailRowcc("PID") = 4
            emailRowcc("EMAIL") = "<<Cc>>"
            emailRowcc("EMAIL_REG") = My.Resources.Resources.profileproperty_Cc
            dsEmailData.Tables(0).Rows.InsertAt(emailRowcc, 0)

            Dim emailRowto As DataRow = dsEmailData.Tables(0).NewRow
            emailRowto("PID") = 3
            emailRowto("EMAIL") = "<<To>>"
            emailRowto("EMAIL_REG") = My.Resources.Resources.profileproperty_To
            dsEmailData.Tables(0).Rows.InsertAt(emailRowto, 0)

            Dim emailRowfrom As DataRow = dsEmailData.Tables(0).NewRow
            emailRowfrom("PID") = 2
            emailRowfrom("EMAIL") = "<<From Email>>"
            emailRowfrom("EMAIL_REG") = My.Resources.Resources.profileproperty_From
            dsEmailData.Tables(0).Rows.InsertAt(emailRowfrom, 0)

            Dim emailRowfromname As DataRow = dsEmailData.Tables(0).NewRow
            emailRowfromname("PID") = 1
            emailRowfromname("EMAIL") = "<<From Name>>"
            emailRowfromname("EMAIL_REG") = My.Resources.Resources.profileproperty_FromName
            dsEmailData.Tables(0).Rows.InsertAt(emailRowfromname, 0)

            ' The blank row goes in last, so it ends up first; EMAIL and EMAIL_REG are both empty
            ' there.
            Dim emailRow As DataRow = dsEmailData.Tables(0).NewRow
            emailRow("PID") = 0
            emailRow("EMAIL") = ""
            emailRow("EMAIL_REG") = ""
            dsEmailData.Tables(0).Rows.InsertAt(emailRow, 0)


        End If



    End Sub

#End Region
End Class
