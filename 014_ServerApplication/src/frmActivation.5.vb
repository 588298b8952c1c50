' Handles the activation dialog's Add Key button: it normalises the typed licence key into five
' parts and checks it against a fixed chain of key validators. A matching key either becomes a new
' row in the shared licTable grid source or, for the four literal trial strings, is written to the
' SYSDSBK registry key as a trial. The outcome depends on form state set earlier and on state left
' by previous clicks: strMode, the edition flags, chkActivateion, isNFR and the rows already in
' the grid. Each rejection shows a localised message and leaves the method before the grid is
' rebound.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DevExpress.XtraSpellChecker.Parser
Imports DevExpress.XtraEditors
Imports Microsoft.Win32
Imports GalbeRio

Partial Public Class frmActivation
    Inherits XtraForm

    ''' <summary>
    ''' Steps run in a fixed order: normalise and split the key, skip duplicates, read the trial
    ''' counter in mode "S", apply the Ultimate filter, and then use the first matching branch of
    ''' one ElseIf chain. Branch order matters because a key accepted by two validators only gets
    ''' the first branch. Any exception ends the click after logging, with no row added.
    ''' </summary>
    Private Sub cmdAddKey_Click(sender As Object, e As EventArgs) Handles cmdAddKey.Click

        ' Five slots, one per key group. A Split below replaces this array with one sized to the
        ' number of parts, so input with fewer than five groups makes later key(4) reads throw,
        ' and the Catch handles that.
        Dim key(4) As String
        Dim counter As Int16
        Dim length As Int16
        ' Stays 0 unless strMode is "S", where it is loaded from the registry counter. The trial
        ' branches only compare it against 2.
        Dim keycount As Integer = 0
        Try

            ' Removing every space lets "ABCDE FGHIJ ..." and "ABCDEFGHIJ..." reach validKey and
            ' the splitting logic in the same form. strInputKey is a form-level field, not a
            ' local.
            strInputKey = Replace(txtkey.Text, " ", "")
            ' A key rejected here shows LC5 and returns without clearing the text box, unlike most
            ' later rejections.
            If validKey() = False Then
                XtraMessageBox.Show(Me, MainModule.Message("LC5"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' A dash is checked before a tilde, so input that contains both is split on dashes
            ' only.
            If InStr(strInputKey, "-") > 0 Then
                key = strInputKey.Trim().Split("-"c)
            ElseIf InStr(strInputKey, "~") > 0 Then
                key = strInputKey.Trim().Split("~"c)
            Else
                ' With no separator the key is cut into five-character chunks. For 25 characters
                ' the loop starts at 1, 6, 11, 16 and 21 and fills key(0) to key(4). A shorter key
                ' leaves a short last chunk and unfilled slots. More than 25 characters pushes
                ' counter to 5, and the out-of-range write goes to the Catch.
                counter = 0
                length = strInputKey.Trim().Length
                For index As Int16 = 1 To length Step 5
                    key(counter) = Mid(strInputKey, index, 5)
                    counter += 1
                Next
            End If

            ' The grid stores keys joined with " - ", so the lookup uses the same format. An exact
            ' match ends the click silently, with no message and the text left in the box.
            If gvKeys.LocateByValue("KEY", String.Join(" - ", key)) >= 0 Then
                Exit Sub
            End If

            If strMode = "S" Then
                Dim strCNT As String
                Dim strVal As String = ""
                ' OpenSubKey returns Nothing when SYSDSBK is absent, so the chained GetValue then
                ' throws and the click ends in the Catch. The decrypted value must parse as an
                ' integer for CInt to succeed.
                strCNT = Registry.LocalMachine.OpenSubKey("Software\SYSDSBK", False).GetValue("CNT")
                Dim isOldScheme As Boolean = False
                keycount = CInt(ModMain.DecryptString(strCNT, strVal, isOldScheme))


            End If

            '*********Ultimate Concurrent Trail Key Validation*********

            If blnUltimate = True Then
                ' In Ultimate mode a key must pass one of these validators or equal one of the
                ' four literal trial strings. Any other key is rejected here before the main chain
                ' is reached. The literals are compared with the trimmed text box rather than
                ' strInputKey, so a literal typed with inner spaces does not match.
                If Not (ValidateKeyConcurrentUltimate(key(0), key(1), key(2), key(3), key(4)) = True Or ValidateKeyMelranexUltimateNFR(key(0), key(1), key(2), key(3), key(4)) = True _
               Or ValidateKeyMelranexUltimate(key(0), key(1), key(2), key(3), key(4)) = True Or ValidateKeyMelranexEnterpriseOCR(key(0), key(1), key(2), key(3), key(4)) = True _
               Or ValidateKeyMelranexReadOnlyUserEnterprise(key(0), key(1), key(2), key(3), key(4)) = True Or ValidateKeyMelranexExternalUser(key(0), key(1), key(2), key(3), key(4)) = True _
               Or ValidateKeyMelranexDigitalsignature(key(0), key(1), key(2), key(3), key(4)) = True _
               Or txtkey.Text.Trim = "DR6BZE5Y8WQ39X8721LTCA5GK" Or txtkey.Text.Trim = "DFJK6M1QA3XSRCGFBHJ895GF7" Or txtkey.Text.Trim = "XCBZ348DHSDSD4BNXC4QWE7CP" _
               Or txtkey.Text.Trim = "THGFRXED45CVTQGASDZ34SDJK" Or ValidateKeyAnalytical(key(0), key(1), key(2), key(3), key(4)) = True) Then
                    XtraMessageBox.Show(Me, MainModule.Message("LC5"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtkey.Text = ""
                    Exit Sub
                End If
            End If

            ' Receives the user count decoded from the key. Branches that do not decode a count
            ' store 0 instead.
            Dim day As Short = 0

            ' Trial keys are accepted only in mode "S" and only while the persisted counter is
            ' below 2. In other cases the trial strings fall through to the validator chain below.
            If (txtkey.Text.Trim = "DR6BZE5Y8WQ39X8721LTCA5GK" Or txtkey.Text.Trim = "DFJK6M1QA3XSRCGFBHJ895GF7") And strMode = "S" And keycount < 2 Then

                ' VB's Or evaluates both sides, so GetValue runs twice. When the value is missing,
                ' Nothing = "" is True in VB string comparison, so a missing value and an empty
                ' value both select the first trial slot.
                If Registry.LocalMachine.OpenSubKey("Software\SYSDSBK", False).GetValue("EXT1") Is Nothing Or Registry.LocalMachine.OpenSubKey("Software\SYSDSBK", False).GetValue("EXT1") = "" Then
                    ' Each value is encrypted before it is stored. CreateSubKey opens the existing
                    ' key for writing or creates it. INSTALLDATE records today in MM/dd/yyyy form,
                    ' and INSTALLFLAG is reset to an encrypted "FALSE".
                    strFlag = EncryptString(Format(Today, "MM/dd/yyyy"), "ENCRYPTION_KEY_PLACEHOLDER")
                    Dim regkey As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\SYSDSBK")
                    regkey.SetValue("INSTALLDATE", strFlag)

                    strFlag = EncryptString("FALSE", "ENCRYPTION_KEY_PLACEHOLDER")
                    Dim regkey1 As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\SYSDSBK")
                    regkey1.SetValue("INSTALLFLAG", strFlag)

                    ' The trial key itself goes into slot EXT1. That lets the EXT2 branch refuse
                    ' the same key a second time.
                    strFlag = EncryptString(txtkey.Text.Trim, "ENCRYPTION_KEY_PLACEHOLDER")
                    Dim regkey2 As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\SYSDSBK")
                    regkey2.SetValue("EXT1", strFlag)
                    ' The incremented count is written back as CNT. For example, keycount 0
                    ' becomes 1 here, a later second trial makes it 2, and after that the keycount
                    ' < 2 test above fails.
                    keycount += 1
                    strFlag = EncryptString(CStr(keycount), "ENCRYPTION_KEY_PLACEHOLDER")
                    Dim regkey3 As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\SYSDSBK")
                    regkey3.SetValue("CNT", strFlag)

                    ' These module-level values carry the trial result out of the dialog. This
                    ' branch sets a 30-day allowance.
                    MainModule.blnTrail = True
                    MainModule.leftDays = 30
                    ' Setting DialogResult closes a form shown with ShowDialog and returns OK to
                    ' its caller. No licTable row is added for a trial.
                    DialogResult = DialogResult.OK
                ElseIf Registry.LocalMachine.OpenSubKey("Software\SYSDSBK", False).GetValue("EXT2") Is Nothing Or Registry.LocalMachine.OpenSubKey("Software\SYSDSBK", False).GetValue("EXT2") = "" Then
                    ' Rejects reuse of the key already stored in EXT1. Only EXT1 is compared,
                    ' because EXT2 is empty at this point.
                    If DecryptString(Registry.LocalMachine.OpenSubKey("Software\SYSDSBK", False).GetValue("EXT1"), "", False) = txtkey.Text.Trim Then
                        XtraMessageBox.Show(Me, MainModule.Message("LC5"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtkey.Text = ""
                        Exit Sub
                    End If

                    strFlag = EncryptString(Format(Today, "MM/dd/yyyy"), "ENCRYPTION_KEY_PLACEHOLDER")
                    Dim regkey As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\SYSDSBK")
                    regkey.SetValue("INSTALLDATE", strFlag)

                    strFlag = EncryptString("FALSE", "ENCRYPTION_KEY_PLACEHOLDER")
                    Dim regkey1 As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\SYSDSBK")
                    regkey1.SetValue("INSTALLFLAG", strFlag)

                    strFlag = EncryptString(txtkey.Text.Trim, "ENCRYPTION_KEY_PLACEHOLDER")
                    Dim regkey2 As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\SYSDSBK")
                    regkey2.SetValue("EXT2", strFlag)
                    keycount += 1
                    strFlag = EncryptString(CStr(keycount), "ENCRYPTION_KEY_PLACEHOLDER")
                    Dim regkey3 As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\SYSDSBK")
                    regkey3.SetValue("CNT", strFlag)

                    MainModule.blnTrail = True
                    MainModule.leftDays = 30
                    DialogResult = DialogResult.OK

                Else
                    ' Both trial slots are taken, so no further trial activation is accepted.
                    XtraMessageBox.Show(Me, MainModule.Message("LC5"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtkey.Text = ""
                    Exit Sub
                End If
            ElseIf (txtkey.Text.Trim = "XCBZ348DHSDSD4BNXC4QWE7CP" Or txtkey.Text.Trim = "THGFRXED45CVTQGASDZ34SDJK") And strMode = "S" And keycount < 2 Then
                If Registry.LocalMachine.OpenSubKey("Software\SYSDSBK", False).GetValue("EXT1") Is Nothing Or Registry.LocalMachine.OpenSubKey("Software\SYSDSBK", False).GetValue("EXT1") = "" Then
                    ' The second pair of trial keys stores an install date backdated by 15 days
                    ' and sets leftDays to 15, instead of today and 30. Otherwise it follows the
                    ' same EXT1, EXT2 and CNT sequence as the branch above.
                    strFlag = EncryptString(Format(Today.AddDays(-15), "MM/dd/yyyy"), "ENCRYPTION_KEY_PLACEHOLDER")
                    Dim regkey As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\SYSDSBK")
                    regkey.SetValue("INSTALLDATE", strFlag)

                    strFlag = EncryptString("FALSE", "ENCRYPTION_KEY_PLACEHOLDER")
                    Dim regkey1 As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\SYSDSBK")
                    regkey1.SetValue("INSTALLFLAG", strFlag)

                    strFlag = EncryptString(txtkey.Text.Trim, "ENCRYPTION_KEY_PLACEHOLDER")
                    Dim regkey2 As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\SYSDSBK")
                    regkey2.SetValue("EXT1", strFlag)
                    keycount += 1
                    strFlag = EncryptString(CStr(keycount), "ENCRYPTION_KEY_PLACEHOLDER")
                    Dim regkey3 As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\SYSDSBK")
                    regkey3.SetValue("CNT", strFlag)

                    MainModule.blnTrail = True
                    MainModule.leftDays = 15
                    DialogResult = DialogResult.OK
                ElseIf Registry.LocalMachine.OpenSubKey("Software\SYSDSBK", False).GetValue("EXT2") Is Nothing Or Registry.LocalMachine.OpenSubKey("Software\SYSDSBK", False).GetValue("EXT2") = "" Then
                    If DecryptString(Registry.LocalMachine.OpenSubKey("Software\SYSDSBK", False).GetValue("EXT1"), "", False) = txtkey.Text.Trim Then
                        XtraMessageBox.Show(Me, MainModule.Message("LC5"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtkey.Text = ""
                        Exit Sub
                    End If

                    strFlag = EncryptString(Format(Today.AddDays(-15), "MM/dd/yyyy"), "ENCRYPTION_KEY_PLACEHOLDER")
                    Dim regkey As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\SYSDSBK")
                    regkey.SetValue("INSTALLDATE", strFlag)

                    strFlag = EncryptString("FALSE", "ENCRYPTION_KEY_PLACEHOLDER")
                    Dim regkey1 As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\SYSDSBK")
                    regkey1.SetValue("INSTALLFLAG", strFlag)

                    strFlag = EncryptString(txtkey.Text.Trim, "ENCRYPTION_KEY_PLACEHOLDER")
                    Dim regkey2 As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\SYSDSBK")
                    regkey2.SetValue("EXT2", strFlag)
                    keycount += 1
                    strFlag = EncryptString(CStr(keycount), "ENCRYPTION_KEY_PLACEHOLDER")
                    Dim regkey3 As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\SYSDSBK")
                    regkey3.SetValue("CNT", strFlag)

                    MainModule.blnTrail = True
                    MainModule.leftDays = 15
                    DialogResult = DialogResult.OK

                Else
                    XtraMessageBox.Show(Me, MainModule.Message("LC5"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtkey.Text = ""
                    Exit Sub
                End If

                'Server key validation
            ElseIf ValidateKeyOCR(key(0), key(1), key(2), key(3), key(4)) And blnEnterpriseEdition = False Then
                ' Add-on style keys like this OCR key cannot be the first key in mode "S". While
                ' the grid has no rows they are refused with LC16 so that a main key is entered
                ' first. OCR keys are accepted here only when blnEnterpriseEdition is False.
                If strMode = "S" AndAlso gvKeys.RowCount = 0 Then
                    XtraMessageBox.Show(Me, MainModule.Message("LC16"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtkey.Text = ""
                    Exit Sub
                End If
                ' dataRow is a form-level field reused by every branch. OCR rows carry no user
                ' count, so KEYCOUNT is 0 and adds nothing to the grid total.
                dataRow = licTable.NewRow
                dataRow("TYPE") = "OCR"
                dataRow("KEY") = String.Join(" - ", key)
                dataRow("KEYCOUNT") = 0
                licTable.Rows.Add(dataRow)

            ElseIf ValidateKeyMelranexEnterpriseOCR(key(0), key(1), key(2), key(3), key(4)) And (blnEnterpriseEdition Or blnUltimate) Then
                If strMode = "S" AndAlso gvKeys.RowCount = 0 Then
                    XtraMessageBox.Show(Me, MainModule.Message("LC16"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtkey.Text = ""
                    Exit Sub
                End If
                dataRow = licTable.NewRow
                dataRow("TYPE") = "OCR"
                dataRow("KEY") = String.Join(" - ", key)
                dataRow("KEYCOUNT") = 0
                licTable.Rows.Add(dataRow)

            ElseIf ValidateKey(key(0), key(1), key(2), key(3), key(4)) And blnEnterpriseEdition = False Then
                ' Once an NFR key has been accepted, either through the NFR flag or through isNFR
                ' set by the NFR branches below, a standard server key is refused.
                If NFR = True Or isNFR = True Then
                    XtraMessageBox.Show(Me, MainModule.Message("LC5"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtkey.Text = ""
                    Exit Sub
                End If
                ' In mode "OA" the key is checked without separators, as five concatenated groups,
                ' against keys already registered. A match is refused with LC3.
                If strMode = "OA" Then
                    If serverKeyExist(key(0) & key(1) & key(2) & key(3) & key(4)) Then
                        XtraMessageBox.Show(Me, MainModule.Message("LC3"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtkey.Text = ""
                        Exit Sub
                    End If
                End If

                dataRow = licTable.NewRow
                dataRow("TYPE") = "SB"
                dataRow("KEY") = String.Join(" - ", key)
                ' The user count is read from four key characters. Each character is shifted down
                ' by a fixed offset and parsed by Val as one digit, and the results are combined
                ' as thousands, hundreds, tens and units. For example, shifted characters "0",
                ' "0", "2" and "5" give 0*1000 + 0*100 + 2*10 + 5 = 25. A shifted character that
                ' is not a digit makes Val return 0 for that place.
                day = Val(Chr(Asc(Mid(key(4), 4, 1)) - 20))
                day = day * 1000 + 100 * Val(Chr(Asc(Mid(key(3), 4, 1)) - 20)) + 10 * Val(Chr(Asc(Mid(key(1), 5, 1)) - 20)) + Val(Chr(Asc(Mid(key(0), 4, 1)) - 20))
                dataRow("KEYCOUNT") = day
                licTable.Rows.Add(dataRow)
                ' chkActivateion records the main key class so that a later NFR key can be refused
                ' when this class is already active.
                chkActivateion = "SB"
                If strMode = "S" Then
                    ' strFirstKey is written only while empty, so it keeps the class of the first
                    ' main key accepted in mode "S".
                    If strFirstKey = "" Then
                        strFirstKey = "DVSBKEY"
                    End If
                End If
                If strMode = "S" Then
                    blnNameKeyEnterd = True
                End If
            ElseIf ValidateKeyMelranexEnterprise(key(0), key(1), key(2), key(3), key(4)) And blnEnterpriseEdition Then
                If strMode = "OA" Then
                    If serverKeyExist(key(0) & key(1) & key(2) & key(3) & key(4)) Then
                        XtraMessageBox.Show(Me, MainModule.Message("LC3"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtkey.Text = ""
                        Exit Sub
                    End If
                End If
                dataRow = licTable.NewRow
                dataRow("TYPE") = "ENTERPRISE"
                dataRow("KEY") = String.Join(" - ", key)
                ' Same four-digit decoding as the SB branch, but with different character
                ' positions and an offset of 18.
                day = Val(Chr(Asc(Mid(key(2), 3, 1)) - 18))
                day = day * 1000 + 100 * Val(Chr(Asc(Mid(key(1), 4, 1)) - 18)) + 10 * Val(Chr(Asc(Mid(key(3), 4, 1)) - 18)) + Val(Chr(Asc(Mid(key(4), 4, 1)) - 18))
                dataRow("KEYCOUNT") = day
                licTable.Rows.Add(dataRow)
                chkActivateion = "ENTERPRISE"
                If strMode = "S" Then
                    If strFirstKey = "" Then
                        strFirstKey = "DVSBKEY"
                    End If
                End If
                If strMode = "S" Then
                    blnNameKeyEnterd = True
                End If

            ElseIf ValidateKeyMelranexEnterpriseNFR(key(0), key(1), key(2), key(3), key(4)) = True Then
                'Server administration activity
                If chkActivateion = "SB" Or chkActivateion = "ENTERPRISE" Or chkActivateion = "DVSBULTIMATE" Then
                    ' NFR keys and full main keys exclude each other. This check refuses NFR after
                    ' SB, ENTERPRISE or DVSBULTIMATE, and the SB branch refuses SB after NFR. This
                    ' rejection does not clear the text box.
                    XtraMessageBox.Show(Me, MainModule.Message("LC15"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                If strMode = "OA" Then
                    If serverKeyExist(key(0) & key(1) & key(2) & key(3) & key(4)) Then
                        XtraMessageBox.Show(Me, MainModule.Message("LC3"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtkey.Text = ""
                        Exit Sub
                    End If
                End If
                ' isNFR is set before the row is added and persists on the form, so later SB key
                ' attempts in the same session are refused.
                isNFR = True
                dataRow = licTable.NewRow
                dataRow("TYPE") = "NFR"
                dataRow("KEY") = String.Join(" - ", key)
                ' This NFR count uses an offset of 21, and two of its digits come from the same
                ' group, key(4).
                day = Val(Chr(Asc(Mid(key(4), 5, 1)) - 21))
                day = day * 1000 + 100 * Val(Chr(Asc(Mid(key(4), 4, 1)) - 21)) + 10 * Val(Chr(Asc(Mid(key(1), 1, 1)) - 21)) + Val(Chr(Asc(Mid(key(0), 3, 1)) - 21))
                dataRow("KEYCOUNT") = day
                licTable.Rows.Add(dataRow)

                chkActivateion = "NFR"
                If strMode = "S" Then
                    If strFirstKey = "" Then
                        strFirstKey = "DVSBKEY"
                    End If
                End If
                If strMode = "S" Then
                    blnNameKeyEnterd = True
                End If
            ElseIf ValidateKeyMelranexUltimateNFR(key(0), key(1), key(2), key(3), key(4)) = True Then
                'Server administration activity
                If chkActivateion = "SB" Or chkActivateion = "ENTERPRISE" Or chkActivateion = "DVSBULTIMATE" Then
                    ' Same mutual-exclusion check as the enterprise NFR branch above.
                    XtraMessageBox.Show(Me, MainModule.Message("LC15"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                If strMode = "OA" Then
                    If serverKeyExist(key(0) & key(1) & key(2) & key(3) & key(4)) Then
                        XtraMessageBox.Show(Me, MainModule.Message("LC3"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtkey.Text = ""
                        Exit Sub
                    End If
                End If
                isNFR = True
                dataRow = licTable.NewRow
                dataRow("TYPE") = "NFR"
                dataRow("KEY") = String.Join(" - ", key)
                ' Three of the four count digits come from key(3), with an offset of 18.
                day = Val(Chr(Asc(Mid(key(3), 2, 1)) - 18))
                day = day * 1000 + 100 * Val(Chr(Asc(Mid(key(3), 4, 1)) - 18)) + 10 * Val(Chr(Asc(Mid(key(3), 1, 1)) - 18)) + Val(Chr(Asc(Mid(key(2), 5, 1)) - 18))
                dataRow("KEYCOUNT") = day
                licTable.Rows.Add(dataRow)

                chkActivateion = "NFR"
                If strMode = "S" Then
                    If strFirstKey = "" Then
                        strFirstKey = "DVSBKEY"
                    End If
                End If
                If strMode = "S" Then
                    blnNameKeyEnterd = True
                End If



            ElseIf ValidateKeyMelranexEnterpriseWEB(key(0), key(1), key(2), key(3), key(4)) Then
                ' WEB keys have no edition check, unlike most other branches. They are refused
                ' only when they would be the first row in mode "S".
                If strMode = "S" AndAlso gvKeys.RowCount = 0 Then
                    XtraMessageBox.Show(Me, MainModule.Message("LC16"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtkey.Text = ""
                    Exit Sub
                End If
                dataRow = licTable.NewRow
                dataRow("TYPE") = "WEB"
                dataRow("KEY") = String.Join(" - ", key)
                dataRow("KEYCOUNT") = 0
                licTable.Rows.Add(dataRow)
            ElseIf ValidateKeyMelranexReadOnlyUserEnterprise(key(0), key(1), key(2), key(3), key(4)) And (blnEnterpriseEdition Or blnUltimate) Then
                If strMode = "S" AndAlso gvKeys.RowCount = 0 Then
                    XtraMessageBox.Show(Me, MainModule.Message("LC16"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtkey.Text = ""
                    Exit Sub
                End If
                dataRow = licTable.NewRow
                dataRow("TYPE") = "READONLYUSER"
                dataRow("KEY") = String.Join(" - ", key)
                ' Read-only user count, decoded with an offset of 17 and the same
                ' thousands-to-units weighting.
                day = Val(Chr(Asc(Mid(key(1), 3, 1)) - 17))
                day = day * 1000 + 100 * Val(Chr(Asc(Mid(key(1), 1, 1)) - 17)) + 10 * Val(Chr(Asc(Mid(key(0), 4, 1)) - 17)) + Val(Chr(Asc(Mid(key(2), 5, 1)) - 17))
                dataRow("KEYCOUNT") = day
                licTable.Rows.Add(dataRow)
                If strMode = "S" Then
                    ' Set only in mode "S", after the row is added.
                    blnReadonlyKeyEntered = True
                End If
            ElseIf ValidateKeyMelranexExternalUser(key(0), key(1), key(2), key(3), key(4)) And (blnEnterpriseEdition Or blnUltimate) Then
                If strMode = "S" AndAlso gvKeys.RowCount = 0 Then
                    XtraMessageBox.Show(Me, MainModule.Message("LC16"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtkey.Text = ""
                    Exit Sub
                End If
                dataRow = licTable.NewRow
                dataRow("TYPE") = "EXTERNALUSER"
                dataRow("KEY") = String.Join(" - ", key)
                ' External-user keys decode a count with an offset of 19 but set no form flag.
                day = Val(Chr(Asc(Mid(key(2), 3, 1)) - 19))
                day = day * 1000 + 100 * Val(Chr(Asc(Mid(key(2), 5, 1)) - 19)) + 10 * Val(Chr(Asc(Mid(key(1), 3, 1)) - 19)) + Val(Chr(Asc(Mid(key(0), 4, 1)) - 19))
                dataRow("KEYCOUNT") = day
                licTable.Rows.Add(dataRow)
            ElseIf ValidateKeyMelranexReadOnlyUserSB(key(0), key(1), key(2), key(3), key(4)) And blnEnterpriseEdition = False Then
                If strMode = "S" AndAlso gvKeys.RowCount = 0 Then
                    XtraMessageBox.Show(Me, MainModule.Message("LC16"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtkey.Text = ""
                    Exit Sub
                End If
                dataRow = licTable.NewRow
                dataRow("TYPE") = "READONLYUSER"
                dataRow("KEY") = String.Join(" - ", key)

                ' This SB-edition read-only key stores the same TYPE, READONLYUSER, as the
                ' enterprise variant, so the two share one grid type.
                day = Val(Chr(Asc(Mid(key(4), 4, 1)) - 20))
                day = day * 1000 + 100 * Val(Chr(Asc(Mid(key(2), 1, 1)) - 20)) + 10 * Val(Chr(Asc(Mid(key(1), 3, 1)) - 20)) + Val(Chr(Asc(Mid(key(3), 3, 1)) - 20))
                dataRow("KEYCOUNT") = day
                licTable.Rows.Add(dataRow)
            ElseIf ValidateKeyEForms(key(0), key(1), key(2), key(3), key(4)) Then
                If strMode = "S" AndAlso gvKeys.RowCount = 0 Then
                    XtraMessageBox.Show(Me, MainModule.Message("LC16"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtkey.Text = ""
                    Exit Sub
                End If
                ' The eForms key sets blneFormskey and ShowEform. In mode "S" it also clears
                ' deleteEFormsJob.
                blneFormskey = True
                dataRow = licTable.NewRow
                dataRow("TYPE") = "EFORMSADDON"
                dataRow("KEY") = String.Join(" - ", key)
                dataRow("KEYCOUNT") = 0
                licTable.Rows.Add(dataRow)
                ShowEform = True
                If strMode = "S" Then
                    deleteEFormsJob = False
                End If

            ElseIf ValidateKeyBarcodeScanner(key(0), key(1), key(2), key(3), key(4)) Then
                If strMode = "S" AndAlso gvKeys.RowCount = 0 Then
                    XtraMessageBox.Show(Me, MainModule.Message("LC16"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtkey.Text = ""
                    Exit Sub
                End If
                ' The barcode branch sets the same blneFormskey and deleteEFormsJob values as the
                ' eForms branch, plus its own blnshowbarcode flag.
                blneFormskey = True
                dataRow = licTable.NewRow
                dataRow("TYPE") = "BARCODE"
                dataRow("KEY") = String.Join(" - ", key)
                dataRow("KEYCOUNT") = 0
                licTable.Rows.Add(dataRow)
                blnshowbarcode = True
                If strMode = "S" Then
                    deleteEFormsJob = False
                End If

            ElseIf ValidateKeyEmailCapture(key(0), key(1), key(2), key(3), key(4)) Then
                If strMode = "S" AndAlso gvKeys.RowCount = 0 Then
                    XtraMessageBox.Show(Me, MainModule.Message("LC16"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtkey.Text = ""
                    Exit Sub
                End If
                dataRow = licTable.NewRow
                dataRow("TYPE") = "EMAILADDON"
                dataRow("KEY") = String.Join(" - ", key)
                dataRow("KEYCOUNT") = 0
                licTable.Rows.Add(dataRow)
                ' The email-capture branch sets ShowEmailCapture, and in mode "S" it clears
                ' deleteBarcodeScannerJob.
                ShowEmailCapture = True
                If strMode = "S" Then
                    deleteBarcodeScannerJob = False
                End If

            ElseIf ValidateKeyAdvancedCapture(key(0), key(1), key(2), key(3), key(4)) Then
                If strMode = "S" AndAlso gvKeys.RowCount = 0 Then
                    XtraMessageBox.Show(Me, MainModule.Message("LC16"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtkey.Text = ""
                    Exit Sub
                End If
                dataRow = licTable.NewRow
                dataRow("TYPE") = "IMPORT"
                dataRow("KEY") = String.Join(" - ", key)
                dataRow("KEYCOUNT") = 0
                licTable.Rows.Add(dataRow)
                If strMode = "S" Then
                    ' Only the advanced-import flag is touched, and only in mode "S".
                    deleteAdvancedImport = False
                End If

            ElseIf ValidateKeyAnalytical(key(0), key(1), key(2), key(3), key(4)) Then
                If strMode = "S" AndAlso gvKeys.RowCount = 0 Then
                    XtraMessageBox.Show(Me, MainModule.Message("LC16"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtkey.Text = ""
                    Exit Sub
                End If
                dataRow = licTable.NewRow
                dataRow("TYPE") = "ANALYTICS"
                dataRow("KEY") = String.Join(" - ", key)
                dataRow("KEYCOUNT") = 0
                ' Analytics rows add 0 to the user total.
                licTable.Rows.Add(dataRow)

            ElseIf ValidateKeyAPI(key(0), key(1), key(2), key(3), key(4)) Then
                If strMode = "S" AndAlso gvKeys.RowCount = 0 Then
                    XtraMessageBox.Show(Me, MainModule.Message("LC16"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtkey.Text = ""
                    Exit Sub
                End If
                dataRow = licTable.NewRow
                dataRow("TYPE") = "API Addon"
                dataRow("KEY") = String.Join(" - ", key)
                dataRow("KEYCOUNT") = 0
                ' API add-on rows carry KEYCOUNT 0 and change no form flags.
                licTable.Rows.Add(dataRow)
            ElseIf ValidateKeyExternalIndexAddon(key(0), key(1), key(2), key(3), key(4)) Then
                If strMode = "S" AndAlso gvKeys.RowCount = 0 Then
                    XtraMessageBox.Show(Me, MainModule.Message("LC16"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtkey.Text = ""
                    Exit Sub
                End If
                dataRow = licTable.NewRow
                dataRow("TYPE") = "EXTINDEX"
                dataRow("KEY") = String.Join(" - ", key)
                dataRow("KEYCOUNT") = 0
                licTable.Rows.Add(dataRow)
                If strMode = "S" Then
                    ' External-index keys clear deleteExternalIndex in mode "S".
                    deleteExternalIndex = False
                End If


            ElseIf ValidateKeyMelranexConcurrentlicense(key(0), key(1), key(2), key(3), key(4)) Then
                ' The enterprise concurrent key is refused outside the Enterprise edition. Its SB
                ' counterpart below applies the opposite test.
                If blnEnterpriseEdition = False Then
                    XtraMessageBox.Show(Me, MainModule.Message("LC5"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtkey.Text = ""
                    Exit Sub
                End If
                If strMode = "OA" Then
                    ' Concurrent keys are checked for duplicates with ConcKeyExist, not
                    ' serverKeyExist.
                    If ConcKeyExist(key(0) & key(1) & key(2) & key(3) & key(4)) Then
                        XtraMessageBox.Show(Me, MainModule.Message("LC3"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtkey.Text = ""
                        Exit Sub
                    End If
                End If

                dataRow = licTable.NewRow
                dataRow("TYPE") = "CONCUSERSENT"
                dataRow("KEY") = String.Join(" - ", key)
                ' The concurrent-user count is decoded with an offset of 19.
                day = Val(Chr(Asc(Mid(key(3), 5, 1)) - 19))
                day = day * 1000 + 100 * Val(Chr(Asc(Mid(key(2), 5, 1)) - 19)) + 10 * Val(Chr(Asc(Mid(key(0), 3, 1)) - 19)) + Val(Chr(Asc(Mid(key(0), 5, 1)) - 19))
                dataRow("KEYCOUNT") = day
                licTable.Rows.Add(dataRow)
                If strMode = "S" Then
                    If strFirstKey = "" Then
                        ' A concurrent key recorded first marks strFirstKey as CONCKEY, unless a
                        ' main key already set it.
                        strFirstKey = "CONCKEY"
                    End If
                End If
                If strMode = "S" Then
                    blnConcKeyEntered = True
                End If
            ElseIf ValidateKeyMelranexConcurrentlicense_SB(key(0), key(1), key(2), key(3), key(4)) Then
                ' The SB concurrent key is accepted only when blnEnterpriseEdition is False.
                If blnEnterpriseEdition = True Then
                    XtraMessageBox.Show(Me, MainModule.Message("LC5"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtkey.Text = ""
                    Exit Sub
                End If
                If strMode = "OA" Then
                    If ConcKeyExist(key(0) & key(1) & key(2) & key(3) & key(4)) Then
                        XtraMessageBox.Show(Me, MainModule.Message("LC3"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtkey.Text = ""
                        Exit Sub
                    End If
                End If

                dataRow = licTable.NewRow
                dataRow("TYPE") = "CONCUSERSSB"
                dataRow("KEY") = String.Join(" - ", key)
                ' The same character, key(4) position 2, feeds both the thousands and the hundreds
                ' place, so those two digits always match. A shifted "0" gives 0 in both places.
                day = Val(Chr(Asc(Mid(key(4), 2, 1)) - 19))
                day = day * 1000 + 100 * Val(Chr(Asc(Mid(key(4), 2, 1)) - 19)) + 10 * Val(Chr(Asc(Mid(key(2), 1, 1)) - 19)) + Val(Chr(Asc(Mid(key(4), 1, 1)) - 19))
                dataRow("KEYCOUNT") = day
                licTable.Rows.Add(dataRow)
                If strMode = "S" Then
                    If strFirstKey = "" Then
                        strFirstKey = "CONCKEY"
                    End If
                End If
                If strMode = "S" Then
                    blnConcKeyEntered = True
                End If

            ElseIf ValidateKeyMelranexDigitalsignature(key(0), key(1), key(2), key(3), key(4)) Then
                ' Digital-signature keys decode a user count but, unlike OCR and WEB, still
                ' require an existing row in mode "S".
                If strMode = "S" AndAlso gvKeys.RowCount = 0 Then
                    XtraMessageBox.Show(Me, MainModule.Message("LC16"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtkey.Text = ""
                    Exit Sub
                End If
                dataRow = licTable.NewRow
                dataRow("TYPE") = "DIGITALCERT"
                dataRow("KEY") = String.Join(" - ", key)
                day = Val(Chr(Asc(Mid(key(2), 4, 1)) - 19))
                day = day * 1000 + 100 * Val(Chr(Asc(Mid(key(3), 2, 1)) - 19)) + 10 * Val(Chr(Asc(Mid(key(1), 1, 1)) - 19)) + Val(Chr(Asc(Mid(key(1), 3, 1)) - 19))
                dataRow("KEYCOUNT") = day
                licTable.Rows.Add(dataRow)

            ElseIf ValidateKeyMelranexUltimate(key(0), key(1), key(2), key(3), key(4)) = True And blnUltimate Then
                'Server administration activity
                If strMode = "OA" Then
                    ' The Ultimate server key is accepted only with blnUltimate set. It runs the
                    ' same "OA" duplicate check as the other main keys and records DVSBULTIMATE in
                    ' chkActivateion.
                    If serverKeyExist(key(0) & key(1) & key(2) & key(3) & key(4)) Then
                        XtraMessageBox.Show(Me, MainModule.Message("LC3"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtkey.Text = ""
                        Exit Sub
                    End If
                End If
                dataRow = licTable.NewRow
                dataRow("TYPE") = "DVSBULTIMATE"
                dataRow("KEY") = String.Join(" - ", key)
                ' The Ultimate count is decoded with an offset of 18.
                day = Val(Chr(Asc(Mid(key(2), 4, 1)) - 18))
                day = day * 1000 + 100 * Val(Chr(Asc(Mid(key(3), 5, 1)) - 18)) + 10 * Val(Chr(Asc(Mid(key(1), 5, 1)) - 18)) + Val(Chr(Asc(Mid(key(0), 4, 1)) - 18))
                dataRow("KEYCOUNT") = day
                licTable.Rows.Add(dataRow)
                chkActivateion = "DVSBULTIMATE"
                If strMode = "S" Then
                    If strFirstKey = "" Then
                        strFirstKey = "DVSBKEY"
                    End If
                End If
                If strMode = "S" Then
                    blnNameKeyEnterd = True
                End If
            ElseIf ValidateKeyConcurrentUltimate(key(0), key(1), key(2), key(3), key(4)) = True And blnUltimate Then
                'Server administration activity
                If strMode = "OA" Then
                    ' Concurrent Ultimate keys use ConcKeyExist for the "OA" duplicate check.
                    If ConcKeyExist(key(0) & key(1) & key(2) & key(3) & key(4)) Then
                        XtraMessageBox.Show(Me, MainModule.Message("LC3"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtkey.Text = ""
                        Exit Sub
                    End If
                End If
                dataRow = licTable.NewRow
                dataRow("TYPE") = "CONCULTIMATE"
                dataRow("KEY") = String.Join(" - ", key)
                ' The CONCULTIMATE count is decoded with an offset of 18.
                day = Val(Chr(Asc(Mid(key(1), 4, 1)) - 18))
                day = day * 1000 + 100 * Val(Chr(Asc(Mid(key(3), 4, 1)) - 18)) + 10 * Val(Chr(Asc(Mid(key(2), 5, 1)) - 18)) + Val(Chr(Asc(Mid(key(3), 1, 1)) - 18))
                dataRow("KEYCOUNT") = day
                licTable.Rows.Add(dataRow)
                ' This value is not among those the NFR branches test, so an NFR key can still
                ' follow a CONCULTIMATE key.
                chkActivateion = "CONCULTIMATE"
                If strMode = "S" Then
                    If strFirstKey = "" Then
                        strFirstKey = "CONCKEY"
                    End If
                End If
                If strMode = "S" Then
                    blnConcKeyEntered = True
                End If
            Else
                ' No validator matched, or a matching validator's edition condition failed, so the
                ' key is refused with LC5.
                XtraMessageBox.Show(Me, MainModule.Message("LC5"), ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.txtkey.Text = ""
                Exit Sub
            End If
            ' Rebinding after every accepted key refreshes the grid and reapplies column settings.
            ' The trial branches also reach this point, because they end without Exit Sub.
            gdKeys.DataSource = licTable
            gvKeys.Columns("KEY").Caption = My.Resources.Grid_Cap_Actkey
            gvKeys.Columns("TYPE").Visible = False
            ' KEYCOUNT is shown as the user count column, and TYPE stays hidden but remains
            ' available to the validation above.
            gvKeys.Columns("KEYCOUNT").Visible = True
            gvKeys.Columns("KEYCOUNT").Caption = My.Resources.Grid_Cap_NoUsers
            gvKeys.Columns("KEYCOUNT").AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            gvKeys.Columns("KEYCOUNT").Width = 80
            gvKeys.Columns("KEYCOUNT").SummaryItem.FieldName = "KEYCOUNT"
            ' The footer sums KEYCOUNT across all rows, so rows that store 0 add nothing to the
            ' total shown.
            gvKeys.Columns("KEYCOUNT").SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
            gvKeys.Columns("KEYCOUNT").SummaryItem.DisplayFormat = My.Resources.FrmActivation_Totalusers + " {0}"
            ' The input box is cleared only on success. Most rejection paths clear it on their own
            ' before exiting.
            txtkey.Text = ""

        Catch ex As Exception
            ' Any exception, including a missing registry key, a failed CInt or a short key array,
            ' is logged. It is shown to the user only when show_error is set.
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

End Class
