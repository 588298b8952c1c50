' Drives the server's activation dialog and the licence checks around it. On load the form binds
' an empty key table to its grid and shows the trial options only during a server-mode trial. Its
' buttons close the dialog with Ignore, Cancel or OK so the caller can tell how it ended.
' getActivationStatus sends a key to the licensing web service, reads the STATUS and TYPEDATE
' response headers and records a successful server activation in the registry.
' showHideAddonFeatures decrypts each stored add-on key with CpuId, validates it, and sets the
' shared Show* flags and the matching nodes in the server manager's navigation tree.
Imports System.Net
Imports System.Net.NetworkInformation
Imports DevExpress.XtraEditors
Imports Microsoft.Win32
Imports System.Management
Imports GalbeRio

Partial Public Class frmActivation
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Builds the empty schema for the key grid: KEY and TYPE as strings, KEYCOUNT as a 16-bit
    ''' integer. If building it throws, the error is logged and the function returns Nothing, so the
    ''' grid gets no source.
    ''' </summary>
    Function licenseTable() As DataTable
        Try
            Dim dt As New DataTable()
            Dim dc(2) As DataColumn
            dc(0) = New DataColumn("KEY", Type.GetType("System.String"))
            dc(1) = New DataColumn("TYPE", Type.GetType("System.String"))
            dc(2) = New DataColumn("KEYCOUNT", Type.GetType("System.Int16"))
            dt.Columns.AddRange(dc)
            licenseTable = dt
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function

    Private Sub frmActivation_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            LoadApplicationIcon(Me)
            ' licTable is the shared table the grid shows; it is rebuilt on each load, so keys
            ' listed during an earlier showing do not carry over.
            licTable = licenseTable()
            gdKeys.DataSource = licTable
            ' Continue trial is offered only while the trial runs (IsRegister set blnTrail).
            btnContinueTrial.Visible = blnTrail AndAlso strMode = "S"
            ' The extend link follows the button, so both appear together and only in server mode
            ' during a trial.
            lnkExtendTrial.Visible = btnContinueTrial.Visible
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>Goes on with the trial: Ignore tells the start that no key was entered.</summary>
    Private Sub btnContinueTrial_Click(sender As Object, e As EventArgs) Handles btnContinueTrial.Click
        Me.DialogResult = DialogResult.Ignore
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        ' Cancel lets the caller tell an abandoned activation apart from Ignore (continue the
        ' trial) and OK (trial extended).
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub lnkExtendTrial_OpenLink(sender As Object, e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles lnkExtendTrial.OpenLink
        Try

            Dim frm As New frmExtendTrial

            ' Only an OK result from the extension dialog counts. Any other result clears
            ' blnTrail, so the trial is treated as over while this form stays open.
            If frm.ShowDialog() = DialogResult.OK Then
                blnTrail = True
                ' When this form is shown as a dialog, setting DialogResult closes it with OK, so
                ' no Close call is needed here.
                Me.DialogResult = DialogResult.OK

            Else
                blnTrail = False
            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides the two navigation nodes whose captions match the Node35 and Node36 resource
    ''' strings, and records the state in ShowEmailCapture. Nodes are matched by the text in column
    ''' 0 of the root nodes of objSerMan.trvleft, and SetValue writes the same caption back. Because
    ''' the function has no return type, it returns Nothing.
    ''' </summary>
    Function setEmailCapture(bln As Boolean)
        Try
            For Each trvNode As DevExpress.XtraTreeList.Nodes.TreeListNode In objSerMan.trvleft.Nodes
                If trvNode.GetValue(0).ToString = My.Resources.frmServer_trvLeft_Node36 Then
                    trvNode.Visible = bln
                    trvNode.SetValue(0, My.Resources.frmServer_trvLeft_Node36)
                ElseIf trvNode.GetValue(0).ToString = My.Resources.frmServer_trvLeft_Node35 Then
                    trvNode.Visible = bln
                    trvNode.SetValue(0, My.Resources.frmServer_trvLeft_Node35)
                End If
            Next
            ShowEmailCapture = bln
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Re-evaluates five add-on licences in a fixed order: email capture, e-forms, advanced
    ''' capture, digital signature and external index. Each block reads one encrypted value from the
    ''' server registry key, decrypts it with CpuId, cuts it into five-character parts and validates
    ''' them, then sets its flag and adjusts tree nodes. Any exception, such as OpenSubKey returning
    ''' Nothing for a missing key, jumps to the Catch, so the later blocks are skipped and their
    ''' flags keep their earlier values.
    ''' </summary>
    Sub showHideAddonFeatures()
        Try
            Dim strKeyParts() As String
            ' ReDim with bound 4 gives five slots, indexes 0 to 4, one for each validator
            ' argument. Every block below reuses this array and resets only z, so any slot a
            ' shorter key does not reach keeps the previous key's chunk.
            ReDim strKeyParts(4)
            Dim z As Integer = 0
            Dim regEmail As String = CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVECKEY"))
            Dim strTemp As String, strKey As String
            ' In VB a Nothing string compares equal to "", so an absent value and an empty value
            ' both take the Else branch.
            If Not regEmail Is Nothing And regEmail <> "" Then
                strKey = DecryptString(regEmail, CpuId, False)
                Dim strkeycode As Integer = strKey.Trim.Length
                Dim p As Integer = 1
                ' Walks the decrypted key in steps of five. A 25-character key gives p = 1, 6, 11,
                ' 16 and 21, fills parts 0 to 4, and stops at p = 26. The length is taken after
                ' Trim, but Mid reads the untrimmed string.
                While (p <= strkeycode)
                    strTemp = Mid(strKey, p, 5)
                    strKeyParts(z) = strTemp
                    z += 1
                    p = p + 5
                End While
                If strKey IsNot Nothing Then
                    ' A valid email capture key only sets the flag and changes no nodes in this
                    ' block; an invalid one also adjusts the tree.
                    If ValidateKeyEmailCapture(strKeyParts(0), strKeyParts(1), strKeyParts(2), strKeyParts(3), strKeyParts(4)) = True Then
                        ShowEmailCapture = True
                    Else
                        ShowEmailCapture = False

                        For Each trvNode As DevExpress.XtraTreeList.Nodes.TreeListNode In objSerMan.trvleft.Nodes
                            If trvNode.GetValue(0).ToString = My.Resources.frmServer_trvLeft_Node36 Then
                                ' Node36 stays visible for the Ultimate or Enterprise edition even
                                ' without a valid email capture key. Otherwise it takes
                                ' ShowEmailCapture, which is False here, while Node35 is always
                                ' hidden.
                                trvNode.Visible = IIf(blnUltimate = True OrElse blnEnterpriseEdition = True, True, ShowEmailCapture)
                                trvNode.SetValue(0, My.Resources.frmServer_trvLeft_Node36)
                            ElseIf trvNode.GetValue(0).ToString = My.Resources.frmServer_trvLeft_Node35 Then
                                trvNode.Visible = False
                                trvNode.SetValue(0, My.Resources.frmServer_trvLeft_Node35)
                            End If
                        Next
                    End If
                End If
            Else
                ShowEmailCapture = False
                If Not objSerMan Is Nothing Then
                    For Each trvNode As DevExpress.XtraTreeList.Nodes.TreeListNode In objSerMan.trvleft.Nodes
                        If trvNode.GetValue(0).ToString = My.Resources.frmServer_trvLeft_Node36 Then
                            trvNode.Visible = IIf(blnUltimate = True OrElse blnEnterpriseEdition = True, True, ShowEmailCapture)
                            trvNode.SetValue(0, My.Resources.frmServer_trvLeft_Node36)
                        ElseIf trvNode.GetValue(0).ToString = My.Resources.frmServer_trvLeft_Node35 Then
                            trvNode.Visible = False
                            trvNode.SetValue(0, My.Resources.frmServer_trvLeft_Node35)
                        End If
                    Next

                End If
            End If

            ' Runs after the email capture flag is settled and before the other add-ons are
            ' evaluated.
            If Not objSerMan Is Nothing Then
                objSerMan.ServiceControll()
            End If
            ' E forms key implementation

            z = 0
            ' Works like the email capture block, except that a valid key only rewrites the Node46
            ' caption, while an invalid or missing key hides that node.
            Dim regEForms As String = CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVEFKEY"))
            If Not regEForms Is Nothing And regEForms <> "" Then
                strKey = DecryptString(regEForms, CpuId, False)
                Dim strkeycode As Integer = strKey.Trim.Length
                Dim p As Integer = 1
                While (p <= strkeycode)
                    strTemp = Mid(strKey, p, 5)
                    strKeyParts(z) = strTemp
                    z += 1
                    p = p + 5
                End While
                If strKey IsNot Nothing Then
                    If ValidateKeyEForms(strKeyParts(0), strKeyParts(1), strKeyParts(2), strKeyParts(3), strKeyParts(4)) = True Then
                        ShowEform = True
                        If Not objSerMan Is Nothing Then
                            For Each trvNode As DevExpress.XtraTreeList.Nodes.TreeListNode In objSerMan.trvleft.Nodes
                                If trvNode.GetValue(0).ToString = My.Resources.frmServer_trvLeft_Node46 Then
                                    trvNode.SetValue(0, My.Resources.frmServer_trvLeft_Node46)
                                End If
                            Next
                        End If
                    Else
                        ShowEform = False
                        If Not objSerMan Is Nothing Then
                            For Each trvNode As DevExpress.XtraTreeList.Nodes.TreeListNode In objSerMan.trvleft.Nodes
                                If trvNode.GetValue(0).ToString = My.Resources.frmServer_trvLeft_Node46 Then
                                    trvNode.Visible = False
                                End If
                            Next
                        End If
                    End If
                End If
            Else
                ShowEform = False
                If Not objSerMan Is Nothing Then
                    For Each trvNode As DevExpress.XtraTreeList.Nodes.TreeListNode In objSerMan.trvleft.Nodes
                        If trvNode.GetValue(0).ToString = My.Resources.frmServer_trvLeft_Node46 Then
                            trvNode.Visible = False
                        End If
                    Next
                End If
            End If

            ' Advanced capture switches one node's caption between the Node9 and Node9_1 resource
            ' strings instead of hiding it: a valid key turns Node9 into Node9_1, and an invalid
            ' key turns it back.
            regEmail = CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVAIKEY"))
            z = 0
            regEmail = CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVAIKEY"))

            If Not regEmail Is Nothing And regEmail <> "" Then
                strKey = DecryptString(regEmail, CpuId, False)
                Dim strkeycode As Integer = strKey.Trim.Length
                Dim p As Integer = 1
                While (p <= strkeycode)
                    strTemp = Mid(strKey, p, 5)
                    strKeyParts(z) = strTemp
                    z += 1
                    p = p + 5
                End While
                If strKey IsNot Nothing Then
                    If ValidateKeyAdvancedCapture(strKeyParts(0), strKeyParts(1), strKeyParts(2), strKeyParts(3), strKeyParts(4)) = True Then
                        ShowAdvanceImport = True
                        If Not objSerMan Is Nothing Then
                            For Each trvNode As DevExpress.XtraTreeList.Nodes.TreeListNode In objSerMan.trvleft.Nodes
                                If trvNode.GetValue(0).ToString = My.Resources.frmServer_trvLeft_Node9 Then
                                    trvNode.SetValue(0, My.Resources.frmServer_trvLeft_Node9_1)
                                End If
                            Next
                        End If
                    Else
                        ShowAdvanceImport = False
                        If Not objSerMan Is Nothing Then
                            For Each trvNode As DevExpress.XtraTreeList.Nodes.TreeListNode In objSerMan.trvleft.Nodes
                                If trvNode.GetValue(0).ToString = My.Resources.frmServer_trvLeft_Node9_1 Then
                                    trvNode.SetValue(0, My.Resources.frmServer_trvLeft_Node9)
                                End If
                            Next
                        End If
                    End If
                End If
            Else
                ' With no advanced capture key, a node still captioned Node9_1 is hidden, while a
                ' node captioned Node9 stays visible.
                ShowAdvanceImport = False
                If Not objSerMan Is Nothing Then
                    For Each trvNode As DevExpress.XtraTreeList.Nodes.TreeListNode In objSerMan.trvleft.Nodes
                        If trvNode.GetValue(0).ToString = My.Resources.frmServer_trvLeft_Node9_1 Then
                            trvNode.Visible = False
                        End If
                    Next
                End If
            End If
            ' MelranexDigitalsignature key implementation
            regEmail = CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVSBDCKEY"))
            ' For the digital signature key, both outcomes write the Node41 caption back
            ' unchanged, so only ShowDigitalCertificate differs.
            z = 0

            If Not regEmail Is Nothing And regEmail <> "" Then
                strKey = DecryptString(regEmail, CpuId, False)
                Dim strkeycode As Integer = strKey.Trim.Length
                Dim p As Integer = 1
                While (p <= strkeycode)
                    strTemp = Mid(strKey, p, 5)
                    strKeyParts(z) = strTemp
                    z += 1
                    p = p + 5
                End While
                If strKey IsNot Nothing Then
                    If ValidateKeyMelranexDigitalsignature(strKeyParts(0), strKeyParts(1), strKeyParts(2), strKeyParts(3), strKeyParts(4)) = True Then
                        ShowDigitalCertificate = True
                        If Not objSerMan Is Nothing Then
                            For Each trvNode As DevExpress.XtraTreeList.Nodes.TreeListNode In objSerMan.trvleft.Nodes
                                If trvNode.GetValue(0).ToString = My.Resources.frmServer_trvLeft_Node41 Then
                                    trvNode.SetValue(0, My.Resources.frmServer_trvLeft_Node41)
                                End If
                            Next
                        End If
                    Else
                        ShowDigitalCertificate = False
                        If Not objSerMan Is Nothing Then
                            For Each trvNode As DevExpress.XtraTreeList.Nodes.TreeListNode In objSerMan.trvleft.Nodes
                                If trvNode.GetValue(0).ToString = My.Resources.frmServer_trvLeft_Node41 Then
                                    trvNode.SetValue(0, My.Resources.frmServer_trvLeft_Node41)
                                End If
                            Next
                        End If
                    End If
                End If
            Else
                ShowDigitalCertificate = False
                If Not objSerMan Is Nothing Then
                    For Each trvNode As DevExpress.XtraTreeList.Nodes.TreeListNode In objSerMan.trvleft.Nodes
                        If trvNode.GetValue(0).ToString = My.Resources.frmServer_trvLeft_Node41 Then

                        End If
                    Next
                End If
            End If
            ' The external index key sets only showExternalProperty and touches no tree nodes.
            regEmail = CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVIDXKEY"))
            z = 0
            If Not regEmail Is Nothing And regEmail <> "" Then
                strKey = DecryptString(regEmail, CpuId, False)
                Dim strkeycode As Integer = strKey.Trim.Length
                Dim p As Integer = 1
                While (p <= strkeycode)
                    strTemp = Mid(strKey, p, 5)
                    strKeyParts(z) = strTemp
                    z += 1
                    p = p + 5
                End While
                If strKey IsNot Nothing Then
                    If ValidateKeyExternalIndexAddon(strKeyParts(0), strKeyParts(1), strKeyParts(2), strKeyParts(3), strKeyParts(4)) = True Then
                        showExternalProperty = True
                    Else
                        showExternalProperty = False
                    End If
                Else
                    showExternalProperty = False
                End If
            Else
                showExternalProperty = False
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Asks the licensing service about a key and acts on the status it returns. The request passes
    ''' the key string in the query, with default credentials and a fixed user agent, and the status
    ''' is read from the response headers rather than the body. Returns True only for status 1.
    ''' Statuses 2 to 5 close the wait dialog, inform the user and return False. Any other status,
    ''' and any exception, also ends the function without a set value, which gives False.
    ''' </summary>
    Function getActivationStatus(strString As String, StrOption As String) As Boolean
        Try
            Dim val As String
            Dim StrTempdate As String = ""
            Dim HttpWReq As Net.HttpWebRequest
            HttpWReq = HttpWebRequest.Create("https://licensing.example/redir/ProductActivation.php?active_str=" & strString)
            HttpWReq.UseDefaultCredentials = True
            HttpWReq.UserAgent = "Melranex"
            Dim HttpWResp As Net.HttpWebResponse = HttpWReq.GetResponse()
            ' Headers.ToString puts each header on its own CRLF-terminated line as "Name: value"
            ' and ends with an empty line, which the "" check skips.
            Dim Getarray As String() = Split(HttpWResp.Headers.ToString(), (vbCrLf))
            For i As Integer = 0 To Getarray.Length - 1
                If Getarray(i) <> "" Then
                    ' In a "STATUS: 1" line the colon is at index 6 and a space at index 7, so
                    ' Substring(8, 1) takes the single character at index 8.
                    If StrComp(Getarray(i).Substring(0, 6).ToUpper(Cl_En), "STATUS", CompareMethod.Text) = 0 Then
                        val = Getarray(i).Substring(8, 1)
                    End If
                    If Getarray(i).StartsWith("TYPEDATE", StringComparison.InvariantCultureIgnoreCase) Then
                        ' Index 10 skips "TYPEDATE" plus ": ", so "TYPEDATE: abc" yields "abc".
                        StrTempdate = Getarray(i).Substring(10)
                    End If
                End If
            Next
            HttpWResp.Close()
            HttpWReq.Abort()
            HttpWReq = Nothing
            ' val is a String matched against Integer cases, so VB converts it. If no STATUS
            ' header was seen, val stays Nothing and no case matches.
            Select Case val
                Case 1
                    ' Only server-mode ("S") activation writes registry state; in any other mode
                    ' status 1 just returns True.
                    If StrOption = "S" Then
                        blnAlradySBActivate = True
                        ' Existing keys are deleted before TYPEDT is written. An empty TYPEDATE is
                        ' stored as an empty string, and a non-empty one is encrypted first. Both
                        ' branches write the same value, but the first uses CreateSubKey when
                        ' TYPEDT is not yet present.
                        DeleteAllRegistryofKeys()
                        If Registry.LocalMachine.OpenSubKey("Software\SYSDSBK").GetValue("TYPEDT") Is Nothing Then
                            Registry.LocalMachine.CreateSubKey("Software\SYSDSBK", True).SetValue("TYPEDT", IIf(StrTempdate = "", StrTempdate, EncryptString(StrTempdate, "1m22vvv5")))
                        Else
                            Registry.LocalMachine.OpenSubKey("Software\SYSDSBK", True).SetValue("TYPEDT", IIf(StrTempdate = "", StrTempdate, EncryptString(StrTempdate, "1m22vvv5")))
                        End If
                    End If
                    Return True
                Case 2
                    ' Every failure case, and the Catch, disposes connWait, so the wait dialog is
                    ' gone before any message appears.
                    connWait.Dispose()
                    XtraMessageBox.Show(Me, Message("LC2"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtkey.Focus()
                    Return False
                Case 3
                    connWait.Dispose()
                    XtraMessageBox.Show(Me, Message("LC3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtkey.Focus()
                    Return False
                Case 4
                    connWait.Dispose()
                    ' Status 4 shows the expiry form modally instead of a message box, then
                    ' returns focus to the key box.
                    Dim frmAct As New frmActExpired
                    frmAct.ShowDialog()
                    txtkey.Focus()
                    Return False
                Case 5
                    connWait.Dispose()
                    XtraMessageBox.Show(Me, Message("LC13"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtkey.Focus()
                    Return False
            End Select
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
            connWait.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Sets fixed trial limits: 10 users, 5 external users and 5 read-only users.
    ''' </summary>
    Sub setTrialPeriodUserCount()
        Try
            strNoOfUsers = 10
            strNoOfUsers_External = 5
            strNoOfUsers_ReadOnly = 5
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when key equals the decrypted main server key or any decrypted numbered extra
    ''' key. An absent or empty main key returns False at once, without checking the extra keys.
    ''' Leaving the loop without a match returns the default False, and so does an exception.
    ''' </summary>
    Function serverKeyExist(key As String) As Boolean
        Try
            Dim sbKey As String = CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVSBKEY"))
            If sbKey = "" Then
                Return False
            Else
                If DecryptString(sbKey, CpuId, False) = key Then
                    Return True
                Else
                    ' KEY# bounds the extra keys: with KEY# = 3 the loop checks only DVSB1 and
                    ' DVSB2, since temp must stay below the count. A missing KEY# converts to 0,
                    ' so no extra key is checked.
                    Dim keycount As Integer = CInt(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("KEY#"))
                    Dim temp As Integer = 1
                    While (temp < keycount)
                        ' Numbered values that are missing are skipped rather than decrypted.
                        If Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVSB" & CStr(temp)) Is Nothing = False Then
                            If DecryptString(CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVSB" & CStr(temp))), CpuId, False) = key Then
                                Return True
                            End If
                        End If
                        temp = temp + 1
                    End While
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function

End Class
