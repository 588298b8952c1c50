' Handles one part of a property-editing form: saved DSN connections and their linked servers, the
' input mask chosen for the property, and which option controls are visible for dynamic values and
' numeric masks. Picking a DSN loads its DSNCONNECTIONDATA row into form-level fields and fills
' sample OPENQUERY labels. Deleting a DSN removes that row, drops the linked server of the same
' name and reloads the list. The mask buttons share the maskid, maskname and masktype fields, read
' MASK rows to choose an editor, and write the result back to txtMask. Most handlers log
' exceptions with WriteLogServer and show them only when show_error is set.
Imports Microsoft.Win32
Imports System.Drawing
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain

Partial Public Class frmAddProperties
    Inherits DevExpress.XtraEditors.XtraForm

    'PT ID-8602 Begin
    'PT ID-8602 End

    'Delete Dsn Connection
    Private Sub btnDeleteConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteConnection.Click

        Try
            ' An empty selection stops here with an informational message, before any confirmation
            ' or database work.
            If cmbDsnList.Text = "" Then
                XtraMessageBox.Show(Message("A3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' Button2 (No) is the default button, so pressing Enter at the prompt does not delete
            ' anything.
            If XtraMessageBox.Show(Message("EXT21"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                ' Single quotes are doubled, so a name like ab'c becomes N'ab''c' inside the
                ' literal. The N prefix marks the literal as Unicode.
                objDB.cmdExecuteNonQuery("DELETE FROM DSNCONNECTIONDATA WHERE DSNNAME = N'" & Replace(cmbDsnList.Text.Trim, "'", "''") & "'")
                ' The linked server shares the DSN's name, so it is dropped after the row is gone.
                ' deleteLinkedServer catches its own errors, so a failure there is only logged and
                ' the list below is still refreshed.
                deleteLinkedServer(cmbDsnList.Text.Trim.ToString)
                fillcmbDSNlilst()
                ' The selection and all sample texts are cleared so nothing from the deleted entry
                ' stays on screen.
                cmbDsnList.Text = ""
                txttestQuery.Text = ""
                lblQuerySample.Text = ""
                lblQuerySample2.Text = ""
                lblQuerySample3.Text = ""
            End If


        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills the sample labels with an OPENQUERY template that names the selected DSN. A type of
    ''' "SQL" gets a DATABASE.DBO.TABLENAME inner query, and any other type gets a bare table name.
    ''' For DSN Sales of type SQL the labels read "SELECT [FIELDNAME] FROM OPENQUERY([Sales]," and
    ''' then "'SELECT [FIELDNAME] FROM [DATABASE].DBO.[TABLENAME]')". The third label is blank in
    ''' both cases.
    ''' </summary>
    Public Sub setTestQueryLabels(ByVal dsnType As String)
        Try
            If dsnType = "SQL" Then
                lblQuerySample.Text = "SELECT [FIELDNAME] FROM OPENQUERY([" & cmbDsnList.Text.ToString & "],"
                lblQuerySample2.Text = "'SELECT [FIELDNAME] FROM [DATABASE].DBO.[TABLENAME]')"
                lblQuerySample3.Text = ""
            Else
                lblQuerySample.Text = "SELECT [FIELDNAME] FROM OPENQUERY([" & cmbDsnList.Text.ToString & "],"
                lblQuerySample2.Text = "'SELECT [FIELDNAME] FROM [TABLENAME]')"
                lblQuerySample3.Text = ""
            End If
            ' Each call builds new Font objects for the four labels: italic Tahoma at 6.5 points.
            lblExample.Font = New System.Drawing.Font("Tahoma", 6.5, System.Drawing.FontStyle.Italic)
            lblQuerySample.Font = New System.Drawing.Font("Tahoma", 6.5, System.Drawing.FontStyle.Italic)
            lblQuerySample2.Font = New System.Drawing.Font("Tahoma", 6.5, System.Drawing.FontStyle.Italic)
            lblQuerySample3.Font = New System.Drawing.Font("Tahoma", 6.5, System.Drawing.FontStyle.Italic)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs the SQL Server system procedure sp_dropserver with the server name and the option
    ''' 'droplogins', which also removes the login mappings for that linked server. The six
    ''' ArrayLists are parallel, so entry i in each list describes parameter i. Any added parameter
    ''' must be appended to every list in the same order.
    ''' </summary>
    Public Sub deleteLinkedServer(ByVal server As String)
        Try

            Dim arrInParams As New ArrayList
            Dim arrInParamValues As New ArrayList
            Dim arrInParamLength As New ArrayList
            Dim arrOutParams As New ArrayList
            Dim arrDataTypes As New ArrayList
            Dim arrFieldLength As New ArrayList

            arrInParams.Add("SERVER")
            arrInParamValues.Add(server)
            arrInParamLength.Add(1)
            arrDataTypes.Add(SqlDbType.NVarChar)
            ' 128 matches the sysname type that sp_dropserver takes for the server name.
            arrFieldLength.Add(128)
            arrInParams.Add("droplogins")
            ' The option goes in lowercase as 'droplogins' in a Char field of length 10.
            arrInParamValues.Add("DROPLOGINS".ToLower)
            arrInParamLength.Add(1)
            arrDataTypes.Add(SqlDbType.Char)
            arrFieldLength.Add(10)

            ' The scalar result is ignored. An error such as no linked server having that name is
            ' caught below and logged.
            objDB.storeProcedureScalar("sp_dropserver", arrInParams, arrInParamValues, arrInParamLength, arrOutParams, arrDataTypes, arrFieldLength)
            arrInParams.Clear()
            arrInParamValues.Clear()
            arrInParamLength.Clear()
            arrOutParams.Clear()
            arrDataTypes.Clear()
            arrFieldLength.Clear()

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    'PT ID-8602 Begin
    Private Sub btnMask_Click(sender As Object, e As EventArgs) Handles btnMask.Click
        ' Looks up the current mask row by maskid, so its stored type decides which editor to
        ' open.
        Dim maskiddt As DataTable = objDB.cmdDataTable("SELECT MASKID, MASKNAME, MASKTYPE, EDITMASK,CUSTOM,SAMPLE FROM MASK WHERE MASKID='" & Replace(maskid, "'", "''") & "'")
        ' Only a non-empty mask whose stored type is "RegEx" opens frmAddMask in edit mode, given
        ' the row itself. Every other case goes to frmMaskProp.
        If txtMask.Text.Trim <> "" AndAlso maskiddt.Rows(0).Item("MASKTYPE") = "RegEx" Then
            Dim objfm As frmAddMask = Nothing
            Try
                If maskiddt.Rows.Count > 0 Then
                    objfm = New frmAddMask("EDIT", maskiddt.Rows(0))
                    objfm.ShowDialog()
                End If
            Catch ex As Exception
                WriteLogServer(ex.ToString)
                If show_error Then
                    MsgBox(ex.ToString)
                End If
            Finally
                ' The RegEx editor is disposed in Finally, so it is released even when showing it
                ' throws.
                If Not objfm.IsDisposed Then
                    objfm.Dispose()
                End If
            End Try
        Else
            Dim frm As frmMaskProp
            ' With no mask text, frmMaskProp opens blank for a new mask. Otherwise it gets "EDIT"
            ' plus the current maskid and masktype.
            If txtMask.Text.Trim = "" Then
                frm = New frmMaskProp
            Else
                frm = New frmMaskProp("EDIT", maskid, masktype)
            End If

            Try
                If frm.ShowDialog() = DialogResult.OK Then
                    ' After OK the id is taken from STRMASKID, and the MASK row is read again to
                    ' refresh the name and type.
                    maskid = STRMASKID
                    Dim DT As DataTable = objDB.cmdDataTable("SELECT MASKID, MASKNAME, MASKTYPE, EDITMASK,CUSTOM,SAMPLE FROM MASK WHERE MASKID='" & Replace(maskid, "'", "''") & "'")
                    If DT.Rows.Count > 0 Then
                        maskname = DT.Rows(0).Item("MASKNAME").ToString
                        masktype = DT.Rows(0).Item("MASKTYPE").ToString
                        ' A name of "-1" leaves the text box and the button caption as they were,
                        ' even though maskid and masktype were already reassigned.
                        If maskname <> "-1" Then
                            txtMask.Text = maskname
                            btnMask.Text = "Edit Mask"
                        End If
                    End If
                End If
            Catch ex As Exception
                WriteLogServer(ex.ToString)
                If show_error Then
                    MsgBox(ex.ToString)
                End If
            Finally
                ' The dialog is disposed even if reading the new mask fails.
                frm.Dispose()
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Empties maskid and txtMask and restores the "Set Mask" caption. The next btnMask click then
    ''' opens frmMaskProp for a new mask.
    ''' </summary>
    Private Sub btnClearmask_Click(sender As Object, e As EventArgs) Handles btnClearmask.Click
        Try
            maskid = ""
            txtMask.Text = ""
            btnMask.Text = "Set Mask"
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    'PT ID-8602 End

    Private Sub cmbDsnList_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles cmbDsnList.SelectedIndexChanged
        Try
            Dim dtDsnRec As New DataTable
            ' The quote-doubled name selects the DSN's row. Its values go into the form-level
            ' fields dsnName, serverName_1, uName, uPass and dbType.
            dtDsnRec = objDB.cmdDataTable("SELECT DSNNAME,SERVERNAME,USERNAME,PASSWORD,DATABASENAME,DSNTYPE FROM DSNCONNECTIONDATA WHERE DSNNAME=N'" & Replace(cmbDsnList.Text.Trim.ToString, "'", "''") & "'")
            If dtDsnRec.Rows.Count > 0 Then
                dsnName = dtDsnRec.Rows(0).Item("DSNNAME").ToString
                serverName_1 = dtDsnRec.Rows(0).Item("SERVERNAME").ToString
                uName = dtDsnRec.Rows(0).Item("USERNAME").ToString
                ' The stored password is decrypted with DecryptString and CpuId only when the
                ' column is not empty.
                If dtDsnRec.Rows(0).Item("PASSWORD").ToString <> "" Then
                    uPass = DecryptString(dtDsnRec.Rows(0).Item("PASSWORD").ToString, CpuId)
                End If
                dbType = dtDsnRec.Rows(0).Item("DSNTYPE").ToString
                ' DSNTYPE decides which sample query style the labels show.
                setTestQueryLabels(dbType)
            End If
            ' The test query box is cleared and enabled even when no row matched.
            txttestQuery.Text = ""
            txttestQuery.Enabled = True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Shows exactly one of the four dynamic panels for the chosen type. Any other selection leaves
    ''' visibility unchanged.
    ''' </summary>
    Private Sub cmbDynamic_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDynamic.SelectedIndexChanged
        Try
            If cmbDynamic.SelectedItem = "Text" Then
                pnldyndate.Visible = False
                pnldynnumeric.Visible = False
                pnldyntext.Visible = True
                pnlDynUserGrp.Visible = False
            ElseIf cmbDynamic.SelectedItem = "Numeric" Then
                pnldyndate.Visible = False
                pnldynnumeric.Visible = True
                pnldyntext.Visible = False
                pnlDynUserGrp.Visible = False
            ElseIf cmbDynamic.SelectedItem = "Date" Then
                pnldyndate.Visible = True
                pnldynnumeric.Visible = False
                pnldyntext.Visible = False
                pnlDynUserGrp.Visible = False
            ElseIf cmbDynamic.SelectedItem = "Users/Groups" Then
                pnlDynUserGrp.Visible = True
                pnldyndate.Visible = False
                pnldynnumeric.Visible = False
                pnldyntext.Visible = False
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Appends the chosen item to any text already typed. Starting empty, choosing X gives "X", and
    ''' choosing Y next gives "XY".
    ''' </summary>
    Private Sub tbtnAddText_Click(sender As Object, e As EventArgs) Handles tbtnAddText.Click
        Try
            If (txtDynText.Text = "") Then
                txtDynText.Text = cmbDynamicText.SelectedItem
            Else
                txtDynText.Text = txtDynText.Text + cmbDynamicText.SelectedItem

            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub btnDynCustomList_Click(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' User and group selections exclude the custom list. Checking either unchecks chkCustom and
    ''' clears DvAttachment1. chkCustom's own handler then hides the attachment.
    ''' </summary>
    Private Sub chkUser_CheckedChanged(sender As Object, e As EventArgs) Handles chkUser.CheckedChanged
        Try
            If chkUser.Checked = True Then
                chkCustom.Checked = False
                DvAttachment1.ClearAttachment()
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    Private Sub chkGroup_CheckedChanged(sender As Object, e As EventArgs) Handles chkGroup.CheckedChanged
        Try
            If chkGroup.Checked = True Then
                chkCustom.Checked = False
                DvAttachment1.ClearAttachment()
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Checking custom unchecks user and group, and DvAttachment1 is visible only while chkCustom
    ''' is checked. The resulting unchecked events from user and group do nothing, because those
    ''' handlers act only when checked.
    ''' </summary>
    Private Sub chkCustom_CheckedChanged(sender As Object, e As EventArgs) Handles chkCustom.CheckedChanged
        Try
            If chkCustom.Checked = True Then
                chkUser.Checked = False
                chkGroup.Checked = False
                DvAttachment1.Visible = True
            Else
                DvAttachment1.Visible = False
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    Private Sub CmbNumericMasks_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbNumericMasks.SelectedIndexChanged
        Try
            ' The selected item is compared in upper case, so "Fixed Digits" and "FIXED DIGITS"
            ' both match.
            If (CmbNumericMasks.SelectedItem).ToString.ToUpper(Cl_En) = "FIXED DIGITS" Then
                lblFixedDigit.Visible = True
                lblFixedDigit.Text = "Fixed Digits: "
                lblDecimals.Visible = True
                spnFixedDigit.Visible = True
                spnDecimal.Visible = True
                lblCurrency.Visible = False
                txtcurrencysymb.Visible = False
                ' In the fixed-digit and currency layouts, the decimals label and spinner sit at
                ' 227/282, beside the digit spinner.
                lblDecimals.Location = New System.Drawing.Point(227, 35)
                spnDecimal.Location = New System.Drawing.Point(282, 31)
                ' When no mask is loaded (maskid empty), the digit spinner is reset to 1.
                If maskid = "" OrElse Not strmasktype_org = "FIXEDDIGIT" OrElse Not strmasktype_org = "CURRENCY" Then
                    spnFixedDigit.Value = 1
                End If

            ElseIf (CmbNumericMasks.SelectedItem).ToString.ToUpper(Cl_En) = "CURRENCY" Then
                lblFixedDigit.Visible = True
                lblDecimals.Visible = True
                lblFixedDigit.Text = "Max. Digits: "
                spnFixedDigit.Visible = True
                spnDecimal.Visible = True
                lblCurrency.Visible = True
                txtcurrencysymb.Visible = True
                lblDecimals.Location = New System.Drawing.Point(227, 35)
                spnDecimal.Location = New System.Drawing.Point(282, 31)
                ' When no mask is loaded, currency defaults come from the current culture; under
                ' en-US the symbol is "$" and the decimals are 2. The maximum digits are set to 4.
                If maskid = "" OrElse Not strmasktype_org = "CURRENCY" OrElse Not strmasktype_org = "FIXEDDIGIT" Then
                    txtcurrencysymb.Text = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencySymbol
                    spnDecimal.Value = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalDigits
                    spnFixedDigit.Value = 4
                End If

            ElseIf (CmbNumericMasks.SelectedItem).ToString.ToUpper(Cl_En) = "PERCENT" Then
                lblFixedDigit.Visible = False
                lblDecimals.Visible = True
                ' Percent hides the fixed-digit pair, so the decimals label and spinner move left
                ' from 227/282 to 96/151 to fill the gap. The fixed and currency branches move
                ' them back.
                lblDecimals.Location = New System.Drawing.Point(96, 35)
                spnDecimal.Location = New System.Drawing.Point(151, 31)
                spnFixedDigit.Visible = False
                spnDecimal.Visible = True
                lblCurrency.Visible = False
                txtcurrencysymb.Visible = False
            Else
                ' Any other mask type hides all six of the label, spinner and currency controls.
                lblFixedDigit.Visible = False
                lblDecimals.Visible = False
                spnFixedDigit.Visible = False
                spnDecimal.Visible = False
                lblCurrency.Visible = False
                txtcurrencysymb.Visible = False
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

End Class
