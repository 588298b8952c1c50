' Maintains the list of values for one property (strPropID) on a DevExpress dialog.
' LoadPropertyValues_Data fills dsprop from PROPERTYVALUE and binds it to either the dynamic or
' the static list box, and the Add/Update, Edit/Cancel and Delete handlers then work on that
' shared DataTable rather than on the database directly. Button captions act as the mode flags:
' cmdEdit switches cmdAdd into Update mode, and cmdAdd or a second cmdEdit click switches it back.
' Only an update to an already stored static value writes to the database here; addeditnewmask
' separately registers a numeric edit mask through a stored procedure.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports GalbeRio

Partial Public Class frmAddProperties
    Inherits DevExpress.XtraEditors.XtraForm
    ''' <summary>
    ''' Binds the values of strPropID to one of two list boxes, chosen by rdgprop (0 for dynamic,
    ''' otherwise static), and records each value in arrold for later comparison.
    ''' </summary>
    Private Sub LoadPropertyValues_Data()

        Dim i As Integer = 0
        Try
            ' The dynamic list is loaded only when cmbData is on its first entry, but the
            ' external-source panel is disabled on every dynamic path.
            If rdgprop.SelectedIndex = 0 Then 'dynamic
                If cmbData.SelectedIndex = 0 Then
                    dsprop = objDB.cmdDataset("SELECT * FROM PROPERTYVALUE WHERE PROPERTYID='" & strPropID.Replace("'", "''") & "'")
                    lbxDynProp.DataSource = dsprop.Tables(0)
                    lbxDynProp.DisplayMember = "PROPERTYVALUE"
                    lbxDynProp.ValueMember = "PID"

                    ' The dynamic list keeps database order, while the static list is sorted
                    ' through the table's DefaultView.
                    lbxDynProp.SortOrder = SortOrder.None
                    ' With no values there is nothing to delete, so both delete buttons are
                    ' disabled and arrold stays empty.
                    If lbxDynProp.ItemCount = 0 Then
                        cmdDynDel.Enabled = False
                        cmdDynDelAll.Enabled = False
                        pnlExternalSource.Enabled = False
                        Exit Sub
                    End If
                    While i < lbxDynProp.ItemCount
                        ' Rows(i) reads the table in its stored order, not the view's display
                        ' order, so arrold gets every value but not in list order; dynamic values
                        ' are trimmed and static values are not.
                        arrold.Add(Trim(dsprop.Tables(0).Rows(i).Item("PROPERTYVALUE").ToString))
                        i = i + 1
                    End While
                    cmdDynDel.Enabled = True
                    cmdDynDelAll.Enabled = True
                End If
                pnlExternalSource.Enabled = False
            Else 'Static
                dsprop = objDB.cmdDataset("SELECT * FROM PROPERTYVALUE WHERE PROPERTYID='" & strPropID.Replace("'", "''") & "'")
                dsprop.Tables(0).DefaultView.Sort = "PROPERTYVALUE"
                lbxValue.DataSource = dsprop.Tables(0)
                lbxValue.DisplayMember = "PROPERTYVALUE"
                lbxValue.ValueMember = "PID"
                While i < lbxValue.ItemCount
                    arrold.Add(dsprop.Tables(0).Rows(i).Item("PROPERTYVALUE").ToString)
                    i = i + 1
                End While
                ' No static item is selected yet, so Edit and Delete wait for lbxValue_Click or
                ' lbxValue_GotFocus to enable them.
                cmdEdit.Enabled = False
                cmdDelete.Enabled = False
            End If
        Catch EX As Exception
            WriteLogServer(EX.ToString)
            If show_error = True Then
                MessageBox.Show(EX.ToString)
            End If
        End Try
    End Sub
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Try
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        Catch EX As Exception
            WriteLogServer(EX.ToString)
            If show_error = True Then
                MessageBox.Show(EX.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' The caption decides the mode: with the Add caption a new row is appended, otherwise the
    ''' selected value is replaced by the contents of txtValue.
    ''' </summary>
    Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
        Try
            If cmdAdd.Text = My.Resources.ButtonCaptionAdd Then
                If Trim(txtValue.Text) = "" Then
                    XtraMessageBox.Show(Message("A6"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtValue.Focus()
                    Exit Sub
                End If
                ' Duplicates are matched case-insensitively in the Cl_En culture on column 2, so
                ' "red" is rejected when "Red" exists; only the typed text is trimmed.
                For intLoop = 0 To dsprop.Tables(0).Rows.Count - 1
                    If Trim(txtValue.Text.ToUpper(Cl_En)) = dsprop.Tables(0).Rows(intLoop).Item(2).ToString.ToUpper(Cl_En) Then
                        XtraMessageBox.Show(My.Resources.frmAddProp_value & " " & Message("A7"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtValue.Text = ""
                        txtValue.Focus()
                        Exit Sub
                    End If
                Next
                Dim NewRow As DataRow = dsprop.Tables(0).NewRow()
                ' A PID of -99999 marks a row that exists only in memory, and the update path
                ' later tests for it to decide whether a database UPDATE is needed.
                NewRow(0) = -99999
                NewRow(1) = strPropID
                NewRow(2) = Trim(txtValue.Text)
                dsprop.Tables(0).Rows.Add(NewRow)
                ' AcceptChanges leaves the new row Unchanged, so nothing in the DataTable records
                ' it as pending.
                dsprop.Tables(0).AcceptChanges()
                If dsprop.Tables(0).Rows.Count > 0 Then
                    lbxValue.SelectedItem = txtValue.Text
                    cmdEdit.Enabled = True
                    cmdDelete.Enabled = True
                Else
                    cmdEdit.Enabled = False
                    cmdDelete.Enabled = False
                End If
                txtValue.Text = ""
                lbxValue.Refresh()
                ' Reapplying the sort places the new value in order within the bound list.
                dsprop.Tables(0).DefaultView.Sort = "PROPERTYVALUE"
            Else
                If txtValue.Text.Trim = "" Then
                    XtraMessageBox.Show(Message("A6"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtValue.Focus()
                    Exit Sub
                End If
                ' The row being edited is part of this check as well, so resubmitting the same
                ' value, in any letter case, is reported as a duplicate.
                For intLoop = 0 To dsprop.Tables(0).Rows.Count - 1
                    If Trim(txtValue.Text.ToUpper(Cl_En)) = dsprop.Tables(0).Rows(intLoop).Item(2).ToString.ToUpper(Cl_En) Then
                        XtraMessageBox.Show(My.Resources.frmAddProp_value & " " & Message("A7"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtValue.Text = ""
                        txtValue.Focus()
                        Exit Sub
                    End If
                Next
                Dim MsgBoxReslt As DialogResult = DialogResult.No
                ' Confirmation is asked only when the edited value is already stored (its PID is
                ' not -99999), the save mode is 1 and the type is static; every other case goes
                ' ahead without asking.
                If intSaveMode = 1 AndAlso txtValue.Tag <> -99999 AndAlso strDataType = "Static" Then
                    MsgBoxReslt = XtraMessageBox.Show(Message("A495"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                Else
                    MsgBoxReslt = DialogResult.Yes
                End If

                If MsgBoxReslt = DialogResult.Yes Then
                    lbxValue.Enabled = True
                    Dim strOldPropValue As String
                    ' The list is disabled while editing, so its text is still the value picked in
                    ' cmdEdit_Click and serves as the key for locating the row.
                    strOldPropValue = lbxValue.Text

                    'Update the Value to dateset
                    Dim strPropVal As String = dsprop.Tables(0).Columns(2).ColumnName

                    ' Quotes are doubled for the DataTable filter syntax, and only the first
                    ' matching row is changed.
                    Dim drUpdateRow As DataRow() = dsprop.Tables(0).[Select](strPropVal + "= '" & strOldPropValue.Replace("'", "''") & "'")
                    If drUpdateRow.Count > 0 Then
                        drUpdateRow(0).Item(2) = Trim(txtValue.Text)
                    End If
                    'End update to Dataset

                    If intSaveMode = 1 AndAlso txtValue.Tag <> -99999 AndAlso strDataType = "Static" Then
                        Dim strSQL As String
                        ' The row is addressed by the PID that cmdEdit_Click put in txtValue.Tag,
                        ' and UpdateFileData then passes the old and new text to the index
                        ' procedure.
                        strSQL = "UPDATE PROPERTYVALUE SET PROPERTYVALUE='" & txtValue.Text.Trim.Replace("'", "''") & "' WHERE PID=" & txtValue.Tag
                        Dim objWait As WaitDialogForm
                        objWait = New WaitDialogForm("", My.Resources.App_Processing & My.Resources.App_PleaseWait, New System.Drawing.Size(315, 50))
                        objWait.Show()
                        Try
                            objDB.cmdExecuteNonQuery(strSQL, Nothing, Nothing, Nothing, Nothing)
                            UpdateFileData(strOldPropValue, txtValue.Text.Trim, strPropID)
                        Finally
                            objWait.Close()
                            objWait.Dispose()
                        End Try
                    End If
                    ' Clearing the Tag and restoring both captions takes the form out of Update
                    ' mode.
                    txtValue.Text = ""
                    txtValue.Tag = ""
                    cmdAdd.Text = My.Resources.ButtonCaptionAdd
                    cmdEdit.Text = My.Resources.ButtonCaptionEdit
                    cmdSave.Enabled = True
                    If lbxValue.Focus = False Then
                        cmdEdit.Enabled = False
                        cmdDelete.Enabled = False
                    Else
                        cmdEdit.Enabled = True
                        cmdDelete.Enabled = True
                    End If
                    dsprop.Tables(0).DefaultView.Sort = "PROPERTYVALUE"
                End If
            End If
        Catch EX As Exception
            WriteLogServer(EX.ToString)
            If show_error = True Then
                MessageBox.Show(EX.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sends the property id with the old and new value to PRO_UPDATEINDEXES; cmdAdd_Click calls it
    ''' only after the PROPERTYVALUE row has been updated.
    ''' </summary>
    Private Function UpdateFileData(oldpropval As String, newpropval As String, propid As String) As Boolean
        Try
            Dim arrColName As New ArrayList()
            Dim arrColValue As New ArrayList()

            arrColName.Add("PRID") : arrColValue.Add(propid)
            arrColName.Add("POLDVALUE") : arrColValue.Add(oldpropval)
            arrColName.Add("PNEWVALUE") : arrColValue.Add(newpropval)

            objDB.storeProcedureNonQuery("PRO_UPDATEINDEXES", arrColName, arrColValue)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Acts as a toggle: with the Edit caption it loads the selected value into txtValue and enters
    ''' Update mode, otherwise it cancels that mode and clears the text box.
    ''' </summary>
    Private Sub cmdEdit_Click(sender As Object, e As EventArgs) Handles cmdEdit.Click
        Try
            If lbxValue.SelectedIndex <> -1 Then
                If cmdEdit.Text = My.Resources.ButtonCaptionEdit Then
                    txtValue.Text = lbxValue.Text
                    ' SelectedValue is the PID, because ValueMember was set to PID when the list
                    ' was bound.
                    txtValue.Tag = lbxValue.SelectedValue
                    txtValue.Focus()
                    cmdAdd.Text = My.Resources.ButtonCaptionUpdate
                    cmdEdit.Enabled = False
                    cmdDelete.Enabled = False
                    ' Locking the list keeps the selection fixed until the update or cancel
                    ' finishes, since cmdAdd_Click finds the row by the list text.
                    lbxValue.Enabled = False
                    If lbxValue.ItemCount = 0 Then
                        cmdDelete.Enabled = False
                        cmdEdit.Enabled = False
                    Else
                        cmdEdit.Enabled = True
                        cmdDelete.Enabled = False
                        ' cmdEdit is enabled again with a Cancel caption so that the next click
                        ' takes the Else branch; Save stays off until the edit ends.
                        cmdEdit.Text = My.Resources.ButtonCaptionCancel
                        cmdSave.Enabled = False
                    End If
                Else
                    cmdEdit.Text = My.Resources.ButtonCaptionEdit
                    cmdAdd.Text = My.Resources.ButtonCaptionAdd
                    txtValue.Text = ""
                    txtValue.Tag = ""
                    cmdDelete.Enabled = True
                    lbxValue.Enabled = True
                    cmdSave.Enabled = True
                End If
            End If
        Catch EX As Exception
            WriteLogServer(EX.ToString)
            If show_error = True Then
                MessageBox.Show(EX.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Removes every selected value from the in-memory table only; no delete statement is run here.
    ''' </summary>
    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        Dim arrToDelete As New ArrayList

        Try
            If lbxValue.SelectedIndex <> -1 Then
                ' The values are copied out first because removing rows changes the bound list and
                ' its selection while it is being walked.
                For Each drv As DataRowView In lbxValue.SelectedItems
                    arrToDelete.Add(drv("PROPERTYVALUE"))
                Next

                For Each strValue As String In arrToDelete
                    ' Rows are matched by value, not PID, so every row holding the same text is
                    ' removed.
                    Dim Foundrows As DataRow() = dsprop.Tables(0).Select("PROPERTYVALUE = '" & strValue.Replace("'", "''") & "'")
                    For Each Foundrow As DataRow In Foundrows
                        dsprop.Tables(0).Rows.Remove(Foundrow)
                        dsprop.Tables(0).AcceptChanges()
                    Next
                Next


                If lbxValue.ItemCount = 0 Then
                    cmdDelete.Enabled = False
                    cmdEdit.Enabled = False
                Else
                    cmdEdit.Enabled = True
                    cmdDelete.Enabled = True
                End If
            End If
        Catch EX As Exception
            WriteLogServer(EX.ToString)
            If show_error = True Then
                MessageBox.Show(EX.ToString)
            End If
        End Try
    End Sub
    Private Sub lbxValue_Click(sender As Object, e As EventArgs) Handles lbxValue.Click
        Try
            If lbxValue.ItemCount > 0 Then
                cmdEdit.Enabled = True
                cmdDelete.Enabled = True
            Else
                cmdEdit.Enabled = False
                cmdDelete.Enabled = False
            End If
        Catch EX As Exception
            WriteLogServer(EX.ToString)
            If show_error = True Then
                MessageBox.Show(EX.ToString)
            End If
        End Try
    End Sub
    Private Sub lbxValue_GotFocus(sender As Object, e As EventArgs) Handles lbxValue.GotFocus
        Try
            If lbxValue.ItemCount > 0 Then
                cmdEdit.Enabled = True
                cmdDelete.Enabled = True
            End If
        Catch EX As Exception
            WriteLogServer(EX.ToString)
            If show_error = True Then
                MessageBox.Show(EX.ToString)
            End If
        End Try
    End Sub
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Save_Data_New()
    End Sub
    ''' <summary>
    ''' Saves a numeric edit mask through ADDMASK under a new GUID name and keeps the id returned
    ''' when strmaskid is "-1".
    ''' </summary>
    Private Sub addeditnewmask(maskstring As String, strmaskid As String)
        Try
            Dim arrColName As New ArrayList()
            Dim arrColValue As New ArrayList()
            Dim arrColType As New ArrayList()
            Dim arrColSize As New ArrayList()
            Dim arrSize As New ArrayList()
            Dim arrOutParam As New ArrayList()
            Dim strmaskname As String = System.Guid.NewGuid.ToString
            ' Each column adds one entry to each of five parallel lists at the same index; MASKID
            ' is the only entry with a 3 in arrSize.
            arrColName.Add("MASKID") : arrColValue.Add(strmaskid) : arrColType.Add(SqlDbType.Char) : arrColSize.Add(10) : arrSize.Add(3)
            arrColName.Add("MASKNAME") : arrColValue.Add(strmaskname) : arrColType.Add(SqlDbType.NVarChar) : arrColSize.Add(strmaskname.Trim.Length) : arrSize.Add(1)
            arrColName.Add("EDITMASK") : arrColValue.Add(maskstring) : arrColType.Add(SqlDbType.NVarChar) : arrColSize.Add(maskstring.Trim.Length) : arrSize.Add(1)
            arrColName.Add("MASKTYPE") : arrColValue.Add("NUMERIC_MASK") : arrColType.Add(SqlDbType.VarChar) : arrColSize.Add("NUMERIC_MASK".Length) : arrSize.Add(1)
            arrColName.Add("CUSTOM") : arrColValue.Add(True) : arrColType.Add(SqlDbType.Bit) : arrColSize.Add(1) : arrSize.Add(1)

            arrColName.Add("SAMPLE")
            ' The SAMPLE text encodes the chosen mask: with 2 decimals, a "$" symbol and 5 fixed
            ' digits, Currency gives "C2#$#M5", Fixed Digits gives "F5, D2" and Percent gives
            ' "P2#M3"; any other choice gives an empty string.
            If CmbNumericMasks.SelectedItem.ToString.ToUpper(Cl_En) = "CURRENCY" Then
                arrColValue.Add("C" & spnDecimal.Value & "#" & txtcurrencysymb.Text & "#" & "M" & spnFixedDigit.Value)
            ElseIf CmbNumericMasks.SelectedItem.ToString.ToUpper(Cl_En) = "FIXED DIGITS" Then
                arrColValue.Add("F" & spnFixedDigit.Value & ", " & "D" & spnDecimal.Value)
            ElseIf CmbNumericMasks.SelectedItem.ToString.ToUpper(Cl_En) = "PERCENT" Then
                arrColValue.Add("P" & spnDecimal.Value & "#M3")
            Else
                arrColValue.Add("")
            End If
            arrColType.Add(SqlDbType.NVarChar) : arrColSize.Add(0) : arrSize.Add(1)
            objDB.storeProcedureNonQuery("ADDMASK", arrColName, arrColValue, arrSize, arrOutParam, arrColType, arrColSize)
            ' arrOutParam is read only for a new mask ("-1"); for an existing id the maskid field
            ' is left unchanged.
            If strmaskid = "-1" Then maskid = arrOutParam(0)
            arrColName.Clear()
            arrColValue.Clear()
            arrColType.Clear()
            arrColSize.Clear()
            arrSize.Clear()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
End Class
