' Validates the add/edit property dialog and saves it through stored procedures on objDB. When
' intSaveMode is 0 it creates a property; otherwise it updates the property identified by
' strPropID. rdgprop picks the kind of property: index 0 is a typed value with an optional numeric
' mask, 1 is a static list of values taken from dsprop, 2 is a dynamic tag, and 3 is an external
' SELECT run against a chosen DSN. External queries are test-run through GETVALUES first. The
' other kinds build any mask through addeditnewmask, and on update the static list is diffed
' against arrold. A successful save stores the trimmed name in strPropFinal, sets DialogResult to
' OK and closes the form.
Imports DevExpress.XtraEditors
Imports DVUser.ModMain
Imports GalbeRio.ModMain
Imports Microsoft.Win32
Imports System.IO
Imports System.Threading
Partial Public Class frmAddProperties
    Inherits DevExpress.XtraEditors.XtraForm



    ''' <summary>
    ''' Checks run in a fixed order and each failure shows one message and returns without touching
    ''' the database. The outer Try logs any unexpected exception and shows its full text only when
    ''' show_error is set.
    ''' </summary>
    Private Sub Save_Data_New()
        Try

            ' A name made only of spaces counts as empty because of the Trim.
            If txtProperty.Text.Trim = "" Then
                XtraMessageBox.Show(Message("A8"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtProperty.Focus()
                Exit Sub
            ElseIf chkUniqueVal.Checked = True And chkInherit.Checked = True Then
                XtraMessageBox.Show(Message("A457"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            ElseIf chkCustom.Checked = True And DvAttachment1.GetItemList = "" Then
                XtraMessageBox.Show(Message("A459"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' Save mode 0 creates a new property; any other value updates the existing property
            ' held in strPropID.
            If intSaveMode = 0 Then
                ' Index 3 is the external kind: its value list comes from a query run against the
                ' DSN chosen in cmbDsnList.
                If rdgprop.SelectedIndex = 3 Then
                    If cmbDsnList.Text = "" Then
                        XtraMessageBox.Show(Message("A3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    ElseIf txttestQuery.Text = "" Then
                        XtraMessageBox.Show(Message("EXT4"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    ElseIf txttestQuery.Text.Trim.ToString.ToUpper(Cl_En).StartsWith("SELECT") = False Then
                        XtraMessageBox.Show(Message("EXT6"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    ElseIf txttestQuery.Text.Trim.ToString.Split("F").First.Contains("*") Then
                        XtraMessageBox.Show(Message("EXT13"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    Else

                        ' The query is test-run before saving so that a query which cannot
                        ' execute, or which returns several columns, is never stored.
                        Try
                            Dim arrpname As New ArrayList
                            Dim arrpval As New ArrayList
                            Dim ds As New DataSet
                            arrpname.Clear()
                            arrpval.Clear()
                            arrpname.Add("QUERY")
                            ' Line breaks are turned into spaces so a multi-line query reaches
                            ' GETVALUES as a single line of SQL.
                            arrpval.Add(txttestQuery.Text.Trim.Replace(Environment.NewLine, " "))

                            ds = objDB.storeProcedureDataset("GETVALUES", arrpname, arrpval, Nothing, Nothing, Nothing, Nothing)
                            ' Only a single-column result is accepted, because the property takes
                            ' its values from exactly one column. "SELECT A, B FROM T" gives two
                            ' columns and is refused.
                            If ds.Tables(0).Columns.Count > 1 Then
                                XtraMessageBox.Show(Message("EXT7"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                txttestQuery.Select()
                                Exit Sub
                            End If

                        Catch ex As Exception
                            WriteLogServer(ex.ToString)
                            If show_error = True Then
                                MessageBox.Show(ex.ToString)
                            End If
                            XtraMessageBox.Show(Message("ES8") & vbNewLine & ex.Message, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End Try

                        ' New mode passes an empty id to ValidateName, while update mode passes
                        ' the id being edited; nothing is written unless it returns True.
                        If ValidateName("") = True Then

                            strPropID = "-1"

                            ' The names in arrpname and the values in arrpval pair up by position,
                            ' so any parameter added to one list must be added at the same place
                            ' in the other.
                            Dim arrpname As New ArrayList
                            arrpname.Add("PID")
                            arrpname.Add("PNAME")
                            arrpname.Add("PDESC")
                            arrpname.Add("DTYPE")
                            arrpname.Add("PFLG")
                            arrpname.Add("QUERY")
                            arrpname.Add("DSNNAME")
                            arrpname.Add("INHRT")
                            arrpname.Add("RELATION")
                            Dim arrpval As New ArrayList
                            ' PID goes to the procedure as DBNull here, even though strPropID was
                            ' set to "-1" just above.
                            arrpval.Add(DBNull.Value)
                            arrpval.Add(Trim(txtProperty.Text))
                            arrpval.Add(Trim(txtDesc.Text))
                            arrpval.Add("External")
                            ' PFLG marks the property kind across this method: 0 static, 1 typed,
                            ' 2 external, 3 dynamic.
                            arrpval.Add(2)
                            arrpval.Add(txttestQuery.Text.Trim)
                            arrpval.Add(cmbDsnList.Text.Trim)
                            arrpval.Add(chkInherit.Checked)
                            ' The relation flag is honoured only in the enterprise edition; every
                            ' other edition always sends False.
                            If blnEnterpriseEdition = True Then
                                arrpval.Add(chksetrelation.Checked)
                            Else
                                arrpval.Add(False)
                            End If

                            objDB.storeProcedureNonQuery("EXTERNAL_NEWPROPERTY", arrpname, arrpval)

                            ' strPropFinal keeps the trimmed name so the calling form can read it
                            ' after the dialog returns OK.
                            strPropFinal = Trim(txtProperty.Text)
                            Me.DialogResult = DialogResult.OK
                            Me.Close()

                        End If
                    End If
                Else
                    ' The mask block below depends only on cmbData's selection, not on rdgprop,
                    ' and it runs before the property itself is written.
                    If ValidateName("") = True Then
                        If cmbData.SelectedItem.ToString.ToUpper(Cl_En) = "NUMERIC" Then
                            Dim maskvalue As String = ""
                            ' Currency mask example: symbol "$", 3 fixed digits and 2 decimals
                            ' give "##0" plus "00", so the mask is "$##0.00". With 0 decimals it
                            ' is just "$##0".
                            If CmbNumericMasks.SelectedItem.ToString.ToUpper(Cl_En) = "CURRENCY" Then
                                ' The dot is refused in the symbol because it already separates
                                ' the integer and decimal parts of the mask.
                                If txtcurrencysymb.Text.Contains(".") Then
                                    XtraMessageBox.Show("'.' is not permited in currency symbols.", strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Exit Sub
                                End If
                                Dim intdigit As String = ""
                                If spnFixedDigit.Value = 1 Then
                                    intdigit = "0"
                                ElseIf spnFixedDigit.Value > 1 Then
                                    ' For N fixed digits this makes N-1 "#" followed by one "0".
                                    ' For example, 4 becomes "###0", so at least one digit always
                                    ' shows.
                                    intdigit = "".PadLeft(spnFixedDigit.Value - 1, "#") + "0"
                                End If
                                Dim declength As String = ""
                                If spnDecimal.Value = 1 Then
                                    declength = "0"
                                ElseIf spnDecimal.Value > 1 Then
                                    ' N decimals become N zeros (2 gives "00"). The branch above
                                    ' produces the same "0" for exactly 1.
                                    declength = "".PadLeft(spnDecimal.Value, "0")
                                End If
                                If spnDecimal.Value = 0 Then
                                    maskvalue = txtcurrencysymb.Text + intdigit
                                Else
                                    maskvalue = txtcurrencysymb.Text + intdigit + "." + declength
                                End If
                            ElseIf CmbNumericMasks.SelectedItem.ToString.ToUpper(Cl_En) = "FIXED DIGITS" Then
                                ' Fixed-digit masks are regular expressions. 4 digits with 2
                                ' decimals build "([0-9]{4}" and then "([0-9]{4}\.)[0-9]{2}"; 4
                                ' digits with 0 decimals become "([0-9]{4})".
                                If spnFixedDigit.Value = 1 Then
                                    maskvalue = "([0-9]"
                                ElseIf spnFixedDigit.Value > 1 Then
                                    maskvalue = "([0-9]{" & spnFixedDigit.Value & "}"
                                End If
                                If spnDecimal.Value > 0 Then
                                    maskvalue = maskvalue & "\.)[0-9]{" & spnDecimal.Value & "}"
                                Else
                                    If maskvalue <> "" Then
                                        maskvalue = maskvalue + ")"
                                    End If
                                End If
                            ElseIf CmbNumericMasks.SelectedItem.ToString.ToUpper(Cl_En) = "PERCENT" Then
                                ' Percent masks always use the integer part "##0". 0 decimals
                                ' gives "##0%", 1 gives "##0.0%" and 3 gives "##0.000%".
                                Dim intdigit As String = "".PadLeft(2, "#") + "0"
                                Dim spnlmt As String

                                If spnDecimal.Value = 0 Then
                                    spnlmt = ""
                                    maskvalue = intdigit + "%"
                                ElseIf spnDecimal.Value = 1 Then
                                    spnlmt = "0"
                                    maskvalue = intdigit + "." + spnlmt + "%"
                                Else
                                    spnlmt = "".PadLeft(spnDecimal.Value, "0")
                                    maskvalue = intdigit + "." + spnlmt + "%"
                                End If
                            End If
                            ' An empty mask means no mask option produced a value, so
                            ' addeditnewmask is skipped. The id "-1" asks it for a new mask row;
                            ' maskid is read further down for MASKID.
                            If maskvalue <> "" Then
                                addeditnewmask(maskvalue, "-1")
                            End If
                        End If
                        strPropID = "-1"
                        Dim arrpname As New ArrayList
                        arrpname.Add("PID")
                        arrpname.Add("PNAME")
                        arrpname.Add("PDESC")
                        arrpname.Add("DTYPE")
                        arrpname.Add("PFLG")
                        arrpname.Add("PRVAL")
                        arrpname.Add("MASKID")
                        arrpname.Add("UNIQUEVAL")
                        arrpname.Add("DYNAMIC_TAGS")

                        arrpname.Add("LOCKED")
                        arrpname.Add("INHRT")
                        arrpname.Add("RELATION")
                        Dim arrpval As New ArrayList
                        arrpval.Add(strPropID)
                        arrpval.Add(Trim((txtProperty.Text)))
                        arrpval.Add(Trim((txtDesc.Text)))
                        ' Static properties store their list as the third column of every dsprop
                        ' row joined with "♠". For example, rows "Red" and "Green" give
                        ' "Red♠Green".
                        If rdgprop.SelectedIndex = 1 Then
                            arrpval.Add("Static")
                            arrpval.Add("0")
                            Dim addval As String
                            For intLoop = 0 To dsprop.Tables(0).Rows.Count - 1
                                If intLoop = 0 Then
                                    addval = dsprop.Tables(0).Rows(intLoop).Item(2)
                                Else
                                    addval = addval & "♠" & dsprop.Tables(0).Rows(intLoop).Item(2)
                                End If
                            Next

                            ' With no rows the loop never assigns addval, so it is replaced by an
                            ' empty string before being sent.
                            If addval Is Nothing Then
                                addval = ""
                            End If
                            arrpval.Add(addval)
                            ' The trailing values fill MASKID, UNIQUEVAL, DYNAMIC_TAGS and LOCKED
                            ' with neutral defaults, since a static list uses none of them.
                            arrpval.Add(DBNull.Value)
                            arrpval.Add(False)
                            arrpval.Add(DBNull.Value)
                            arrpval.Add(False)
                        ElseIf rdgprop.SelectedIndex = 0 Then
                            ' Typed properties send the data type from cmbData with PFLG "1" and
                            ' an empty PRVAL, because they have no predefined values.
                            arrpval.Add(cmbData.EditValue.ToString)
                            arrpval.Add("1")
                            arrpval.Add("")
                            ' Only Text and Numeric types carry a mask id, and a blank maskid is
                            ' sent as NULL rather than as an empty string.
                            If cmbData.Text = "Text" Or cmbData.Text = "Numeric" Then
                                If maskid = "" Then

                                    arrpval.Add(DBNull.Value)
                                Else
                                    arrpval.Add(maskid)
                                End If
                            Else
                                arrpval.Add(DBNull.Value)
                            End If
                            arrpval.Add(chkUniqueVal.Checked)
                            arrpval.Add(DBNull.Value)
                            arrpval.Add(False)
                        ElseIf rdgprop.SelectedIndex = 2 Then

                            ' The "Users/Groups" choice is stored under the type name "UserGroup";
                            ' any other dynamic choice is stored under cmbDynamic's edit value.
                            If cmbDynamic.SelectedItem = "Users/Groups" Then
                                arrpval.Add("UserGroup")
                            Else
                                arrpval.Add(cmbDynamic.EditValue.ToString)
                            End If

                            arrpval.Add("3")
                            arrpval.Add(DBNull.Value)
                            arrpval.Add(DBNull.Value)
                            arrpval.Add(False)
                            ' In new mode the DYNAMIC_TAGS encoding is chosen by cmbDynamic's
                            ' index (0 text, 1 numeric, 2 date, 3 users/groups), while update mode
                            ' chooses it by the item's text.
                            If cmbDynamic.SelectedIndex = 0 Then
                                arrpval.Add(txtDynText.Text.ToString)
                            ElseIf cmbDynamic.SelectedIndex = 1 Then
                                ' Numeric tags are start♠format index♠counter♠start, with the
                                ' start value written twice. For example, start 100, format index
                                ' 1 and step 5 give "100♠1♠5♠100".
                                arrpval.Add((spnStartFrom.EditValue).ToString + "♠" + cmbdynnumeric.SelectedIndex.ToString + "♠" + (spncntr.EditValue).ToString + "♠" + (spnStartFrom.EditValue).ToString)
                            ElseIf cmbDynamic.SelectedIndex = 2 Then
                                arrpval.Add((cmbDynDate.SelectedIndex).ToString + "♠" + (spndyndate.EditValue).ToString)
                            ElseIf cmbDynamic.SelectedIndex = 3 Then
                                struserlist = DvAttachment1.GetItemList
                                ' The three check boxes are written as "True"/"False" ahead of the
                                ' item list, for example "True♠False♠True♠" followed by the list.
                                arrpval.Add(chkUser.Checked & "♠" & chkGroup.Checked & "♠" & chkCustom.Checked & "♠" & struserlist)

                            End If
                            arrpval.Add(chkdynlock.Checked)
                        End If
                        ' INHRT and RELATION close every parameter list, so they are added after
                        ' the branch for all three kinds.
                        arrpval.Add(chkInherit.Checked)
                        If blnEnterpriseEdition = True Then
                            arrpval.Add(chksetrelation.Checked)
                        Else
                            arrpval.Add(False)
                        End If

                        ' The insert happens only after any mask was created above, so a mask id
                        ' produced by that step can be written in the same call.
                        objDB.storeProcedureNonQuery("NEWPROPERTY", arrpname, arrpval)
                        strPropFinal = Trim(txtProperty.Text)
                        Me.DialogResult = DialogResult.OK
                        Me.Close()

                    End If
                End If

            Else
                ' The external update repeats the same query checks and test run as creation, so
                ' an edited query is validated just like a new one.
                If rdgprop.SelectedIndex = 3 Then
                    If cmbDsnList.Text = "" Then
                        XtraMessageBox.Show(Message("A3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    ElseIf txttestQuery.Text = "" Then
                        XtraMessageBox.Show(Message("EXT4"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    ElseIf txttestQuery.Text.Trim.ToString.ToUpper(Cl_En).StartsWith("SELECT") = False Then
                        XtraMessageBox.Show(Message("EXT6"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    ElseIf txttestQuery.Text.Trim.ToString.Split("F").First.Contains("*") Then
                        XtraMessageBox.Show(Message("EXT13"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    Else

                        Try
                            Dim arrpname As New ArrayList
                            Dim arrpval As New ArrayList
                            Dim ds As New DataSet
                            arrpname.Clear()
                            arrpval.Clear()
                            arrpname.Add("QUERY")
                            arrpval.Add(txttestQuery.Text.Trim.Replace(Environment.NewLine, " "))

                            ds = objDB.storeProcedureDataset("GETVALUES", arrpname, arrpval, Nothing, Nothing, Nothing, Nothing)
                            If ds.Tables(0).Columns.Count > 1 Then
                                XtraMessageBox.Show(Message("EXT7"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                txttestQuery.Select()
                                Exit Sub
                            End If

                        Catch ex As Exception
                            WriteLogServer(ex.ToString)
                            If show_error = True Then
                                MessageBox.Show(ex.ToString)
                            End If
                            XtraMessageBox.Show(Message("ES8") & vbNewLine & ex.Message, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End Try

                        ' Update mode passes the current id so that the property being edited is
                        ' the one ValidateName compares against.
                        If ValidateName(strPropID) = True Then

                            Dim arrpname As New ArrayList
                            arrpname.Add("PID")
                            arrpname.Add("PNAME")
                            arrpname.Add("PDESC")
                            arrpname.Add("QUERY")
                            arrpname.Add("DSNNAME")
                            arrpname.Add("INHRT")
                            arrpname.Add("RELATION")

                            Dim arrpval As New ArrayList
                            arrpval.Add(strPropID)
                            arrpval.Add(Trim(txtProperty.Text))
                            arrpval.Add(Trim(txtDesc.Text))
                            arrpval.Add(txttestQuery.Text.Trim)
                            arrpval.Add(cmbDsnList.Text.Trim)
                            arrpval.Add(chkInherit.Checked)
                            If blnEnterpriseEdition = True Then
                                arrpval.Add(chksetrelation.Checked)
                            Else
                                arrpval.Add(False)
                            End If

                            objDB.storeProcedureNonQuery("EXTERNAL_UPDATEPROPERTY", arrpname, arrpval)
                            ' The auto-relation procedure runs only when the relation box was
                            ' unchecked before editing (blnsetrelation False) and is checked now.
                            ' A wait dialog is shown while SETAUTORELATIONBYEDITINDEX processes
                            ' the property.
                            If blnsetrelation = False And chksetrelation.Checked = True Then
                                Dim wdf1 As New DevExpress.Utils.WaitDialogForm("", My.Resources.ProcessingMsgIndex, New System.Drawing.Size(315, 50))
                                wdf1.Show()
                                Dim arrupdrelation As New ArrayList
                                Dim arrupdrelationvalue As New ArrayList
                                arrupdrelationvalue.Add(strPropID)
                                arrupdrelation.Add("PID")
                                objDB.storeProcedureNonQuery("SETAUTORELATIONBYEDITINDEX", arrupdrelation, arrupdrelationvalue)
                                ' Errors while closing or disposing the wait dialog are ignored so
                                ' that they cannot undo a save that has already succeeded.
                                Try
                                    wdf1.Close()
                                    wdf1.Dispose()

                                Catch ex As Exception
                                End Try
                            End If


                            strPropFinal = Trim(txtProperty.Text)

                            Me.DialogResult = DialogResult.OK
                            Me.Close()

                        End If
                    End If
                Else
                    If ValidateName(strPropID) = True Then
                        ' Mask handling on update mirrors creation. The difference is that an
                        ' existing mask may be reused, or removed when no mask applies any more.
                        If cmbData.SelectedItem.ToString.ToUpper(Cl_En) = "NUMERIC" Then
                            Dim maskvalue As String = ""
                            If CmbNumericMasks.SelectedItem.ToString.ToUpper(Cl_En) = "CURRENCY" Then
                                If txtcurrencysymb.Text.Contains(".") Then
                                    XtraMessageBox.Show("'.' is not permited in currency symbols.", strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Exit Sub
                                End If
                                Dim intdigit As String = ""
                                If spnFixedDigit.Value = 1 Then
                                    intdigit = "0"
                                ElseIf spnFixedDigit.Value > 1 Then
                                    intdigit = "".PadLeft(spnFixedDigit.Value - 1, "#") + "0"
                                End If
                                Dim declength As String = ""
                                If spnDecimal.Value = 1 Then
                                    declength = "0"
                                ElseIf spnDecimal.Value > 1 Then
                                    declength = "".PadLeft(spnDecimal.Value, "0")
                                End If
                                If spnDecimal.Value = 0 Then
                                    maskvalue = txtcurrencysymb.Text + intdigit
                                Else
                                    maskvalue = txtcurrencysymb.Text + intdigit + "." + declength
                                End If
                            ElseIf CmbNumericMasks.SelectedItem.ToString.ToUpper(Cl_En) = "FIXED DIGITS" Then
                                If spnFixedDigit.Value = 1 Then
                                    maskvalue = "([0-9]"
                                ElseIf spnFixedDigit.Value > 1 Then
                                    maskvalue = "([0-9]{" & spnFixedDigit.Value & "}"
                                End If

                                If spnDecimal.Value > 0 Then
                                    maskvalue = maskvalue & "\.)[0-9]{" & spnDecimal.Value & "}"
                                Else
                                    If maskvalue <> "" Then
                                        maskvalue = maskvalue + ")"
                                    End If

                                End If
                            ElseIf CmbNumericMasks.SelectedItem.ToString.ToUpper(Cl_En) = "PERCENT" Then
                                Dim intdigit As String = "".PadLeft(2, "#") + "0"
                                Dim declength As String = "".PadLeft(spnDecimal.Value, "0")
                                If spnDecimal.Value = 0 Then
                                    maskvalue = intdigit + "%"
                                Else
                                    maskvalue = intdigit + "." + declength + "%"
                                End If
                            End If
                            If maskvalue <> "" Then
                                ' The existing mask row is rewritten in place only if it is a
                                ' numeric mask and the selected mask id still equals OLDMASKID.
                                ' Any other case creates a new mask with "-1".
                                If masktype = "NUMERIC_MASK" And OLDMASKID = maskid Then
                                    addeditnewmask(maskvalue, maskid)
                                Else
                                    addeditnewmask(maskvalue, "-1")
                                End If
                            Else
                                ' No numeric mask remains, so any stored mask is detached. The
                                ' property's MASKID is set to NULL before the mask row is deleted,
                                ' so the property never points at a deleted mask. A scalar result
                                ' of "-1" skips the cleanup.
                                Dim rowid1 As String = objDB.cmdExecuteScalar("SELECT MASKID FROM PROPERTIES WHERE PROPERTYID='" & Replace(strPropID, "'", "''") & "'", False)
                                If rowid1 <> "-1" Then
                                    objDB.cmdExecuteNonQuery("UPDATE PROPERTIES SET MASKID=NULL WHERE PROPERTYID='" & Replace(strPropID, "'", "''") & "'", Nothing, Nothing, Nothing, Nothing)
                                    objDB.cmdExecuteNonQuery("DELETE FROM MASK WHERE MASKID='" & Replace(rowid1, "'", "''") & "' AND MASKTYPE='NUMERIC_MASK'", Nothing, Nothing, Nothing, Nothing)
                                    maskid = ""
                                End If
                            End If
                        ElseIf cmbData.SelectedItem.ToString.ToUpper(Cl_En) = "TEXT" Then

                            ' Switching from Numeric to Text drops the numeric mask the same way.
                            ' maskid is blanked only when it was that removed mask.
                            If strcmbdatatxt.ToUpper(Cl_En) = "NUMERIC" Then

                                Dim rowid1 As String = objDB.cmdExecuteScalar("SELECT MASKID FROM PROPERTIES WHERE PROPERTYID='" & Replace(strPropID, "'", "''") & "'", False)
                                If rowid1 <> "-1" Then
                                    objDB.cmdExecuteNonQuery("UPDATE PROPERTIES SET MASKID=NULL WHERE PROPERTYID='" & Replace(strPropID, "'", "''") & "'", Nothing, Nothing, Nothing, Nothing)
                                    objDB.cmdExecuteNonQuery("DELETE FROM MASK WHERE MASKID='" & Replace(rowid1, "'", "''") & "' AND MASKTYPE='NUMERIC_MASK'", Nothing, Nothing, Nothing, Nothing)
                                    If maskid = rowid1 Then maskid = ""
                                End If

                            End If
                        End If

                        Dim arrpname As New ArrayList
                        arrpname.Add("PID")
                        arrpname.Add("PNAME")
                        arrpname.Add("PDESC")
                        arrpname.Add("DTYPE")
                        arrpname.Add("PFLG")
                        ' Updates send the list changes as PRNEW and PRRMV instead of one full
                        ' value list, so the procedure gets only the values that were added and
                        ' removed.
                        arrpname.Add("PRNEW")
                        arrpname.Add("PRRMV")
                        arrpname.Add("MASKID")
                        arrpname.Add("UNIQUEVAL")
                        arrpname.Add("DYNAMIC_TAGS")
                        arrpname.Add("LOCKED")
                        arrpname.Add("INHRT")
                        arrpname.Add("RELATION")
                        Dim arrpval As New ArrayList


                        arrpval.Add(strPropID)
                        arrpval.Add(Trim((txtProperty.Text)))
                        arrpval.Add(Trim((txtDesc.Text)))
                        If rdgprop.SelectedIndex = 1 Then
                            arrpval.Add("Static")
                            arrpval.Add("0")

                        ElseIf rdgprop.SelectedIndex = 0 Then

                            ' Here the raw EditValue is added without ToString, unlike the
                            ' creation path.
                            arrpval.Add(cmbData.EditValue)
                            arrpval.Add("1")

                        ElseIf rdgprop.SelectedIndex = 2 Then
                            If cmbDynamic.SelectedItem = "Users/Groups" Then
                                arrpval.Add("UserGroup")
                            Else
                                arrpval.Add(cmbDynamic.EditValue.ToString)
                            End If
                            arrpval.Add("3")
                        End If

                        Dim strAddList As String = Nothing
                        Dim strrmvList As String = Nothing

                        ' Current list values are trimmed and appended to the class-level arrnew,
                        ' which is then compared with arrold.
                        If dsprop.Tables.Count <> 0 Then
                            If dsprop.Tables(0).Rows.Count > 0 Then
                                For intLoop = 0 To dsprop.Tables(0).Rows.Count - 1
                                    arrnew.Add(Trim(dsprop.Tables(0).Rows(intLoop).Item(2).ToString))
                                Next
                            End If
                        End If

                        ' Both lists are sorted first because ArrayList.BinarySearch only gives
                        ' correct results on sorted data.
                        arrold.Sort()
                        arrnew.Sort()

                        ' A negative BinarySearch result means the value is missing from the other
                        ' list. For example, old {A,B,C} and new {B,C,D} produce additions {D} and
                        ' removals {A}.
                        For intLoop = 0 To arrnew.Count - 1
                            If arrold.BinarySearch(arrnew.Item(intLoop)) < 0 Then
                                arradd.Add(arrnew.Item(intLoop))
                            End If
                        Next

                        For intLoop = 0 To arrold.Count - 1

                            If arrnew.BinarySearch(arrold.Item(intLoop)) < 0 Then
                                arrrmv.Add(arrold.Item(intLoop))
                            End If
                        Next

                        For Each intArr As String In arradd
                            ' In Visual Basic a Nothing string compares equal to "", so the first
                            ' item is assigned directly and later items are added after a "♠"
                            ' separator.
                            If strAddList = "" Then
                                strAddList = intArr
                            Else
                                strAddList = strAddList + "♠" + intArr
                            End If

                        Next
                        For Each intArr As String In arrrmv
                            If strrmvList = "" Then
                                strrmvList = intArr
                            Else
                                strrmvList = strrmvList + "♠" + intArr
                            End If

                        Next

                        ' With nothing added or removed, the lists stay Nothing and are sent as
                        ' empty strings.
                        If strAddList Is Nothing Then
                            strAddList = ""
                        End If

                        If strrmvList Is Nothing Then
                            strrmvList = ""
                        End If

                        arrpval.Add(strAddList)
                        arrpval.Add(strrmvList)

                        ' These values fill MASKID, UNIQUEVAL, DYNAMIC_TAGS and LOCKED in the
                        ' order arrpname declares them for this kind.
                        If rdgprop.SelectedIndex = 1 Then
                            arrpval.Add(DBNull.Value)
                            arrpval.Add(False)
                            arrpval.Add(DBNull.Value)
                            arrpval.Add(False)
                        ElseIf rdgprop.SelectedIndex = 0 Then
                            If cmbData.Text = "Text" Or cmbData.Text = "Numeric" Then

                                If maskid = "" Then
                                    arrpval.Add(DBNull.Value)
                                Else
                                    arrpval.Add(maskid)
                                End If
                            Else
                                arrpval.Add(DBNull.Value)
                            End If

                            arrpval.Add(chkUniqueVal.Checked)
                            arrpval.Add(DBNull.Value) 'dyn tag path
                            arrpval.Add(False) ' dynamic lock 1-lock 0-unlock
                        ElseIf rdgprop.SelectedIndex = 2 Then
                            arrpval.Add(DBNull.Value)
                            arrpval.Add(False)
                            ' The tag encodings match the creation path. A selected item that
                            ' matches none of the four texts adds no DYNAMIC_TAGS value.
                            If cmbDynamic.SelectedItem = "Text" Then
                                arrpval.Add(txtDynText.Text.ToString)
                            ElseIf cmbDynamic.SelectedItem = "Numeric" Then
                                arrpval.Add((spnStartFrom.EditValue).ToString + "♠" + cmbdynnumeric.SelectedIndex.ToString + "♠" + (spncntr.EditValue).ToString + "♠" + (spnStartFrom.EditValue).ToString)
                            ElseIf cmbDynamic.SelectedItem = "Date" Then
                                arrpval.Add((cmbDynDate.SelectedIndex).ToString + "♠" + (spndyndate.EditValue).ToString)
                            ElseIf cmbDynamic.SelectedItem = "Users/Groups" Then
                                struserlist = DvAttachment1.GetItemList
                                arrpval.Add(chkUser.Checked & "♠" & chkGroup.Checked & "♠" & chkCustom.Checked & "♠" & struserlist)

                            End If
                            arrpval.Add(chkdynlock.Checked)
                        End If

                        arrpval.Add(chkInherit.Checked)
                        If blnEnterpriseEdition = True Then
                            arrpval.Add(chksetrelation.Checked)
                        Else
                            arrpval.Add(False)
                        End If
                        ' The relation rebuild below runs after UPDATEPROPERTY has saved the new
                        ' relation flag.
                        objDB.storeProcedureNonQuery("UPDATEPROPERTY", arrpname, arrpval)

                        strPropFinal = Trim(txtProperty.Text)

                        If blnsetrelation = False And chksetrelation.Checked = True Then
                            Dim wdf1 As New DevExpress.Utils.WaitDialogForm("", My.Resources.ProcessingMsgIndex, New System.Drawing.Size(315, 50))
                            wdf1.Show()
                            Dim arrupdrelation As New ArrayList
                            Dim arrupdrelationvalue As New ArrayList
                            arrupdrelationvalue.Add(strPropID)
                            arrupdrelation.Add("PID")
                            objDB.storeProcedureNonQuery("SETAUTORELATIONBYEDITINDEX", arrupdrelation, arrupdrelationvalue)
                            Try
                                wdf1.Close()
                                wdf1.Dispose()

                            Catch ex As Exception
                            End Try
                            ' Close does not leave the method, so the EXTERNAL_PROPERTIES delete
                            ' and the DialogResult below still run.
                            Me.Close()
                        End If
                        ' A non-external save removes any external query row stored for this
                        ' property, for example one left from when it was an external property.
                        objDB.cmdExecuteNonQuery("DELETE FROM EXTERNAL_PROPERTIES WHERE PROPERTYID = '" & Replace(strPropID, "'", "''") & "'", Nothing, Nothing, Nothing, Nothing)
                        Me.DialogResult = DialogResult.OK
                        Me.Close()
                    End If
                End If


            End If

        Catch ex As Exception
            ' Only unexpected errors reach this handler. They are always written to the server
            ' log, but the user sees them only when show_error is set.
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If

        End Try
    End Sub
End Class
