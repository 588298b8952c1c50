' These handlers drive the criteria, schedule and email setup parts of the control. Choosing a
' comparison or typing a value enables the next editor and copies its text into the tooltip.
' Schedule choices decide which day picker is shown or enabled, and each schedule change sets
' setSchedule. Typed values that are not yet in a lookup's list are added to its DataTable. Most
' handlers log their errors to the client or server log chosen by _controlUseAt, while the
' attachment handlers use WriteLog and show a message box when show_error is set.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports DevExpress.Office
Imports DevExpress.Utils.Menu
Imports DevExpress.Utils.Win
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Popup
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Internal
Imports GalbeRio

Partial Public Class obveFen
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Choosing a comparison unlocks the value editor and copies the chosen text into the tooltip,
    ''' so long operator text can be read on hover.
    ''' </summary>
    Private Sub cmbISorISnot_EditValueChanged(sender As Object, e As EventArgs) Handles cmbISorISnot.EditValueChanged
        Try

            txtAddValue.Enabled = True
            cmbISorISnot.ToolTip = cmbISorISnot.Text

        Catch ex As Exception
            ' Exceptions are not rethrown, so the user sees nothing. The log location comes from
            ' _controlUseAt, and if it is neither Client nor Server the error is dropped.
            If (_controlUseAt = UseAt.Client) Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as the main comparison handler, but for the extra criteria row and its
    ''' value editor.
    ''' </summary>
    Private Sub cmbExtraISorISnot_EditValueChanged(sender As Object, e As EventArgs) Handles cmbExtraISorISnot.EditValueChanged
        Try

            txtExtraAddValue.Enabled = True
            cmbExtraISorISnot.ToolTip = cmbExtraISorISnot.Text

        Catch ex As Exception
            If (_controlUseAt = UseAt.Client) Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The run-at index chooses the day picker. Index 0 has no day, index 1 shows the weekday
    ''' picker and any higher index shows the month-day picker.
    ''' </summary>
    Private Sub cmbRunat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbRunat.SelectedIndexChanged
        Try
            Select Case Mode
                Case EmailFileOpenMode.ADD

            End Select


            ' With no day picker in use, both selections are reset to -1, so a day chosen earlier
            ' does not stay in the schedule.
            If cmbRunat.SelectedIndex = 0 Then
                cmbWeekDay.Enabled = False
                cmbMonthDay.Enabled = False
                cmbWeekDay.SelectedIndex = -1
                cmbMonthDay.SelectedIndex = -1
                lblOn.Enabled = False

            ElseIf cmbRunat.SelectedIndex = 1 Then
                cmbMonthDay.Visible = False
                cmbWeekDay.Visible = True
                cmbWeekDay.Enabled = True
                cmbWeekDay.SelectedIndex = 0
                lblOn.Enabled = True
            Else
                cmbWeekDay.Visible = False
                cmbMonthDay.Visible = True
                cmbMonthDay.Enabled = True
                cmbMonthDay.SelectedIndex = 0
                lblOn.Enabled = True
            End If
            ' Every branch ends here, so the time and AM/PM editors become usable as soon as any
            ' run-at choice is made, and the schedule is marked changed.
            tmTime.Enabled = True
            cmbAmPm.Enabled = True
            setSchedule = True
        Catch ex As Exception
            If (_controlUseAt = UseAt.Client) Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Any choice unlocks the count, send-email and interval editors. Index 0 pins run-at to its
    ''' first entry and makes it read-only. When that changes the run-at index,
    ''' cmbRunat_SelectedIndexChanged runs and disables both day pickers.
    ''' </summary>
    Private Sub cmbExactlyUpto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbExactlyUpto.SelectedIndexChanged
        Try
            spCount.Enabled = True
            cmbSendEmail.Enabled = True
            cmbInterval.Enabled = True
            If cmbExactlyUpto.SelectedIndex = 0 Then
                cmbRunat.SelectedIndex = 0
                cmbRunat.Properties.ReadOnly = True
            Else
                cmbRunat.Properties.ReadOnly = False
            End If
        Catch ex As Exception
            If (_controlUseAt = UseAt.Client) Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Any change of month day, including the resets made by cmbRunat_SelectedIndexChanged, marks
    ''' the schedule as changed.
    ''' </summary>
    Private Sub cmbMonthDay_EditValueChanged(sender As Object, e As EventArgs) Handles cmbMonthDay.EditValueChanged
        Try
            Select Case Mode
                Case EmailFileOpenMode.ADD

            End Select
            setSchedule = True

        Catch ex As Exception
            If (_controlUseAt = UseAt.Client) Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Any change of weekday, including the resets made by cmbRunat_SelectedIndexChanged, marks the
    ''' schedule as changed.
    ''' </summary>
    Private Sub cmbWeekDay_EditValueChanged(sender As Object, e As EventArgs) Handles cmbWeekDay.EditValueChanged
        Try
            Select Case Mode
                Case EmailFileOpenMode.ADD

            End Select
            setSchedule = True
        Catch ex As Exception
            If (_controlUseAt = UseAt.Client) Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the tooltip on hover, so it still matches the text if the value was set without
    ''' EditValueChanged firing.
    ''' </summary>
    Private Sub cmbISorISnot_MouseHover(sender As Object, e As EventArgs) Handles cmbISorISnot.MouseHover
        Try
            cmbISorISnot.ToolTip = cmbISorISnot.Text
        Catch ex As Exception
            If (_controlUseAt = UseAt.Client) Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub cmbExtraISorISnot_MouseHover(sender As Object, e As EventArgs) Handles cmbExtraISorISnot.MouseHover
        Try
            cmbExtraISorISnot.ToolTip = cmbExtraISorISnot.Text
        Catch ex As Exception
            If (_controlUseAt = UseAt.Client) Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The tooltip shows the entered value with leading and trailing spaces trimmed.
    ''' </summary>
    Private Sub txtAddValue_MouseHover(sender As Object, e As EventArgs)
        Try
            txtAddValue.ToolTip = txtAddValue.Text.Trim()
        Catch ex As Exception
            If (_controlUseAt = UseAt.Client) Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the tooltip in step with the value as it is edited, trimmed in the same way as on
    ''' hover.
    ''' </summary>
    Private Sub txtAddValue_EditValueChanged(sender As Object, e As EventArgs)
        Try

            txtAddValue.ToolTip = txtAddValue.Text.Trim()

        Catch ex As Exception
            If (_controlUseAt = UseAt.Client) Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub


    Private Sub tpEmailSetup_KeyDown(sender As Object, e As KeyEventArgs) Handles tpEmailSetup.KeyDown
        Try

            ' Marks Ctrl and Tab key presses on the email setup page as handled. Other keys pass
            ' through unchanged.
            If e.KeyCode = Keys.ControlKey Or e.KeyCode = Keys.Tab Then
                e.Handled = True
            End If
        Catch ex As Exception
            If (_controlUseAt = UseAt.Client) Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Runs when the user types a value that the lookup list does not contain. The list has two
    ''' shapes, chosen by strdatatype. For "EXTERNAL", compared upper-case with culture Cl_En, the
    ''' value goes into column 0. For any other type it goes into columns 1 and 2 with a PID.
    ''' </summary>
    Private Sub txtAddValue_ProcessNewValue(sender As Object, e As ProcessNewValueEventArgs) Handles txtAddValue.ProcessNewValue
        Try
            If strdatatype.ToUpper(Cl_En) = "EXTERNAL" Then

                ' An empty entry clears the editor and is treated as processed, so no row is
                ' added.
                If e.DisplayValue.ToString = String.Empty Then

                    txtAddValue.EditValue = Nothing
                    e.Handled = True
                Else
                    ' Whitespace-only input such as three spaces is not empty, but it trims to
                    ' empty, so it is cleared and nothing is stored.
                    If e.DisplayValue.ToString.Trim = String.Empty Then
                        txtAddValue.EditValue = Nothing
                        e.Handled = True
                        Exit Sub
                    End If

                    ' Over-long entries are cut to their first 255 characters. For example, 300
                    ' characters become 255, while an entry of exactly 255 characters passes
                    ' unchanged.
                    If e.DisplayValue.ToString.Length > 255 Then
                        e.DisplayValue = e.DisplayValue.ToString.Substring(0, 255)
                    End If

                    Dim dt As DataTable = txtAddValue.Properties.DataSource
                    ' The row is added only when no existing row has this display value, so
                    ' entering the same text twice does not create a duplicate.
                    Dim rows() As DataRow = txtAddValue.Properties.GetDataSourceRowByDisplayValue(e.DisplayValue)
                    If rows Is Nothing Then
                        Dim newRow As DataRow = dt.NewRow()
                        newRow.Item(0) = e.DisplayValue
                        dt.Rows.Add(newRow)
                        ' AcceptChanges marks the new row as unchanged, so the table does not
                        ' report it as a pending insert.
                        dt.AcceptChanges()
                        ' In this branch the value counts as handled only when a row was added.
                        ' When a match already exists, Handled is left as it was.
                        e.Handled = True
                    End If
                End If
            Else
                ' For non-external data the value is written to both display columns, and Handled
                ' is set whether or not a new row was needed.
                If e.DisplayValue = String.Empty Then
                    txtAddValue.EditValue = Nothing
                    e.Handled = True
                Else

                    If e.DisplayValue.ToString.Trim = String.Empty Then
                        txtAddValue.EditValue = Nothing
                        e.Handled = True
                        Exit Sub
                    End If

                    If e.DisplayValue.ToString.Length > 255 Then
                        e.DisplayValue = e.DisplayValue.ToString.Substring(0, 255)
                    End If

                    Dim dt As DataTable = txtAddValue.Properties.DataSource
                    Dim rows As DataRowView = txtAddValue.Properties.GetDataSourceRowByDisplayValue(e.DisplayValue)
                    If rows Is Nothing Then
                        Dim newRow As DataRow = dt.NewRow()
                        newRow.Item(1) = e.DisplayValue
                        newRow.Item(2) = e.DisplayValue
                        ' Each typed-in row gets the same fixed PID, 99999, so these rows share
                        ' that PID value.
                        newRow.Item("PID") = 99999
                        dt.Rows.Add(newRow)
                        dt.AcceptChanges()
                    End If
                    ' Setting Handled even when the value already exists lets the editor accept
                    ' the existing entry.
                    e.Handled = True
                End If
            End If

        Catch ex As Exception
            If (_controlUseAt = UseAt.Client) Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Handles the extra criteria value editor with the same steps as txtAddValue_ProcessNewValue:
    ''' empty and whitespace input is cleared, over-long input is cut to 255 characters, and the
    ''' table shape is chosen by strdatatype.
    ''' </summary>
    Private Sub txtExtraAddValue_ProcessNewValue(sender As Object, e As ProcessNewValueEventArgs) Handles txtExtraAddValue.ProcessNewValue
        Try
            If strdatatype.ToUpper(Cl_En) = "EXTERNAL" Then

                If e.DisplayValue.ToString = String.Empty Then

                    txtExtraAddValue.EditValue = Nothing
                    e.Handled = True
                Else
                    If e.DisplayValue.ToString.Trim = String.Empty Then
                        txtExtraAddValue.EditValue = Nothing
                        e.Handled = True
                        Exit Sub
                    End If

                    If e.DisplayValue.ToString.Length > 255 Then
                        e.DisplayValue = e.DisplayValue.ToString.Substring(0, 255)
                    End If

                    Dim dt As DataTable = txtExtraAddValue.Properties.DataSource
                    Dim rows() As DataRow = txtExtraAddValue.Properties.GetDataSourceRowByDisplayValue(e.DisplayValue)
                    ' As in the main editor, an external value is added only when no row with this
                    ' display value exists yet.
                    If rows Is Nothing Then
                        Dim newRow As DataRow = dt.NewRow()
                        newRow.Item(0) = e.DisplayValue
                        dt.Rows.Add(newRow)
                        dt.AcceptChanges()
                        e.Handled = True
                    End If
                End If
            Else
                If e.DisplayValue = String.Empty Then
                    txtExtraAddValue.EditValue = Nothing
                    e.Handled = True
                Else

                    If e.DisplayValue.ToString.Trim = String.Empty Then
                        txtExtraAddValue.EditValue = Nothing
                        e.Handled = True
                        Exit Sub
                    End If

                    If e.DisplayValue.ToString.Length > 255 Then
                        e.DisplayValue = e.DisplayValue.ToString.Substring(0, 255)
                    End If

                    Dim dt As DataTable = txtExtraAddValue.Properties.DataSource
                    Dim rows As DataRowView = txtExtraAddValue.Properties.GetDataSourceRowByDisplayValue(e.DisplayValue)
                    ' For non-external data the value goes into columns 1 and 2 with PID 99999,
                    ' and the entry is always marked handled.
                    If rows Is Nothing Then
                        Dim newRow As DataRow = dt.NewRow()
                        newRow.Item(1) = e.DisplayValue
                        newRow.Item(2) = e.DisplayValue
                        newRow.Item("PID") = 99999
                        dt.Rows.Add(newRow)
                        dt.AcceptChanges()
                    End If
                    e.Handled = True
                End If
            End If

        Catch ex As Exception
            If (_controlUseAt = UseAt.Client) Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Makes the dropdown exactly as wide as the editor. If the sender is not a LookUpEdit, the
    ''' cast throws and the error is logged.
    ''' </summary>
    Private Sub lkpAddIndexes_Popup(sender As Object, e As EventArgs) Handles lkpAddIndexes.Popup
        Try
            Dim edit As LookUpEdit = CType(sender, LookUpEdit)
            CType(CType(edit, IPopupControl).PopupWindow, PopupLookUpEditForm).Width = edit.Width
        Catch ex As Exception
            If (_controlUseAt = UseAt.Client) Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Matches the extra index dropdown's width to its editor, in the same way as the main index
    ''' lookup.
    ''' </summary>
    Private Sub lkpExtraAddIndexes_Popup(sender As Object, e As EventArgs) Handles lkpExtraAddIndexes.Popup
        Try
            Dim edit As LookUpEdit = CType(sender, LookUpEdit)
            CType(CType(edit, IPopupControl).PopupWindow, PopupLookUpEditForm).Width = edit.Width
        Catch ex As Exception
            If (_controlUseAt = UseAt.Client) Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Matches the rule index dropdown's width to its editor.
    ''' </summary>
    Private Sub cmbRuleIndex_Popup(sender As Object, e As EventArgs) Handles cmbRuleIndex.Popup
        Try
            Dim edit As LookUpEdit = CType(sender, LookUpEdit)
            CType(CType(edit, IPopupControl).PopupWindow, PopupLookUpEditForm).Width = edit.Width
        Catch ex As Exception
            If (_controlUseAt = UseAt.Client) Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Matches the rule profile dropdown's width to its editor.
    ''' </summary>
    Private Sub cmbRuleProfile_Popup(sender As Object, e As EventArgs) Handles cmbRuleProfile.Popup
        Try
            Dim edit As LookUpEdit = CType(sender, LookUpEdit)
            CType(CType(edit, IPopupControl).PopupWindow, PopupLookUpEditForm).Width = edit.Width
        Catch ex As Exception
            If (_controlUseAt = UseAt.Client) Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub lblJobRun_Click(sender As Object, e As EventArgs) Handles lblJobRun.Click

    End Sub

    Private Sub tpTemplateConfig_Paint(sender As Object, e As PaintEventArgs) Handles tpTemplateConfig.Paint

    End Sub

    ''' <summary>
    ''' Opens the template dialog with the current body and the selected rule profile. Only OK
    ''' writes the edited body back, to both the rich-text preview and emailjobconfig, and Using
    ''' disposes the dialog afterwards.
    ''' </summary>
    Private Sub HlEmailBody_OpenLink(sender As Object, e As OpenLinkEventArgs) Handles hlEmailBody.OpenLink
        Using Frm As New frmEmailBodyTemplate
        Frm.EmailBody = Me.emailjobconfig.EmailBody
        Frm.profileid = cmbRuleProfile.EditValue
        If Frm.ShowDialog = DialogResult.OK Then
            rcMessage.HtmlText = Frm.EmailBody
            Me.emailjobconfig.EmailBody = Frm.EmailBody
        End If
        End Using
    End Sub


    ''' <summary>
    ''' Turning the extra criteria on loads the property list for the selected rule profile. Turning
    ''' it off disables the extra row and clears it.
    ''' </summary>
    Private Sub chkExtraAdditionalCriteria_CheckedChanged(sender As Object, e As EventArgs) Handles chkExtraAdditionalCriteria.CheckedChanged
        Try
            If chkExtraAdditionalCriteria.Checked = True Then

                lkpExtraAddIndexes.Enabled = True
                ' The data source is cleared before the reload, so the old profile's properties
                ' are not shown while the query runs.
                lkpExtraAddIndexes.Properties.DataSource = ""
                Dim dt As DataTable
                ' The profile id is inserted as a quoted literal with any single quotes doubled.
                ' Without wildcards, NOT LIKE 'DATE' leaves out properties whose type is exactly
                ' DATE.
                dt = objDB.cmdDataTable("SELECT PROPERTYNAME,PROPERTYID,DATATYPE FROM PROPERTIES WHERE PROPERTYID IN (SELECT PROPERTYID FROM PROFILEPROPERTIES WHERE PROFILEID='" & Replace(CStr(Me.cmbRuleProfile.EditValue), "'", "''") & "') AND DATATYPE NOT LIKE 'DATE' ORDER BY PROPERTYNAME ASC")


                lkpExtraAddIndexes.Properties.DataSource = dt
                ' PopulateColumns builds one column per query field. The id and type columns are
                ' hidden, so only the name is shown, and the id is used as the value.
                lkpExtraAddIndexes.Properties.PopulateColumns()
                lkpExtraAddIndexes.Properties.Columns("DATATYPE").Visible = False
                lkpExtraAddIndexes.Properties.Columns("PROPERTYID").Visible = False
                lkpExtraAddIndexes.Properties.Columns("PROPERTYNAME").Width = 150

                lkpExtraAddIndexes.Properties.DisplayMember = "PROPERTYNAME"
                lkpExtraAddIndexes.Properties.ValueMember = "PROPERTYID"
                ' If the profile has no matching properties, nothing is preselected and the lookup
                ' stays empty.
                If dt.Rows.Count > 0 Then
                    lkpExtraAddIndexes.EditValue = dt.Rows(0)("PROPERTYID").ToString
                End If
                cmbExtraISorISnot.Enabled = True
                ' Selecting the first comparison raises cmbExtraISorISnot_EditValueChanged, which
                ' enables the extra value editor.
                cmbExtraISorISnot.SelectedIndex = 0
            Else
                ' Turning the option off disables the whole extra row and clears its comparison
                ' and value.
                lkpExtraAddIndexes.Enabled = False
                lkpExtraAddIndexes.Properties.DataSource = ""

                cmbExtraISorISnot.Enabled = False
                cmbExtraISorISnot.SelectedIndex = -1
                txtExtraAddValue.Enabled = False
                txtExtraAddValue.EditValue = ""
            End If
        Catch ex As Exception
            If (_controlUseAt = UseAt.Client) Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected attachment. Errors are written with WriteLog and shown in a message box
    ''' only when show_error is true.
    ''' </summary>
    Private Sub BarRemove_ItemClick(sender As Object, e As ItemClickEventArgs) Handles barRemove.ItemClick
        Try

            RemoveAttachment()

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub layoutIcon_MouseUp(sender As Object, e As MouseEventArgs) Handles layoutIcon.MouseUp
        Try
            ' The hit test gives a non-negative row handle only over an actual attachment record.
            ' A right-click on empty space does not open the remove menu.
            If layoutIcon.CalcHitInfo(New Point(e.X, e.Y)).RowHandle >= 0 Then
                If e.Button = MouseButtons.Right Then
                    ' The menu opens at the screen cursor position, because e.X and e.Y are
                    ' relative to the control.
                    removePopUp.ShowPopup(Cursor.Position)
                End If
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

End Class
