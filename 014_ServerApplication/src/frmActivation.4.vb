' Stores product license keys on the local machine after activation. ActivateKey4 normalizes a key
' and asks getActivationStatus whether it is valid. ActivateAllKey4 then writes the key, encrypted
' with CpuId, into the Server registry key, choosing the value name from strOption and strOAflag.
' Several branches also derive a count from fixed key characters, write install data under
' Software\SYSDSBK, update settings tables through objDB, reveal nodes in the frmServer tree, set
' module-level Show flags and restart Windows services. Errors the inner Try blocks don't catch go
' to one outer handler, so registry writes made before a failure stay in place.
Imports DevExpress.XtraEditors
Imports Microsoft.Win32
Imports DevExpress.XtraTreeList.Nodes
Imports System.IO
Imports DBOperation
Imports GalbeRio.ModMain
Imports System.Management
Imports System.Data.SqlClient
Imports Microsoft.Win32.TaskScheduler
Imports System.ServiceProcess
Imports System.Configuration
Imports JalraVex

Partial Public Class frmActivation
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Key used to read back CONCUSER: it is stored by EncryptString with "1m22vvv5", which
    ''' GalbeRio pairs with DecryptString's default "".
    ''' </summary>
    Private ReadOnly strGetPass As String = ""

    ''' <summary>
    ''' First pass of CmdActivate: the key (spaces and dashes dropped) is checked with the
    ''' activation service before ActivateAllKey4 stores any key. strOption "S" is the base key.
    ''' </summary>
    Private Function ActivateKey4(ByVal strOption As String, ByVal passKey As String) As Boolean
        ' The normalized key goes first and the option second. ActivateAllKey4 normalizes the same
        ' way, so "ABCDE-FGHIJ" and "ABCDE FGHIJ" both become "ABCDEFGHIJ".
        Return getActivationStatus(Replace(Replace(passKey, " ", ""), "-", ""), strOption)
    End Function

    ''' <summary>
    ''' strOption "S" activates a base key. Any other option stores the add-on key selected by
    ''' strOAflag. All values go under HKLM\Software\Melranex\DVSB\Server and Software\SYSDSBK.
    ''' </summary>
    Public Function ActivateAllKey4(ByVal strOption As String, Optional ByVal passKey As String = "", Optional ByVal strOAflag As String = "") As Boolean
        ' The outer Try covers every branch. A missing registry path makes OpenSubKey return
        ' Nothing and the following call throws. That exception, like any other unhandled one, is
        ' logged and shown only when show_error is set.
        Try
            ' strOneKey holds the value name chosen for a counted slot and strXKey the counter
            ' read from the registry; only the counted add-on branches use them.
            Dim strOneKey As String = Nothing
            Dim strXKey As String = Nothing

            Dim strKey As String = Nothing


            ' This is the same normalization as ActivateKey4. The slicing below reads characters 1
            ' to 25 of this normalized string.
            strKey = Replace(passKey, " ", "")
            strKey = Replace(strKey, "-", "")
            ' "S" handles a base key. strFirstKey then chooses between a concurrent base key and a
            ' named base key.
            If strOption = "S" Then
                If strFirstKey = "CONCKEY" Then
                    ' License keys are encrypted with CpuId as the key. Counts, names, dates and
                    ' flags use the fixed string "1m22vvv5" instead.
                    strEncryptedKey = EncryptString(strKey, CpuId)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("CONCKEY", strEncryptedKey)
                    ' Registry value names are case-insensitive, so this is the same CKEY# that
                    ' the CONCUSERS and CULTIMATE branches read. With it set to "1", the next
                    ' concurrent add-on is stored as CONCKEY1.
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("CKey#", "1")

                    ' The key is split into five 5-character groups. Mid returns a shorter or
                    ' empty string when the key runs out, and Asc on an empty string throws, which
                    ' sends control to the outer Catch.
                    Dim MKey(4) As String
                    MKey(0) = Mid(strKey, 1, 5)
                    MKey(1) = Mid(strKey, 6, 5)
                    MKey(2) = Mid(strKey, 11, 5)
                    MKey(3) = Mid(strKey, 16, 5)
                    MKey(4) = Mid(strKey, 21, 5)

                    ' Each edition reads four different key characters. Each character is shifted
                    ' down by 18 (Ultimate) or 19 code points and read by Val as one digit, and
                    ' the digits become thousands, hundreds, tens and units. Shifted characters
                    ' "0","0","2","5" give 0+0+20+5 = 25. Val of a non-digit yields 0 for that
                    ' place, and the largest result, 9999, fits in Short.
                    Dim size As Short
                    If blnUltimate = True Then
                        size = Val(Chr(Asc(Mid(MKey(1), 4, 1)) - 18))
                        size = size * 1000 + 100 * Val(Chr(Asc(Mid(MKey(3), 4, 1)) - 18)) + 10 * Val(Chr(Asc(Mid(MKey(2), 5, 1)) - 18)) + Val(Chr(Asc(Mid(MKey(3), 1, 1)) - 18))
                    ElseIf blnEnterpriseEdition = True Then
                        size = Val(Chr(Asc(Mid(MKey(3), 5, 1)) - 19))
                        size = size * 1000 + 100 * Val(Chr(Asc(Mid(MKey(2), 5, 1)) - 19)) + 10 * Val(Chr(Asc(Mid(MKey(0), 3, 1)) - 19)) + Val(Chr(Asc(Mid(MKey(0), 5, 1)) - 19))
                    Else
                        ' Here the thousands and hundreds digits both come from MKey(4) position
                        ' 2, so they are always equal. A digit 3 there gives 3300 plus the tens
                        ' and units.
                        size = Val(Chr(Asc(Mid(MKey(4), 2, 1)) - 19))
                        size = size * 1000 + 100 * Val(Chr(Asc(Mid(MKey(4), 2, 1)) - 19)) + 10 * Val(Chr(Asc(Mid(MKey(2), 1, 1)) - 19)) + Val(Chr(Asc(Mid(MKey(4), 1, 1)) - 19))
                    End If
                    Dim strDCount As String
                    ' CONCUSER holds the concurrent user count as encrypted text. The concurrent
                    ' add-on branches decrypt it and add to it instead of replacing it.
                    strDCount = EncryptString(CInt(size), "1m22vvv5")
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("CONCUSER", strDCount)

                    ' When the frmServer instance exists, the child of the Node3 entry whose
                    ' caption matches Node40 is made visible, so the screen appears in the already
                    ' open form.
                    If objSerMan IsNot Nothing Then
                        For Each treeListNode As DevExpress.XtraTreeList.Nodes.TreeListNode In objSerMan.trvleft.Nodes
                            If treeListNode(0).ToString = My.Resources.frmServer_trvLeft_Node3 Then

                                For Each node As TreeListNode In treeListNode.Nodes
                                    If node(0).ToString = My.Resources.frmServer_trvLeft_Node40 Then
                                        node.Visible = True
                                        node(0) = My.Resources.frmServer_trvLeft_Node40
                                    End If
                                Next
                            End If
                        Next
                    End If
                    ' BASEKEY records which base key type is active: CONCURRENT here, NAME in the
                    ' named branch.
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("BASEKEY", "CONCURRENT")
                    ShowConcurrentUser = True
                Else
                    ' The named base key goes into DVSBKEY with Key# = "1", so the next "A" add-on
                    ' is stored as DVSB1.
                    strEncryptedKey = EncryptString(strKey, CpuId)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("DVSBKEY", strEncryptedKey)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("Key#", "1")
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("BASEKEY", "NAME")
                End If

                ' The licensee name is stored in DVSBREG and also written to SETTING.COMPANYNAME
                ' below. Single quotes are doubled there, so a name like O'Neil stays one SQL
                ' literal.
                Dim strRegName As String = EncryptString(txtLicenceto.Text.Trim(), "1m22vvv5")
                Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("DVSBREG", strRegName)
                ' The install date is stored as MM/dd/yyyy text, encrypted, together with
                ' INSTALLFLAG "FALSE". CreateSubKey opens the key or creates it if it is absent,
                ' whereas OpenSubKey returns Nothing for a missing path.
                strFlag = EncryptString(Format(Date.Today, "MM/dd/yyyy"), "1m22vvv5")
                Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("INSTALLDATE", strFlag)
                strFlag = EncryptString("FALSE", "1m22vvv5")
                Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("INSTALLFLAG", strFlag)
                ' Database failures here are only logged, so the registry activation above stands
                ' even if the settings updates fail.
                Try
                    objDB.cmdExecuteNonQuery("UPDATE SETTING SET COMPANYNAME='" & txtLicenceto.Text.Trim().Replace("'", "''") & "'", Nothing, Nothing, Nothing, Nothing)
                    If NFR = True Then
                        objDB.cmdExecuteNonQuery("UPDATE SERVERSETTINGS SET TAGVAL='TRUE' WHERE TAGNAME='NFR'", Nothing, Nothing, Nothing, Nothing)
                    End If
                Catch ex As Exception
                    WriteLogServer(ex.ToString)
                End Try
                blnAlradySBActivate = True
            Else
                ' strOAflag picks where an add-on key goes. Counted types (A, R, E, CONCUSERS,
                ' DULTIMATE, CULTIMATE) keep a counter so several keys of one type can coexist;
                ' the other types hold one value that a new key replaces. An unmatched flag writes
                ' nothing, but objDB is still recreated.
                If strOAflag = "A" Then
                    ' A missing DVSBKEY reads as Nothing, which CStr turns into "", so the first
                    ' named key goes into DVSBKEY with counter 0. After that the name is DVSB plus
                    ' KEY#: with KEY# = 2 the key goes to DVSB2 and KEY# becomes 3.
                    If CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVSBKEY")) = "" Then
                        strOneKey = "DVSBKEY"
                        strXKey = CStr(0)
                    Else
                        strXKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("KEY#")
                        strOneKey = "DVSB" & strXKey
                    End If
                    strEncryptedKey = EncryptString(strKey, CpuId)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue(strOneKey, strEncryptedKey)
                    ' strXKey + 1 converts the string counter to a number ("2" + 1 = 3). SetValue
                    ' stores the Double as a string value.
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("KEY#", CDbl(strXKey + 1))
                    strFlag = EncryptString(Format(Date.Today, "MM/dd/yyyy"), "1m22vvv5")
                    Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("INSTALLDATE", strFlag)
                    strFlag = EncryptString(CStr("FALSE"), "1m22vvv5")
                    Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("INSTALLFLAG", strFlag)
                ElseIf strOAflag = "W" Then
                    ' The web key replaces any earlier DVSBWEBKEY, and then the file server
                    ' service is restarted. A restart failure is logged but does not undo the
                    ' stored key.
                    strEncryptedKey = EncryptString(strKey, CpuId)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("DVSBWEBKEY", strEncryptedKey)
                    Try
                        Stop_Service(Service.FileServer, False)
                        Start_Service(Service.FileServer)
                    Catch ex As Exception
                        WriteLogServer("Melranex could not restart the file server service after web activation " + ex.ToString)
                    End Try
                ElseIf strOAflag = "R" Then
                    ' R keys use their own counter. With RKEY# = 0 the name is RDVSB; with RKEY# =
                    ' 1 the key goes to RDVSB1 and RKEY# becomes 2.
                    strXKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("RKEY#")
                    If CDbl(strXKey) = 0 Then
                        strOneKey = "RDVSB"
                    Else
                        strOneKey = "RDVSB" & strXKey
                    End If
                    strEncryptedKey = EncryptString(strKey, CpuId)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue(strOneKey, strEncryptedKey)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("RKEY#", CDbl(strXKey + 1))
                ElseIf strOAflag = "E" Then
                    ' E keys follow the same scheme with EKEY# and EDVSB names.
                    strXKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("EKEY#")
                    If CDbl(strXKey) = 0 Then
                        strOneKey = "EDVSB"
                    Else
                        strOneKey = "EDVSB" & strXKey
                    End If
                    strEncryptedKey = EncryptString(strKey, CpuId)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue(strOneKey, strEncryptedKey)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("EKEY#", CDbl(strXKey + 1))
                ElseIf strOAflag = "O" Then
                    ' Besides OCRKEY, this branch sets OFLAG to the encrypted word THREE and sets
                    ' OCRENABLE = 1 in SETTING, ignoring any failure of that update. If no
                    ' frmServer instance exists, one is created so its OCR labels can be set.
                    strEncryptedKey = EncryptString(strKey, CpuId)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("OCRKEY", strEncryptedKey)
                    strFlag = EncryptString(CStr("THREE"), "1m22vvv5")
                    Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("OFLAG", strFlag)
                    Try
                        objDB.cmdExecuteNonQuery("UPDATE SETTING SET OCRENABLE = 1", Nothing, Nothing, Nothing, Nothing)
                    Catch ex As Exception

                    End Try
                    Try
                        If objSerMan Is Nothing Then
                            objSerMan = New frmServer
                        End If
                        ' The key label replaces the pages-remaining label. String.Join with a
                        ' single string returns that string unchanged, so the label shows the
                        ' normalized key without dashes.
                        objSerMan.lblOCRLicenseKey.Visible = True
                        objSerMan.lblOCRPageRemaning.Visible = False
                        objSerMan.lblOCRKey_Page.Text = String.Join(" - ", strKey)
                    Catch ex As Exception
                        WriteLogServer(ex.ToString)
                    End Try
                ElseIf strOAflag = "EF" Then
                    strEncryptedKey = EncryptString(strKey, CpuId)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("DVEFKEY", strEncryptedKey)
                    ' Reveals the top-level node whose caption matches Node46 and sets ShowEform.
                    If objSerMan IsNot Nothing Then
                        For Each treeListNode As DevExpress.XtraTreeList.Nodes.TreeListNode In objSerMan.trvleft.Nodes
                            If treeListNode(0).ToString = My.Resources.frmServer_trvLeft_Node46 Then
                                treeListNode.Visible = True
                                treeListNode(0) = My.Resources.frmServer_trvLeft_Node46
                            End If
                        Next
                    End If
                    ShowEform = True
                ElseIf strOAflag = "EC" Then
                    ' Reveals the Node35 and Node36 entries. When frmServer is open, this branch
                    ' calls ServiceControll and then restarts the email capture service. That
                    ' restart has no Try of its own, so a failure reaches the outer handler after
                    ' DVECKEY is already stored.
                    strEncryptedKey = EncryptString(strKey, CpuId)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("DVECKEY", strEncryptedKey)
                    If objSerMan IsNot Nothing Then
                        For Each treeListNode As DevExpress.XtraTreeList.Nodes.TreeListNode In objSerMan.trvleft.Nodes
                            If treeListNode(0).ToString = My.Resources.frmServer_trvLeft_Node36 Then
                                treeListNode.Visible = True
                                treeListNode(0) = My.Resources.frmServer_trvLeft_Node36
                            ElseIf treeListNode(0).ToString = My.Resources.frmServer_trvLeft_Node35 Then
                                treeListNode.Visible = True
                                treeListNode(0) = My.Resources.frmServer_trvLeft_Node35
                            End If
                        Next
                    End If
                    ShowEmailCapture = True
                    If objSerMan IsNot Nothing Then
                        objSerMan.ServiceControll()
                        Stop_Service(Service.EmailCapture, False)
                        Start_Service(Service.EmailCapture)
                    End If
                ElseIf strOAflag = "AI" Then
                    ' Reveals the Node9_1 entry, sets ShowAdvanceImport and restarts Misc_Service,
                    ' ignoring any restart error.
                    strEncryptedKey = EncryptString(strKey, CpuId)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("DVAIKEY", strEncryptedKey)
                    If objSerMan IsNot Nothing Then
                        For Each treeListNode As DevExpress.XtraTreeList.Nodes.TreeListNode In objSerMan.trvleft.Nodes
                            If treeListNode(0).ToString = My.Resources.frmServer_trvLeft_Node9_1 Then
                                treeListNode.Visible = True
                                treeListNode(0) = My.Resources.frmServer_trvLeft_Node9_1
                            End If
                        Next
                    End If
                    ShowAdvanceImport = True
                    Try
                        Stop_Service(Service.Misc_Service, False)
                        Start_Service(Service.Misc_Service)
                    Catch ex As Exception

                    End Try
                ElseIf strOAflag = "API" Then
                    ' The API, analytics, external index and barcode branches each overwrite one
                    ' value. All of them except API also set a module flag, and none of them
                    ' touches services or the tree.
                    strEncryptedKey = EncryptString(strKey, CpuId)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("DVAPIKEY", strEncryptedKey)
                ElseIf strOAflag = "ANALYTICS" Then
                    strEncryptedKey = EncryptString(strKey, CpuId)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("ANALYTICSKEY", strEncryptedKey)
                    ShowAnalyticsTool = True
                ElseIf strOAflag = "EXTINDEX" Then
                    strEncryptedKey = EncryptString(strKey, CpuId)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("DVIDXKEY", strEncryptedKey)
                    showExternalProperty = True
                ElseIf strOAflag = "BARCODE" Then
                    strEncryptedKey = EncryptString(strKey, CpuId)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("DVBRCDKEY", strEncryptedKey)
                    blnshowbarcode = True
                ElseIf strOAflag = "CONCUSERS" Then
                    ' Concurrent add-ons use CONCKEY when CKEY# is 0 and CONCKEY followed by the
                    ' counter otherwise. The key is written before the count is updated, so a
                    ' later failure leaves the key stored.
                    strXKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("CKEY#")
                    If CDbl(strXKey) = 0 Then
                        strOneKey = "CONCKEY"
                    Else
                        strOneKey = "CONCKEY" & strXKey
                    End If
                    strEncryptedKey = EncryptString(strKey, CpuId)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue(strOneKey, strEncryptedKey)
                    Dim size As Short
                    Dim MKey(4) As String
                    MKey(0) = Mid(strKey, 1, 5)
                    MKey(1) = Mid(strKey, 6, 5)
                    MKey(2) = Mid(strKey, 11, 5)
                    MKey(3) = Mid(strKey, 16, 5)
                    MKey(4) = Mid(strKey, 21, 5)
                    ' max starts as "0", so on a machine without CONCUSER the new total is just
                    ' size.
                    Dim max As String = "0"
                    If Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("CONCUSER") IsNot Nothing Then
                        max = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("CONCUSER")
                        ' The stored total is decrypted with strGetPass and converted with CInt
                        ' below. CInt throws if the decrypted text is not numeric, and the outer
                        ' handler logs that.
                        max = DecryptString(max, strGetPass, False)
                    End If
                    Dim strDCount As String = EncryptString(CInt(max) + size, "1m22vvv5")
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("CONCUSER", strDCount)
                    ' CKEY# advances so the next concurrent key gets a new name. With CKEY# = 1
                    ' the key is written as CONCKEY1 and 2 is stored.
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("CKEY#", CDbl(strXKey + 1))
                    strFlag = EncryptString(Format(Date.Today, "MM/dd/yyyy"), "1m22vvv5")
                    Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("INSTALLDATE", strFlag)
                    strFlag = EncryptString(CStr("FALSE"), "1m22vvv5")
                    Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("INSTALLFLAG", strFlag)
                    If objSerMan IsNot Nothing Then
                        For Each treeListNode As DevExpress.XtraTreeList.Nodes.TreeListNode In objSerMan.trvleft.Nodes
                            If treeListNode(0).ToString = My.Resources.frmServer_trvLeft_Node3 Then

                                For Each node As TreeListNode In treeListNode.Nodes
                                    If node(0).ToString = My.Resources.frmServer_trvLeft_Node40 Then
                                        node.Visible = True
                                        node(0) = My.Resources.frmServer_trvLeft_Node40
                                    End If
                                Next
                            End If
                        Next
                    End If
                    ShowConcurrentUser = True

                ElseIf strOAflag = "DIGITALCERT" Then
                    ' The digital certificate count reads its own four key characters, each
                    ' shifted by 19, and is combined the same way as the base-key size. The result
                    ' is stored encrypted in DVSBDCCOUNT, replacing the previous count instead of
                    ' adding to it.
                    strEncryptedKey = EncryptString(strKey, CpuId)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("DVSBDCKEY", strEncryptedKey)
                    Dim MKey(4) As String
                    MKey(0) = Mid(strKey, 1, 5)
                    MKey(1) = Mid(strKey, 6, 5)
                    MKey(2) = Mid(strKey, 11, 5)
                    MKey(3) = Mid(strKey, 16, 5)
                    MKey(4) = Mid(strKey, 21, 5)

                    Dim size As Short = Val(Chr(Asc(Mid(MKey(2), 4, 1)) - 19))
                    size = size * 1000 + 100 * Val(Chr(Asc(Mid(MKey(3), 2, 1)) - 19)) + 10 * Val(Chr(Asc(Mid(MKey(1), 1, 1)) - 19)) + Val(Chr(Asc(Mid(MKey(1), 3, 1)) - 19))

                    Dim strDCount As String = EncryptString(size.ToString(), "1m22vvv5")
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("DVSBDCCOUNT", strDCount)

                    ' Reveals the top-level node whose caption matches Node41, then sets
                    ' ShowDigitalCertificate.
                    If objSerMan IsNot Nothing Then
                        For Each treeListNode As DevExpress.XtraTreeList.Nodes.TreeListNode In objSerMan.trvleft.Nodes
                            If treeListNode(0).ToString = My.Resources.frmServer_trvLeft_Node41 Then
                                treeListNode.Visible = True
                                treeListNode(0) = My.Resources.frmServer_trvLeft_Node41
                            End If
                        Next
                    End If
                    ShowDigitalCertificate = True

                ElseIf strOAflag = "DULTIMATE" Then
                    ' Stores the key exactly as the "A" branch does, sharing the DVSBKEY/KEY#
                    ' sequence. Keys of both kinds therefore take their names from one counter.
                    If CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVSBKEY")) = "" Then
                        strOneKey = "DVSBKEY"
                        strXKey = CStr(0)
                    Else
                        strXKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("KEY#")
                        strOneKey = "DVSB" & strXKey
                    End If
                    strEncryptedKey = EncryptString(strKey, CpuId)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue(strOneKey, strEncryptedKey)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("KEY#", CDbl(strXKey + 1))
                    strFlag = EncryptString(Format(Date.Today, "MM/dd/yyyy"), "1m22vvv5")
                    Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("INSTALLDATE", strFlag)
                    strFlag = EncryptString(CStr("FALSE"), "1m22vvv5")
                    Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("INSTALLFLAG", strFlag)
                ElseIf strOAflag = "CULTIMATE" Then
                    ' Repeats the CONCUSERS steps, sharing CKEY# and CONCUSER with that branch and
                    ' with the concurrent base key.
                    strXKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("CKEY#")
                    If CDbl(strXKey) = 0 Then
                        strOneKey = "CONCKEY"
                    Else
                        strOneKey = "CONCKEY" & strXKey
                    End If
                    strEncryptedKey = EncryptString(strKey, CpuId)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue(strOneKey, strEncryptedKey)
                    Dim size As Short
                    Dim MKey(4) As String
                    MKey(0) = Mid(strKey, 1, 5)
                    MKey(1) = Mid(strKey, 6, 5)
                    MKey(2) = Mid(strKey, 11, 5)
                    MKey(3) = Mid(strKey, 16, 5)
                    MKey(4) = Mid(strKey, 21, 5)
                    Dim max As String = "0"
                    If Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("CONCUSER") IsNot Nothing Then
                        max = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("CONCUSER")
                        max = DecryptString(max, strGetPass, False)
                    End If
                    Dim strDCount As String = EncryptString(CInt(max) + size, "1m22vvv5")
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("CONCUSER", strDCount)
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("CKEY#", CDbl(strXKey + 1))
                    strFlag = EncryptString(Format(Date.Today, "MM/dd/yyyy"), "1m22vvv5")
                    Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("INSTALLDATE", strFlag)
                    strFlag = EncryptString(CStr("FALSE"), "1m22vvv5")
                    Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("INSTALLFLAG", strFlag)
                    If objSerMan IsNot Nothing Then
                        For Each treeListNode As DevExpress.XtraTreeList.Nodes.TreeListNode In objSerMan.trvleft.Nodes
                            If treeListNode(0).ToString = My.Resources.frmServer_trvLeft_Node3 Then

                                For Each node As TreeListNode In treeListNode.Nodes
                                    If node(0).ToString = My.Resources.frmServer_trvLeft_Node40 Then
                                        node.Visible = True
                                        node(0) = My.Resources.frmServer_trvLeft_Node40
                                    End If
                                Next
                            End If
                        Next
                    End If
                    ShowConcurrentUser = True
                End If
                ' After any add-on branch, objDB is replaced by a new clsSQLDBOperation on
                ' connectionString. The base-key branch does not do this.
                objDB = New clsSQLDBOperation(connectionString)
            End If
        Catch ex As Exception
            ' The full exception text always goes to the server log; the message box appears only
            ' when show_error is True.
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function
End Class
