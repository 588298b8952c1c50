' Activates the licence keys listed in the form's grid and then brings the database and server
' settings into line with the new licence. Mode "S" is a full activation. It validates the
' licensee fields and, for a non-ultimate licence, warns when data exists for add-ons that will be
' dropped. It totals the user counts per key kind and lets the user trim existing users through
' frmUserConfig. It then makes two passes over the grid: ActivateKey4 for every key, then
' ActivateAllKey4 with a feature code per key type. Mode "OA" runs only the two passes.
' Module-level state (strMode, strFirstKey, blnAlradySBActivate, objDB, connWait, the delete and
' feature flags) carries results between these steps.
#Region "Imports blocks "
Imports Server_Application.MainModule
Imports System.Management
Imports System.IO.Path
Imports System.Security.Cryptography
Imports System.Text
Imports Microsoft.Win32
Imports DevExpress.Utils
Imports DevExpress.XtraWaitForm
Imports DevExpress.XtraEditors
Imports DBOperation
Imports DVUser
Imports GalbeRio
Imports System.Configuration
#End Region
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
Partial Public Class frmActivation
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Click handler that does the whole activation. On success it sets DialogResult to OK and
    ''' closes the form. Every validation failure, cancelled prompt or failed key leaves through
    ''' Exit Sub inside the Try, so the form stays open and the Finally block restores the button
    ''' and removes the wait dialog.
    ''' </summary>
    Private Sub CmdActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdActivate.Click

        Try
            ' Disabled so a second click cannot start another activation while this one runs; the
            ' Finally block re-enables it on every exit path.
            CmdActivate.Enabled = False

            ' These six hold the add-on data counts for the lite-edition check. Each is first set
            ' to a SYS.TABLES match count (0 or 1) and then overwritten with a row count only when
            ' the table exists. They are Object because cmdExecuteScalar results are assigned
            ' directly and compared late-bound.
            Dim objEMJob As Object = Nothing
            Dim objEmailSender As Object = Nothing
            Dim objEFromConfig As Object = Nothing
            Dim objExtIndex As Object = Nothing
            Dim objAdvancedImport As Object = Nothing
            Dim objBarcodeScanner As Object = Nothing

            ' strMode comes from module state. "S" is full activation and "OA" adds keys only. Any
            ' other value exits silently, with no message and without closing the form.
            Select Case strMode
                Case "S"

                    ' A failed ValidateField shows the generic LC6 message and stops before any
                    ' database or key work.
                    If (ValidateField() = False) Then
                        XtraMessageBox.Show(Me, Message("LC6"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If

                    ' A True result from Checkstring rejects the licensee name. The message
                    ' appends the same character set so the user sees which characters to remove.
                    If Checkstring(Me.txtLicenceto.Text.Trim, "&\/:*?<>|#") Then
                        XtraMessageBox.Show(Me, Message("LC10") & vbCrLf & "&\/:*?<>|#", strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Me.txtLicenceto.Focus()
                        Exit Sub
                    End If
                    If Trim(Me.txtEmail.Text) <> "" Then
                        If System.Text.RegularExpressions.Regex.Match(Me.txtEmail.Text, "^([\w-]+\.)*?[\w-]+@[\w-]+\.([\w-]+\.)*?[\w]+$").Success = False Then
                            XtraMessageBox.Show(Me, Message("LC7"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Me.txtEmail.Focus()
                            Exit Sub
                        End If
                    End If


                    ' An empty key grid cannot be activated; the user is told with LC17 and
                    ' nothing else runs.
                    If Me.gvKeys.RowCount = 0 Then
                        XtraMessageBox.Show(Me, Message("LC17"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If


                    ' The totals are zeroed before the grid is summed, so a repeated click does
                    ' not add the same keys twice.
                    allUserCount = 0
                    allUserCount_Ext = 0
                    allUserCount_Read = 0


                    ' The database connection is created on first use. Every query below,
                    ' including the cleanup after the Select, depends on objDB being set.
                    If objDB Is Nothing Then
                        connectionString = GetSQLConnectionStringBuilder(sqlInstanceName, "DVSBSA", DVsa, DBName, "True", "True", Nothing, Nothing, Nothing)
                        objDB = New clsSQLDBOperation(connectionString)
                    End If

                    ' The add-on data check runs only for a non-ultimate licence, and only when at
                    ' least one delete flag was raised elsewhere for a feature this edition cannot
                    ' run.
                    If Not blnUltimate Then

                        If deleteEmailJobs = True Or deleteAdvancedImport = True Or deleteExternalIndex = True Or deleteEFormsJob = True Or deleteBarcodeScannerJob = True Then  'these jobs can not run in free/lite edition

                            'email capture
                            objEMJob = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM SYS.TABLES WHERE NAME = 'EMAILCAPTURE'")
                            ' Counting rows is attempted only when the table exists, so a database
                            ' without this feature's table keeps the count at 0 instead of failing
                            ' on the query.
                            If objEMJob > 0 Then
                                objEMJob = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM EMAILCAPTURE")
                            End If

                            'email sender
                            objEmailSender = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM SYS.TABLES WHERE NAME = 'EMAILJOBCONFIGURATION'")
                            If objEmailSender > 0 Then
                                objEmailSender = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM EMAILJOBCONFIGURATION")
                            End If

                            'external index
                            objExtIndex = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM SYS.TABLES WHERE NAME = 'EXT_PROFILE_DETAIL'")
                            If objExtIndex > 0 Then
                                objExtIndex = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM EXT_PROFILE_DETAIL")
                            End If

                            ' When EXT_PROFILE_DETAIL is missing or empty, EXTERNAL_PROPERTIES is
                            ' counted instead; that table is queried without an existence check.
                            If objExtIndex = 0 Then
                                objExtIndex = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM EXTERNAL_PROPERTIES")
                            End If

                            'eforms'
                            objEFromConfig = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM SYS.TABLES WHERE NAME = 'WEBEFORM_MASTER'")
                            ' The same two-step probe as above, applied to the eForms master
                            ' table.
                            If objEFromConfig > 0 Then
                                objEFromConfig = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM WEBEFORM_MASTER")
                            End If


                            'BarcodeScanner
                            objBarcodeScanner = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM SYS.TABLES WHERE NAME = 'SCAN_BARCODE'")
                            ' The same probe for the barcode table. A non-zero count makes the
                            ' barcode feature part of the warning below.
                            If objBarcodeScanner > 0 Then
                                objBarcodeScanner = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM SCAN_BARCODE")
                            End If

                            'advanced import
                            objAdvancedImport = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM SYS.TABLES WHERE NAME = 'WATCHFOLDER'")

                            ' WATCHFOLDER counts only if some rows use a sample index file or a
                            ' filter extension. Each column is looked up in INFORMATION_SCHEMA
                            ' first because it may not exist. For example: the table exists,
                            ' SAMPLEINDEXFILE exists but all its values are null, and
                            ' FILTEREXTENSION is absent. Both counts end at 0, so
                            ' objAdvancedImport is cleared and import adds nothing to the warning.
                            If objAdvancedImport > 0 Then
                                Dim SampleIndexFilecount = 0
                                Dim FileExtensionCount = 0

                                ' Column-existence count first (0 or 1); it becomes a count of
                                ' non-null rows only when the column is present.
                                SampleIndexFilecount = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = 'WATCHFOLDER' AND COLUMN_NAME = 'SAMPLEINDEXFILE'")
                                If SampleIndexFilecount > 0 AndAlso objAdvancedImport > 0 Then
                                    SampleIndexFilecount = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM WATCHFOLDER WHERE (SAMPLEINDEXFILE IS NOT NULL)")
                                End If

                                FileExtensionCount = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = 'WATCHFOLDER' AND COLUMN_NAME = 'FILTEREXTENSION'")
                                If FileExtensionCount > 0 AndAlso objAdvancedImport > 0 Then
                                    FileExtensionCount = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM WATCHFOLDER WHERE (FILTEREXTENSION IS NOT NULL)")
                                End If

                                ' When neither column is in use, the table-exists value (1) in
                                ' objAdvancedImport is replaced by 0. Otherwise it stays 1, which
                                ' the check below only compares with zero.
                                If SampleIndexFilecount = 0 AndAlso FileExtensionCount = 0 Then
                                    objAdvancedImport = 0
                                End If

                            End If


                            ' If any probed feature has data, the user must confirm through LC22.
                            ' Cancel returns before any key is activated or any data touched. OK
                            ' continues, and the cleanup after activation later removes that data.
                            If CInt(objEMJob) > 0 Or CInt(objEmailSender) > 0 Or CInt(objExtIndex) > 0 Or CInt(objEFromConfig) > 0 Or CInt(objBarcodeScanner) > 0 Or CInt(objAdvancedImport) > 0 Then
                                Dim msg As String
                                msg = Message("LC22")
                                ' String.Format puts vbCrLf into the placeholders of the LC22
                                ' text, giving the stored message its line breaks.
                                msg = String.Format(msg, vbCrLf)
                                If XtraMessageBox.Show(Me, msg, strDVTitleServer, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Cancel Then
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If


                    ' KEYCOUNT is summed per key kind. SB, NFR, ENTERPRISE and DVSBULTIMATE go to
                    ' allUserCount. CONCULTIMATE, CONCUSERSENT and CONCUSERSSB go to
                    ' allUserCount_Conc. READONLYUSER and EXTERNALUSER go to their own totals. For
                    ' example, rows SB 10, EXTERNALUSER 5 and CONCUSERSSB 3 give 10, 5 and 3 more
                    ' concurrent. Any other type adds nothing.
                    For iCount As Integer = 0 To Me.gvKeys.RowCount - 1
                        If Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "SB" Or Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "NFR" Or Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "ENTERPRISE" Then
                            allUserCount = allUserCount + Me.gvKeys.GetRowCellValue(iCount, "KEYCOUNT")
                        End If

                        If Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "DVSBULTIMATE" Then
                            allUserCount = allUserCount + Me.gvKeys.GetRowCellValue(iCount, "KEYCOUNT")
                        End If

                        If Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "CONCULTIMATE" Then
                            allUserCount_Conc = allUserCount_Conc + Me.gvKeys.GetRowCellValue(iCount, "KEYCOUNT")
                        End If

                        If Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "READONLYUSER" Then
                            allUserCount_Read = allUserCount_Read + Me.gvKeys.GetRowCellValue(iCount, "KEYCOUNT")
                        End If

                        If Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "EXTERNALUSER" Then
                            allUserCount_Ext = allUserCount_Ext + Me.gvKeys.GetRowCellValue(iCount, "KEYCOUNT")
                        End If


                        If Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "CONCUSERSENT" OrElse Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "CONCUSERSSB" Then
                            allUserCount_Conc = allUserCount_Conc + Me.gvKeys.GetRowCellValue(iCount, "KEYCOUNT")
                        End If


                    Next


                    ' The totals are copied into the module-level strNoOfUsers variables, which
                    ' the user-limit check and the cancel path below also set.
                    strNoOfUsers = allUserCount
                    strNoOfUsers_External = allUserCount_Ext
                    strNoOfUsers_ReadOnly = allUserCount_Read
                    strNoOfUsers_Conc = allUserCount_Conc

                    ' With a named-user key in the grid, existing named, external and read-only
                    ' users are all checked against the new totals. Without one, only external and
                    ' read-only are checked, and the install is marked for conversion to
                    ' concurrent users. The limits go to frmUserConfig through CShort, so a total
                    ' above 32767 throws and ends in the outer Catch.
                    If blnNameKeyEnterd = True Then
                        If noUserCreated() > allUserCount Or noExternalUserCreated() > allUserCount_Ext Or noReadOnlyUserCreated() > allUserCount_Read Then
                            Dim userconifg As New frmUserConfig(CShort(allUserCount), CShort(allUserCount_Ext), CShort(allUserCount_Read))

                            userconifg.isConcurrentkey = blnConcKeyEntered
                            ' Closing frmUserConfig without OK resets the published counts to 10,
                            ' 5 and 5 and stops before any key is activated.
                            If userconifg.ShowDialog() <> DialogResult.OK Then
                                strNoOfUsers = 10
                                strNoOfUsers_External = 5
                                strNoOfUsers_ReadOnly = 5
                                Exit Sub
                            End If
                        End If
                    Else
                        If noExternalUserCreated() > allUserCount_Ext Or noReadOnlyUserCreated() > allUserCount_Read Then
                            Dim userconifg As New frmUserConfig(CShort(allUserCount), CShort(allUserCount_Ext), CShort(allUserCount_Read))

                            userconifg.isConcurrentkey = blnConcKeyEntered
                            ' Same user-trimming dialog and cancel handling as the named-key
                            ' branch, reached when the grid has no named-user key.
                            If userconifg.ShowDialog() <> DialogResult.OK Then
                                strNoOfUsers = 10
                                strNoOfUsers_External = 5
                                strNoOfUsers_ReadOnly = 5
                                Exit Sub
                            End If
                        End If
                        ' Set only on this path; after activation it triggers the USERTYPE update
                        ' in USERMASTER.
                        blnConvertUsertoConcurrent = True
                    End If
                    
                    ' The wait dialog is shown just before the key passes. It is disposed after
                    ' them, and again in Finally for any early exit.
                    connWait = New WaitDialogForm("", My.Resources.WaitDlgMsg1, New Size(390, 50), Me)
                    connWait.Show()

                    ' First pass through ActivateKey4. strFirstKey chooses which family is the
                    ' base licence: "DVSBKEY" means the seat-based types, anything else the
                    ' concurrent types. A row of that family is activated with strMode while
                    ' blnAlradySBActivate is False, and then runs showHideAddonFeatures and
                    ' becomes strSerKey. Once the flag is True, and for every other row, "OA" is
                    ' used.
                    For iCount As Integer = 0 To Me.gvKeys.RowCount - 1
                        If strMode = "S" Then
                            If strFirstKey = "DVSBKEY" Then
                                If Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "SB" OrElse Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "NFR" OrElse Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "ENTERPRISE" OrElse Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "DVSBULTIMATE" Then
                                    If blnAlradySBActivate = False Then
                                        ' Any False result aborts the whole click. Keys activated
                                        ' on earlier rows stay activated, and no success message
                                        ' is shown.
                                        If ActivateKey4(strMode, CStr(Me.gvKeys.GetRowCellValue(iCount, "KEY"))) = False Then
                                            Exit Sub
                                        End If
                                        Call showHideAddonFeatures()
                                        strSerKey = CStr(Me.gvKeys.GetRowCellValue(iCount, "KEY"))
                                    Else
                                        ' Clearing the flag on failure means the next click passes
                                        ' the base key with strMode again.
                                        If ActivateKey4("OA", CStr(Me.gvKeys.GetRowCellValue(iCount, "KEY"))) = False Then
                                            blnAlradySBActivate = False
                                            Exit Sub
                                        End If
                                    End If
                                Else
                                    If ActivateKey4("OA", CStr(Me.gvKeys.GetRowCellValue(iCount, "KEY"))) = False Then
                                        blnAlradySBActivate = False
                                        Exit Sub
                                    End If
                                End If
                            Else
                                ' Concurrent-family branch, used when the first key is not
                                ' "DVSBKEY". CONCUSERSENT, CONCUSERSSB and CONCULTIMATE take the
                                ' base-key role here.
                                If Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "CONCUSERSENT" OrElse Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "CONCUSERSSB" OrElse Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "CONCULTIMATE" Then
                                    If blnAlradySBActivate = False Then
                                        If ActivateKey4(strMode, CStr(Me.gvKeys.GetRowCellValue(iCount, "KEY"))) = False Then
                                            Exit Sub
                                        End If
                                        Call showHideAddonFeatures()
                                        strSerKey = CStr(Me.gvKeys.GetRowCellValue(iCount, "KEY"))
                                    Else
                                        If ActivateKey4("OA", CStr(Me.gvKeys.GetRowCellValue(iCount, "KEY"))) = False Then
                                            blnAlradySBActivate = False
                                            Exit Sub
                                        End If
                                    End If
                                Else
                                    If ActivateKey4("OA", CStr(Me.gvKeys.GetRowCellValue(iCount, "KEY"))) = False Then
                                        blnAlradySBActivate = False
                                        Exit Sub
                                    End If
                                End If
                            End If
                        Else
                            If ActivateKey4("OA", CStr(Me.gvKeys.GetRowCellValue(iCount, "KEY"))) = False Then
                                blnAlradySBActivate = False
                                Exit Sub
                            End If
                        End If
                    Next


                    ' The flag is cleared before the second pass so the base key again receives
                    ' "S" in ActivateAllKey4, just as it received strMode in the first pass.
                    blnAlradySBActivate = False

                    ' Second pass through ActivateAllKey4 with a short code per type: A
                    ' (SB/NFR/ENTERPRISE), W, R, E, O, EF, EC, AI, API, ANALYTICS, EXTINDEX,
                    ' BARCODE, CONCUSERS, DIGITALCERT, DULTIMATE, CULTIMATE. Type names must match
                    ' exactly, including the "API Addon" spelling with its space. Unlisted types
                    ' are skipped.
                    For iCount As Integer = 0 To Me.gvKeys.RowCount - 1
                        If strMode = "S" Then
                            If strFirstKey = "DVSBKEY" Then
                                ' The ultimate types are tested in separate If blocks before the
                                ' main chain. Such a row still reaches the chain afterwards, but
                                ' no branch matches it there, so it gets exactly one call.
                                If Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "DVSBULTIMATE" Then
                                    If blnAlradySBActivate = False Then
                                        Call ActivateAllKey4("S", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "")
                                    Else
                                        Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "DULTIMATE")
                                    End If
                                End If
                                If Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "CONCULTIMATE" Then
                                    If blnAlradySBActivate = False Then
                                        Call ActivateAllKey4("S", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "")
                                    Else
                                        Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "CULTIMATE")
                                    End If
                                End If
                                ' For a seat-based first key, the SB family goes through as the
                                ' base licence with "S" and an empty code while the flag is False.
                                ' Concurrent keys fall to the chain as "CONCUSERS" add-ons.
                                If Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "SB" OrElse Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "NFR" OrElse Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "ENTERPRISE" Then
                                    If blnAlradySBActivate = False Then
                                        Call ActivateAllKey4("S", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "")
                                    Else
                                        Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "A")
                                    End If
                                ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "WEB" Then
                                    Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "W")

                                ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "READONLYUSER" Then
                                    Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "R")

                                ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "EXTERNALUSER" Then
                                    Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "E")
                                ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "OCR" Then
                                    Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "O")
                                ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "EFORMSADDON" Then
                                    Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "EF")
                                ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "EMAILADDON" Then
                                    Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "EC")
                                ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "IMPORT" Then
                                    Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "AI")
                                ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "API Addon" Then
                                    Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "API")
                                ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "ANALYTICS" Then
                                    Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "ANALYTICS")
                                ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "EXTINDEX" Then
                                    Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "EXTINDEX")
                                ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "BARCODE" Then
                                    Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "BARCODE")
                                ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "CONCUSERSENT" OrElse Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "CONCUSERSSB" Then
                                    Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "CONCUSERS")
                                ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "DIGITALCERT" Then
                                    Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "DIGITALCERT")
                                End If
                            Else
                                ' For a concurrent first key the roles swap. The concurrent family
                                ' and CONCULTIMATE take "S", and SB, NFR and ENTERPRISE are
                                ' recorded as "A" add-ons.
                                If Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "DVSBULTIMATE" Then
                                    If blnAlradySBActivate = False Then
                                        Call ActivateAllKey4("S", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "")
                                    Else
                                        Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "DULTIMATE")
                                    End If
                                End If
                                If Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "CONCULTIMATE" Then
                                    If blnAlradySBActivate = False Then
                                        Call ActivateAllKey4("S", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "")
                                    Else
                                        Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "CULTIMATE")
                                    End If
                                End If
                                If Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "CONCUSERSENT" OrElse Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "CONCUSERSSB" Then
                                    If blnAlradySBActivate = False Then
                                        Call ActivateAllKey4("S", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "")
                                    Else
                                        Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "CONCUSERS")
                                    End If
                                ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "SB" OrElse Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "NFR" OrElse Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "ENTERPRISE" Then
                                    Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "A")
                                ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "WEB" Then
                                    Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "W")

                                ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "READONLYUSER" Then
                                    Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "R")

                                ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "EXTERNALUSER" Then
                                    Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "E")
                                ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "OCR" Then
                                    Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "O")
                                ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "EFORMSADDON" Then
                                    Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "EF")
                                ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "EMAILADDON" Then
                                    Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "EC")
                                ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "IMPORT" Then
                                    Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "AI")
                                ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "ANALYTICS" Then
                                    Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "ANALYTICS")
                                ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "API Addon" Then
                                    Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "API")
                                ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "EXTINDEX" Then
                                    Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "EXTINDEX")
                                ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "BARCODE" Then
                                    Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "BARCODE")
                                ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "DIGITALCERT" Then
                                    Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "DIGITALCERT")
                                End If
                            End If
                        Else
                            ' Mapping used when the mode is not "S"; it matches the one in the
                            ' "OA" case, with every type sent as "OA".
                            If Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "SB" OrElse Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "NFR" OrElse Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "ENTERPRISE" Then
                                Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "A")
                            ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "WEB" Then
                                Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "W")
                            ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "READONLYUSER" Then
                                Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "R")
                            ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "EXTERNALUSER" Then
                                Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "E")
                            ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "OCR" Then
                                Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "O")
                            ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "EFORMSADDON" Then
                                Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "EF")
                            ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "EMAILADDON" Then
                                Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "EC")
                            ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "IMPORT" Then
                                Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "AI")
                            ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "API Addon" Then
                                Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "API")
                            ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "EXTINDEX" Then
                                Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "EXTINDEX")
                            ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "BARCODE" Then
                                Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "BARCODE")
                            ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "CONCUSERSENT" OrElse Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "CONCUSERSSB" Then
                                Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "CONCUSERS")
                            ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "DIGITALCERT" Then
                                Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "DIGITALCERT")
                            ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "DVSBULTIMATE" Then
                                Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "DULTIMATE")
                            ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "CONCULTIMATE" Then
                                Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "CULTIMATE")
                            End If
                        End If
                    Next

                    'update server setting only for seat based folder level access and ent searching

                    blnTrail = False
                    ' After the keys are recorded, the server form is created if needed and
                    ' Licensekey applies the mode. The file server service is then stopped and
                    ' started again. A failure here is only logged and followed by UserCount;
                    ' activation still reports success.
                    Try
                        If objSerMan Is Nothing Then
                            objSerMan = New frmServer
                        End If

                        objSerMan.Licensekey(strMode)
                        Call Stop_Service(Service.FileServer, True)
                        Call Start_Service(Service.FileServer)

                    Catch ex As Exception
                        WriteLogServer(ex.ToString)
                        UserCount()
                    End Try

                    ' The wait dialog is closed before the success message; any error from Dispose
                    ' is ignored.
                    Try
                        connWait.Dispose()
                    Catch ex As Exception

                    End Try

                ' "OA" adds keys to an existing licence. It skips field validation, the add-on
                ' data warning, the user-limit checks and the service restart.
                Case "OA"
                    If Me.gvKeys.RowCount = 0 Then
                        XtraMessageBox.Show(Me, Message("LC17"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If

                    connWait = New WaitDialogForm("", My.Resources.WaitDlgMsg1, New Size(390, 50), Me)
                    connWait.Show()

                    ' Every key is activated as "OA". The first failure clears the flag and
                    ' aborts, leaving earlier keys activated.
                    For iCount As Integer = 0 To Me.gvKeys.RowCount - 1
                        If ActivateKey4("OA", CStr(Me.gvKeys.GetRowCellValue(iCount, "KEY"))) = False Then
                            blnAlradySBActivate = False
                            Exit Sub
                        End If
                    Next


                    ' Same type-to-code mapping as the full mode, but no row gets "S", so the base
                    ' licence is left unchanged.
                    For iCount As Integer = 0 To Me.gvKeys.RowCount - 1

                        If Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "SB" OrElse Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "ENTERPRISE" OrElse Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "NFR" Then
                            Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "A")
                        ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "WEB" Then
                            Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "W")

                        ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "READONLYUSER" Then
                            Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "R")

                        ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "EXTERNALUSER" Then
                            Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "E")
                        ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "OCR" Then
                            Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "O")
                        ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "EFORMSADDON" Then
                            Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "EF")
                        ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "EMAILADDON" Then
                            Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "EC")
                        ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "IMPORT" Then
                            Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "AI")
                        ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "API Addon" Then
                            Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "API")
                        ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "ANALYTICS" Then
                            Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "ANALYTICS")
                        ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "EXTINDEX" Then
                            Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "EXTINDEX")
                        ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "BARCODE" Then
                            Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "BARCODE")
                        ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "CONCUSERSENT" OrElse Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "CONCUSERSSB" Then
                            Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "CONCUSERS")
                        ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "DIGITALCERT" Then
                            Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "DIGITALCERT")

                        ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "DVSBULTIMATE" Then
                            Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "DULTIMATE")
                        ElseIf Me.gvKeys.GetRowCellValue(iCount, "TYPE") = "CONCULTIMATE" Then
                            Call ActivateAllKey4("OA", Me.gvKeys.GetRowCellValue(iCount, "KEY"), "CULTIMATE")
                        End If

                    Next

                    Try
                        connWait.Dispose()
                    Catch ex As Exception

                    End Try

                ' An unexpected mode ends the click with no message and no change.
                Case Else
                    Exit Sub
            End Select


            ' Success is reported before the cleanup below. Later cleanup errors are only logged,
            ' or shown when show_error is set.
            XtraMessageBox.Show(Me, Message("LC1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' For a non-ultimate licence the EFORMS server setting is overwritten: one stored
            ' value when an eForms key was entered, another in full mode otherwise. In "OA" mode
            ' without an eForms key it is left alone.
            If Not blnUltimate Then
                If blneFormskey Then
                    objDB.cmdExecuteNonQuery("UPDATE SERVERSETTINGS SET TAGVAL='Imw8oFMLt8/MXw7p6inSYg==' WHERE TAGNAME='EFORMS'")
                ElseIf strMode = "S" Then
                    'below condition added to avoid the erro in Eform
                    objDB.cmdExecuteNonQuery("UPDATE SERVERSETTINGS SET TAGVAL='e6E8bkIKTVROCDagsNk6tw==' WHERE TAGNAME='EFORMS'")
                End If

                ' Each cleanup runs only in full mode with its delete flag set, inside its own
                ' Try, so one failure does not stop the others.
                If deleteEmailJobs = True And strMode = "S" Then
                    Try

                        'email capture
                        objEMJob = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM SYS.TABLES WHERE NAME = 'EMAILCAPTURE'")
                        If objEMJob > 0 Then
                            Dim EmJobDt As DataTable = objDB.cmdDataTable("SELECT JOBID, JOBNAME FROM EMAILJOBCONFIGURATION")
                            For i As Integer = 0 To EmJobDt.Rows.Count - 1
                                ' For each configured email job, the Windows scheduled task named
                                ' with the DVEmailJOb resource prefix plus the job name is
                                ' deleted, if it exists, through the TaskScheduler library.
                                Dim taskService As New Microsoft.Win32.TaskScheduler.TaskService()
                                Dim strTaskName As String = My.Resources.DVEmailJOb & EmJobDt.Rows(i)("JOBNAME").ToString
                                Dim cTasks As Microsoft.Win32.TaskScheduler.Task = taskService.GetTask(strTaskName)
                                If Not cTasks Is Nothing Then
                                    taskService.RootFolder.DeleteTask(strTaskName, True)
                                End If
                            Next

                            ' All email captures are removed. Job configurations with JOBID up to
                            ' 500 are kept, and only higher ids are deleted.
                            objDB.cmdExecuteNonQuery("DELETE FROM EMAILCAPTURE WHERE EMAILCAPTUREID>0")

                            objEMJob = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM SYS.TABLES WHERE NAME = 'EMAILJOBCONFIGURATION'")
                            If objEMJob > 0 Then
                                objDB.cmdExecuteNonQuery("DELETE FROM EMAILJOBCONFIGURATION WHERE JOBID>500")
                            End If
                            ' Cleared only when EMAILCAPTURE exists and the deletes succeed;
                            ' otherwise the flag stays set.
                            deleteEmailJobs = False
                        End If
                    Catch ex As Exception
                        WriteLogServer(ex.ToString)
                        If show_error = True Then
                            MessageBox.Show(ex.ToString)
                        End If
                    End Try
                End If

                If deleteAdvancedImport = True And strMode = "S" Then
                    Try


                        'advanced import
                        objAdvancedImport = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM SYS.TABLES WHERE NAME = 'WATCHFOLDER'")

                        ' Rows that use a sample index file are deleted. The filter extension is
                        ' cleared on every row rather than deleting those rows. Each step first
                        ' checks that its column exists.
                        If objAdvancedImport > 0 Then
                            Dim SampleIndexFilecount = 0
                            Dim FileExtensionCount = 0

                            SampleIndexFilecount = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = 'WATCHFOLDER' AND COLUMN_NAME = 'SAMPLEINDEXFILE'")
                            If SampleIndexFilecount > 0 AndAlso objAdvancedImport > 0 Then
                                SampleIndexFilecount = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM WATCHFOLDER WHERE (SAMPLEINDEXFILE IS NOT NULL)")
                            End If

                            If SampleIndexFilecount > 0 Then
                                objDB.cmdExecuteNonQuery("DELETE FROM WATCHFOLDER WHERE SAMPLEINDEXFILE IS NOT NULL")
                            End If

                            FileExtensionCount = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = 'WATCHFOLDER' AND COLUMN_NAME = 'FILTEREXTENSION'")
                            If FileExtensionCount > 0 AndAlso objAdvancedImport > 0 Then
                                FileExtensionCount = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM WATCHFOLDER WHERE (FILTEREXTENSION IS NOT NULL)")
                            End If

                            If FileExtensionCount > 0 Then
                                objDB.cmdExecuteNonQuery("UPDATE WATCHFOLDER SET FILTEREXTENSION = NULL")
                            End If

                            ' Cleared only when WATCHFOLDER exists and no step above has thrown.
                            deleteAdvancedImport = False

                        End If

                    Catch ex As Exception
                        WriteLogServer(ex.ToString)
                        If show_error = True Then
                            MessageBox.Show(ex.ToString)
                        End If
                    End Try

                End If

                ' Profile details are removed when their table exists, and external properties are
                ' always removed. Properties with PROPERTYFLAG 2 are turned back into flag 1 Text
                ' properties so they no longer point at removed external data.
                If deleteExternalIndex = True And strMode = "S" Then
                    Try

                        'external index
                        objExtIndex = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM SYS.TABLES WHERE NAME = 'EXT_PROFILE_DETAIL'")
                        If objExtIndex > 0 Then
                            objDB.cmdExecuteNonQuery("DELETE FROM EXT_PROFILE_DETAIL")
                        End If

                        objDB.cmdExecuteNonQuery("DELETE FROM EXTERNAL_PROPERTIES")
                        objDB.cmdExecuteNonQuery("UPDATE PROPERTIES SET DATATYPE = 'Text',PROPERTYFLAG=1 WHERE PROPERTYFLAG =2")

                    Catch ex As Exception
                        WriteLogServer(ex.ToString)
                        If show_error = True Then
                            MessageBox.Show(ex.ToString)
                        End If
                    End Try
                End If

                ' eForms cleanup empties WEBEFORM_MASTER when the table exists.
                If deleteEFormsJob = True And strMode = "S" Then
                    Try

                        'eforms'
                        objEFromConfig = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM SYS.TABLES WHERE NAME = 'WEBEFORM_MASTER'")
                        If objEFromConfig > 0 Then
                            objDB.cmdExecuteNonQuery("DELETE FROM WEBEFORM_MASTER")
                        End If
                    Catch ex As Exception
                        WriteLogServer(ex.ToString)
                        If show_error = True Then
                            MessageBox.Show(ex.ToString)
                        End If
                    End Try
                End If

                ' Scan settings with FILE_SEPTR 4 are set to -1 before the barcode tables are
                ' emptied, so no scan setting is left using that separator once its barcode rows
                ' are gone.
                If deleteBarcodeScannerJob = True And strMode = "S" Then
                    Try
                        'BarcodeScanner
                        objBarcodeScanner = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM SYS.TABLES WHERE NAME = 'SCAN_BARCODE'")
                        If objBarcodeScanner > 0 Then
                            objDB.cmdExecuteNonQuery("UPDATE SCAN_SETTING SET FILE_SEPTR =-1,[OPTION]='-1' WHERE FILE_SEPTR=4")
                            objDB.cmdExecuteNonQuery("DELETE FROM SCAN_BARCODE")
                            objDB.cmdExecuteNonQuery("DELETE FROM SCAN_BARCODEMAP")
                        End If
                    Catch ex As Exception
                        WriteLogServer(ex.ToString)
                        If show_error = True Then
                            MessageBox.Show(ex.ToString)
                        End If
                    End Try
                End If
            End If

            ' Runs only after the no-named-key path set the flag, and only if USERMASTER has a
            ' USERTYPE column. With a read-only key, only rows with READONLYUSER 0 get USERTYPE 1.
            ' Without one, every row is updated.
            If blnConvertUsertoConcurrent Then
                Try
                    Dim hasUserType = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = 'USERMASTER' AND COLUMN_NAME = 'USERTYPE'")
                    If hasUserType > 0 Then
                        If blnReadonlyKeyEntered Then
                            objDB.cmdExecuteNonQuery("UPDATE USERMASTER SET USERTYPE=1 WHERE READONLYUSER=0")
                        Else
                            ' Rows corresponding to READONLYUSER True will convert to concurrent
                            objDB.cmdExecuteNonQuery("UPDATE USERMASTER SET USERTYPE=1")
                        End If
                    End If
                Catch ex As Exception
                    WriteLogServer(ex.ToString)
                    If show_error = True Then
                        MessageBox.Show(ex.ToString)
                    End If
                End Try
            End If


            'enable all feature after activate ultimate key
            If blnUltimate Then
                ' An ultimate licence switches on every feature flag, whatever the delete flags
                ' said.
                ShowEform = True
                ShowDigitalCertificate = True
                ShowEmailCapture = True
                blnAdvancedCapture = True
                ShowWorkFlow = True
                ShowExport = True
                ShowReport = True
                ShowAdvanceImport = True
                ShowExternalUser = True
                showExternalProperty = True
                ShowRetetion = True
                blnshowbarcode = True

                'Added on 21-AUG-2024
                If Not objSerMan Is Nothing Then
                    ' Only the top-level nodes of the server form's left tree are scanned, and
                    ' only when that form exists; in "OA" mode it may not have been created. A
                    ' node whose caption matches one of the listed resources is made visible.
                    ' Writing the caption back leaves the text as it was, and Node41 only gets its
                    ' caption rewritten.
                    For Each BNode As DevExpress.XtraTreeList.Nodes.TreeListNode In objSerMan.trvleft.Nodes

                        If BNode.Item(0).ToString = My.Resources.frmServer_trvLeft_Node41 Then
                            BNode.Item(0) = My.Resources.frmServer_trvLeft_Node41
                        ElseIf BNode.Item(0).ToString = My.Resources.frmServer_trvLeft_Node9_1 Then
                            BNode.Visible = True
                            BNode.Item(0) = My.Resources.frmServer_trvLeft_Node9_1
                        End If

                        If BNode.Item(0).ToString = My.Resources.frmServer_trvLeft_Node36 Then
                            BNode.Visible = True
                            BNode.Item(0) = My.Resources.frmServer_trvLeft_Node36
                        ElseIf BNode.Item(0).ToString = My.Resources.frmServer_trvLeft_Node35 Then
                            BNode.Visible = True
                            BNode.Item(0) = My.Resources.frmServer_trvLeft_Node35
                        End If

                        If BNode.Item(0).ToString = My.Resources.frmServer_trvLeft_Node37 Then
                            BNode.Visible = True
                            BNode.Item(0) = My.Resources.frmServer_trvLeft_Node37
                        ElseIf BNode.Item(0).ToString = My.Resources.frmServer_trvLeft_Node32 Then
                            BNode.Visible = True
                            BNode.Item(0) = My.Resources.frmServer_trvLeft_Node32
                        ElseIf BNode.Item(0).ToString = My.Resources.frmServer_trvLeft_Node33 Then
                            BNode.Visible = True
                            BNode.Item(0) = My.Resources.frmServer_trvLeft_Node33
                        ElseIf BNode.Item(0).ToString = My.Resources.frmServer_trvLeft_Node9_1 Then
                            BNode.Visible = True
                            BNode.Item(0) = My.Resources.frmServer_trvLeft_Node9_1
                        ElseIf BNode.Item(0).ToString = My.Resources.frmServer_trvLeft_Node34 Then
                            BNode.Visible = True
                            BNode.Item(0) = My.Resources.frmServer_trvLeft_Node34
                        ElseIf BNode.Item(0).ToString = My.Resources.frmServer_trvLeft_Node21 Then
                            BNode.Visible = True
                            BNode.Item(0) = My.Resources.frmServer_trvLeft_Node21
                        End If

                    Next
                End If

                showExternalProperty = True

            End If

            ' DialogResult OK tells the code that opened this form that activation completed.
            ' Every early exit leaves it unset.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            ' Any unexpected error is logged and shown only when show_error is set. The form stays
            ' open for another attempt.
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        Finally
            ' Runs on every exit, including the Exit Sub returns inside the Try. It re-enables the
            ' button and disposes the wait dialog if one was created.
            CmdActivate.Enabled = True
            If Not connWait Is Nothing Then connWait.Dispose()
        End Try
    End Sub
End Class
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
