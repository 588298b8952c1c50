' Works out licensed seat counts for the server from encrypted registry values, counts the users
' actually stored in the database, and supplies small helpers for paths, the MAC address, e-mail
' syntax and domain logons. Each licence value under the server key is decrypted with CpuId.
' Single characters at fixed positions are shifted down by a fixed offset and read as digits, then
' summed across a base key and numbered add-on keys, whose count comes from a matching "#" value.
' The totals go into shared module fields (strNoOfUsers, strNoOfUsers_Conc, strNoOfUsers_External,
' strNoOfUsers_ReadOnly), and the noXxxUserCreated functions return the matching database counts
' beside them. Every routine logs an exception and shows it only when show_error is set; a count
' that fails partway keeps the partial total already written.
Imports System.Text.RegularExpressions
Imports Microsoft.Win32
Imports GalbeRio
Partial Module MainModule
    ''' <summary>
    ''' Shared total of concurrent seats, which UserCountConcurrent rebuilds from zero. It is Int16,
    ''' so a sum above 32767 raises an overflow, and the catch block logs it.
    ''' </summary>
    Public strNoOfUsers_Conc As Int16

    ''' <summary>
    ''' Named users of a licensed install: the users of DVSBKEY and of each added key DVSB1 to
    ''' DVSB(Key# - 1), each read from its key as FrmKeyDetails shows it.
    ''' </summary>
    Public Sub UserCount()
        Try
            Dim names As New List(Of String) From {"DVSBKEY"}
            ' When Key# is 1 or less, the range 1 To 0 is empty and only DVSBKEY is read. For
            ' example, Key# = 3 adds DVSB1 and DVSB2.
            For kN As Integer = 1 To CInt(Val(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("Key#"))) - 1
                names.Add("DVSB" & kN)
            Next
            ' The total is reset before the loop, so an exception in a later key leaves only the
            ' seats counted so far.
            strNoOfUsers = 0
            For Each name As String In names
                Dim str As String = DecryptString(CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue(name)), CpuId, False)
                ' Values that fail to decrypt or are shorter than 25 characters add nothing,
                ' because the positions read below reach character 19.
                If str Is Nothing OrElse str.Length < 25 Then Continue For
                ' The character at position 19 chooses the layout. Above "M", position 7 alone
                ' gives a one-digit count. Otherwise position 7 gives the tens and position 19 the
                ' units. For example, "C" (67) and "D" (68) each less 17 give "2" and "3", so the
                ' count is 2 * 10 + 3 = 23.
                If Mid(str, 19, 1) > "M" Then
                    strNoOfUsers += Val(Chr(Asc(Mid(str, 7, 1)) - 17))
                Else
                    strNoOfUsers += Val(Chr(Asc(Mid(str, 7, 1)) - 17)) * 10 + Val(Chr(Asc(Mid(str, 19, 1)) - 17))
                End If
            Next
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Keys stored against the old machine id (oldId) are stored again against the current one:
    ''' every licence key value of the server key (the *KEY values and the numbered DVSB, EDVSB,
    ''' RDVSB and CONCKEY ones) that opens with oldId.
    ''' </summary>
    Public Sub ConvertKeysCPUtoHDD(ByVal oldId As String, ByVal newId As String)
        Try
            Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True)
            For Each name As String In key.GetValueNames()
                ' Names such as CONCKEY1 don't end in "KEY", so the pattern is needed to catch the
                ' numbered values. The suffix test is done on the upper-cased name, so "dvsbkey"
                ' is matched as well.
                If Not (name.ToUpper.EndsWith("KEY") OrElse System.Text.RegularExpressions.Regex.IsMatch(name, "^(DVSB|EDVSB|RDVSB|CONCKEY)\d+$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)) Then Continue For
                Dim value As String = CStr(key.GetValue(name))
                ' Empty values are skipped rather than passed to DecryptString.
                If value = "" Then Continue For
                Dim failed As Boolean = False
                Dim plain As String = DecryptString(value, oldId, failed)
                ' A value is rewritten only when it decrypted cleanly under oldId, so values
                ' stored under some other id are left as they are. An exception partway leaves the
                ' earlier values converted and the later ones unchanged.
                If Not failed AndAlso plain IsNot Nothing Then key.SetValue(name, EncryptString(plain, newId))
            Next
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Public Sub UserCountConcurrent()
        Try
            Dim remnoEnc As String
            Dim cKeyNo, m, i, noOfKeys, q, j, ckey As Int16
            ' Holds up to five 5-character blocks, indexes 0 to 4, of a decrypted key. A key
            ' longer than 25 trimmed characters overruns the array, and the exception ends the
            ' whole count.
            Dim KeyArray(4) As String
            Dim remnoDec As String
            strNoOfUsers_Conc = 0

            strEncryptedKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("CONCKEY")

            strDecryptedKey = DecryptString(strEncryptedKey, CpuId, False)
            j = 0
            ' Splits the trimmed key into 5-character blocks in order. For example, characters 1–5
            ' go to KeyArray(0) and characters 6–10 go to KeyArray(1).
            For i = 1 To strDecryptedKey.Trim().Length Step 5
                KeyArray(j) = CStr(Mid(strDecryptedKey, i, 5))
                j = j + 1
            Next
            ' Each edition reads its digits from different block positions with a different
            ' offset: 18 for Ultimate and 19 for the other two. Each count is thousands * 1000 +
            ' hundreds * 100 + TRIAL_USER * one digit + units.
            If blnUltimate Then
                strNoOfUsers_Conc = Val(Chr(Asc(Mid(KeyArray(1), 4, 1)) - 18))
                strNoOfUsers_Conc = strNoOfUsers_Conc * 1000 + (100 * Val(Chr(Asc(Mid(KeyArray(3), 4, 1)) - 18))) + (TRIAL_USER * Val(Chr(Asc(Mid(KeyArray(2), 5, 1)) - 18))) + (Val(Chr(Asc(Mid(KeyArray(3), 1, 1)) - 18)))
                ' CKey# holds the number of concurrent keys including CONCKEY itself, so the
                ' add-ons run from CONCKEY1 to CONCKEY(CKey# - 1).
                cKeyNo = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("CKey#")
                noOfKeys = cKeyNo - 1
                ckey = 1
                While ckey <= noOfKeys
                    strEncryptedKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("CONCKEY" & CStr(ckey))
                    strDecryptedKey = DecryptString(strEncryptedKey, CpuId, False)
                    j = 0
                    For i = 1 To strDecryptedKey.Trim().Length Step 5
                        KeyArray(j) = CStr(Mid(strDecryptedKey, i, 5))
                        j = j + 1
                    Next
                    q = Val(Chr(Asc(Mid(KeyArray(1), 4, 1)) - 18))
                    ' m is a local that starts at 0, so it collects only the add-on keys. The base
                    ' count is added to it afterwards.
                    m = m + (q * 1000 + (100 * Val(Chr(Asc(Mid(KeyArray(3), 4, 1)) - 18))) + (TRIAL_USER * Val(Chr(Asc(Mid(KeyArray(2), 5, 1)) - 18))) + (Val(Chr(Asc(Mid(KeyArray(3), 1, 1)) - 18))))
                    ckey = ckey + 1
                End While
                strNoOfUsers_Conc = strNoOfUsers_Conc + m
            ElseIf blnEnterpriseEdition Then
                strNoOfUsers_Conc = Val(Chr(Asc(Mid(KeyArray(3), 5, 1)) - 19))
                strNoOfUsers_Conc = strNoOfUsers_Conc * 1000 + (100 * Val(Chr(Asc(Mid(KeyArray(2), 5, 1)) - 19))) + (TRIAL_USER * Val(Chr(Asc(Mid(KeyArray(0), 3, 1)) - 19))) + (Val(Chr(Asc(Mid(KeyArray(0), 5, 1)) - 19)))
                cKeyNo = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("CKey#")
                noOfKeys = cKeyNo - 1
                ckey = 1
                While ckey <= noOfKeys
                    strEncryptedKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("CONCKEY" & CStr(ckey))
                    strDecryptedKey = DecryptString(strEncryptedKey, CpuId, False)
                    j = 0
                    For i = 1 To strDecryptedKey.Trim().Length Step 5
                        KeyArray(j) = CStr(Mid(strDecryptedKey, i, 5))
                        j = j + 1
                    Next
                    q = Val(Chr(Asc(Mid(KeyArray(3), 5, 1)) - 19))
                    m = m + (q * 1000 + (100 * Val(Chr(Asc(Mid(KeyArray(2), 5, 1)) - 19))) + (TRIAL_USER * Val(Chr(Asc(Mid(KeyArray(0), 3, 1)) - 19))) + (Val(Chr(Asc(Mid(KeyArray(0), 5, 1)) - 19))))
                    ckey = ckey + 1
                End While
                strNoOfUsers_Conc = strNoOfUsers_Conc + m
            Else
                strNoOfUsers_Conc = Val(Chr(Asc(Mid(KeyArray(4), 2, 1)) - 19))
                strNoOfUsers_Conc = strNoOfUsers_Conc * 1000 + (100 * Val(Chr(Asc(Mid(KeyArray(4), 2, 1)) - 19))) + (TRIAL_USER * Val(Chr(Asc(Mid(KeyArray(2), 1, 1)) - 19))) + (Val(Chr(Asc(Mid(KeyArray(4), 1, 1)) - 19)))
                cKeyNo = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("CKey#")
                noOfKeys = cKeyNo - 1
                ckey = 1
                While ckey <= noOfKeys
                    strEncryptedKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("CONCKEY" & CStr(ckey))
                    strDecryptedKey = DecryptString(strEncryptedKey, CpuId, False)
                    j = 0
                    For i = 1 To strDecryptedKey.Trim().Length Step 5
                        KeyArray(j) = CStr(Mid(strDecryptedKey, i, 5))
                        j = j + 1
                    Next
                    q = Val(Chr(Asc(Mid(KeyArray(4), 2, 1)) - 19))
                    m = m + (q * 1000 + (100 * Val(Chr(Asc(Mid(KeyArray(4), 2, 1)) - 19))) + (TRIAL_USER * Val(Chr(Asc(Mid(KeyArray(2), 1, 1)) - 19))) + (Val(Chr(Asc(Mid(KeyArray(4), 1, 1)) - 19))))
                    ckey = ckey + 1
                End While
                strNoOfUsers_Conc = strNoOfUsers_Conc + m
            End If
            remnoEnc = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("CONCUSER")
            remnoDec = DecryptString(remnoEnc, "", False)
            ' The stored CONCUSER value is rewritten only when its decrypted text differs from the
            ' new total.
            If remnoDec.ToString <> strNoOfUsers_Conc.ToString Then
                remnoEnc = EncryptString(strNoOfUsers_Conc, "1m22vvv5")
                Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("CONCUSER", remnoEnc)
            End If
            Dim m_EXT, noOfKeys_EXT, j_EXT, m_EXT_noEnc As Int16
            ' External seats are counted only for Enterprise and Ultimate. For other editions
            ' strNoOfUsers_External is left unchanged.
            If blnEnterpriseEdition OrElse blnUltimate Then
                cKeyNo = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("EKey#")
                noOfKeys_EXT = cKeyNo - 1
                ckey = 1
                While ckey <= noOfKeys_EXT
                    strEncryptedKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("EDVSB" & CStr(ckey))
                    strDecryptedKey = DecryptString(strEncryptedKey, CpuId, False)
                    j_EXT = 0
                    For i = 1 To strDecryptedKey.Trim().Length Step 5
                        KeyArray(j_EXT) = CStr(Mid(strDecryptedKey, i, 5))
                        j_EXT = j_EXT + 1
                    Next
                    m_EXT_noEnc = Val(Chr(Asc(Mid(KeyArray(2), 3, 1)) - 19))
                    m_EXT = m_EXT + (m_EXT_noEnc * 1000 + (100 * Val(Chr(Asc(Mid(KeyArray(2), 5, 1)) - 19))) + (TRIAL_USER * Val(Chr(Asc(Mid(KeyArray(1), 3, 1)) - 19))) + (Val(Chr(Asc(Mid(KeyArray(0), 4, 1)) - 19))))
                    ckey = ckey + 1
                End While
                ' When EKey# is 1 or less, the loop does nothing and the external total is forced
                ' to 0.
                If cKeyNo > 1 Then
                    strNoOfUsers_External = m_EXT
                Else
                    strNoOfUsers_External = 0
                End If
            End If

            ' Read-only keys RDVSB1 to RDVSB(RKey# - 1) are counted for every edition.
            cKeyNo = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("RKey#")
            noOfKeys = cKeyNo - 1
            ckey = 1
            Dim noEnc_Ro, m_Ro As Int16
            While ckey <= noOfKeys
                strEncryptedKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("RDVSB" & CStr(ckey))
                strDecryptedKey = DecryptString(strEncryptedKey, CpuId, False)
                j = 0
                For i = 1 To strDecryptedKey.Trim().Length Step 5
                    KeyArray(j) = CStr(Mid(strDecryptedKey, i, 5))
                    j = j + 1
                Next
                ' Ultimate and Enterprise read these keys with offset 17. Other editions read
                ' different positions with offset 20.
                If blnUltimate OrElse blnEnterpriseEdition Then
                    noEnc_Ro = Val(Chr(Asc(Mid(KeyArray(1), 3, 1)) - 17))
                    m_Ro = m_Ro + (noEnc_Ro * 1000 + (100 * Val(Chr(Asc(Mid(KeyArray(1), 1, 1)) - 17))) + (TRIAL_USER * Val(Chr(Asc(Mid(KeyArray(0), 4, 1)) - 17))) + (Val(Chr(Asc(Mid(KeyArray(2), 5, 1)) - 17))))
                Else
                    noEnc_Ro = Val(Chr(Asc(Mid(KeyArray(4), 4, 1)) - 20))
                    m_Ro = m_Ro + (noEnc_Ro * 1000 + (100 * Val(Chr(Asc(Mid(KeyArray(2), 1, 1)) - 20))) + (TRIAL_USER * Val(Chr(Asc(Mid(KeyArray(1), 3, 1)) - 20))) + (Val(Chr(Asc(Mid(KeyArray(3), 3, 1)) - 20))))
                End If
                ckey = ckey + 1
            End While
            If cKeyNo > 1 Then
                strNoOfUsers_ReadOnly = m_Ro
            Else
                strNoOfUsers_ReadOnly = 0
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Public Function noUserCreated() As Integer
        Try
            ' When USERMASTER has no USERTYPE column, every active (DELFLAG '1') non-read-only
            ' user counts as named. Otherwise only USERTYPE 0 counts.
            If objDB.cmdExecuteScalar("SELECT COUNT(*) FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = 'USERMASTER' AND COLUMN_NAME = 'USERTYPE'", False) = 0 Then
                Return CType(objDB.cmdExecuteScalar("SELECT COUNT(USERID) FROM USERMASTER WHERE DELFLAG='1' AND READONLYUSER = 'False'", False), Integer)
            Else
                Return CType(objDB.cmdExecuteScalar("SELECT COUNT(USERID) FROM USERMASTER WHERE DELFLAG='1' AND USERTYPE = 0 AND READONLYUSER = 'False'", False), Integer)
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
            ' Returns 0 on any error, so a failed query reads as "no users created".
            Return 0
        End Try
    End Function

    Public Function noConcurrentUserCreated() As Integer
        Try
            ' Concurrent users are the active non-read-only rows with USERTYPE 1. They are the
            ' complement of the USERTYPE 0 rows counted in noUserCreated.
            Return CType(objDB.cmdExecuteScalar("SELECT COUNT(USERID) FROM USERMASTER WHERE DELFLAG='1' AND USERTYPE = 1 AND READONLYUSER = 'False'", False), Integer)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
            Return 0
        End Try
    End Function

    Public Function noReadOnlyUserCreated() As Integer
        Try
            ' Read-only users are counted whatever their USERTYPE.
            Return CType(objDB.cmdExecuteScalar("SELECT COUNT(USERID) FROM USERMASTER WHERE DELFLAG='1' AND READONLYUSER = 'True'", False), Integer)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
            Return 0
        End Try
    End Function

    Public Function noExternalUserCreated() As Integer
        Try
            ' External users come from their own table, and only the delete flag is checked.
            Return CType(objDB.cmdExecuteScalar("SELECT COUNT(USERID) FROM EXTERNALUSER WHERE DELFLAG='1'", False), Integer)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
            Return 0
        End Try
    End Function
    Public Function GetPath(ByVal filefolderid As String, Optional ByVal stateDelete As String = "N") As String
        Dim arrParam, arrValue, arrSearchparam As ArrayList
        Dim strOut As String
        Try
            arrParam = New ArrayList
            arrValue = New ArrayList
            arrSearchparam = New ArrayList
            Dim outValue As ArrayList
            Dim inOutDataType As ArrayList
            Dim inOutSize As ArrayList
            outValue = New ArrayList
            inOutDataType = New ArrayList
            inOutSize = New ArrayList
            arrParam.Add("ID")
            ' Only the first TRIAL_USER characters of the id are sent, as a fixed Char parameter
            ' of that size. An id shorter than that makes Substring throw, and the catch branch
            ' runs.
            arrValue.Add(filefolderid.Substring(0, TRIAL_USER))
            arrSearchparam.Add(1)
            inOutDataType.Add(SqlDbType.Char)
            inOutSize.Add(TRIAL_USER)
            arrParam.Add("STATE")
            ' STATE is a one-character Char parameter that defaults to "N".
            arrValue.Add(stateDelete)
            arrSearchparam.Add(1)
            inOutDataType.Add(SqlDbType.Char)
            inOutSize.Add(1)
            strOut = objDB.storeProcedureScalar("DBO.[ABSOLUTENAMEPATH]", arrParam, arrValue, arrSearchparam, outValue, inOutDataType, inOutSize)

            Return strOut
        Catch exp As Exception
            WriteLogServer(exp.ToString)
            ' Callers get the text "False>False" in place of a path when the lookup fails.
            GetPath = "False>False"
            If show_error Then
                MessageBox.Show(exp.ToString)
            End If
        Finally
            ' The shared command object is disposed on success and failure alike.
            objDB.sqlcmd.Dispose()
            arrParam = Nothing
            arrValue = Nothing
        End Try
    End Function

    Public Function GetMACAddress() As String
        Dim mc As System.Management.ManagementClass = New System.Management.ManagementClass("Win32_NetworkAdapterConfiguration")
        Dim moc As System.Management.ManagementObjectCollection = mc.GetInstances()
        Dim mac2 As String = String.Empty
        For Each mo As System.Management.ManagementObject In moc
            ' Keeps the MAC of the first adapter reporting IPEnabled and ignores the rest. Every
            ' adapter object is still disposed.
            If (mac2 = String.Empty) Then
                If CBool(mo("IPEnabled")) Then mac2 = mo("MacAddress").ToString()
            End If
            mo.Dispose()
        Next
        moc.Dispose()
        mc.Dispose()
        ' Colons are stripped, so "00:1A:2B:3C:4D:5E" becomes "001A2B3C4D5E". The result is empty
        ' when no adapter is IP-enabled.
        mac2 = mac2.Replace(":", "")

        Return mac2
    End Function

    Public Function IsValidEmailAddress(ByVal adr As String) As Boolean
        Dim RegularExpressionsForValidatingEmailAddress As Regex
        Dim emailMatched As Match
        Try
            RegularExpressionsForValidatingEmailAddress = New Regex("^([\w-]+\.)*?[\w-]+@[\w-]+\.([\w-]+\.)*?[\w]+$")
            emailMatched = RegularExpressionsForValidatingEmailAddress.Match(adr)
            Return emailMatched.Success
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
            ' A null address makes Match throw, so it ends up here as False.
            Return False
        End Try
    End Function
    Public Function chkDomainAvailability(ByVal strDomainUserName As String) As Boolean
        Dim strTemp As String

        strTemp = Trim(strDomainUserName)
        Try
            If strDomainUserName.Contains("\") = True Then

                strDomainUserName = strDomainUserName.Substring(0, strDomainUserName.IndexOf("\"))

                ' The machine name and "localhost" are compared without regard to case, and the
                ' other literals below are compared exactly.
                If String.Compare(strDomainUserName, System.Environment.MachineName, True) = 0 Then
                    Return False
                ElseIf strDomainUserName = "127.0.0.1" Then
                    Return False
                ElseIf strDomainUserName = ".." Then
                    Return False
                ElseIf strDomainUserName = "." Then
                    Return False
                ElseIf String.Compare(strDomainUserName, "localhost", True) = 0 Then
                    Return False
                Else
                    Return True
                End If

            ElseIf strDomainUserName.Contains("@") Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
            ' A null name throws on Contains and returns False here.
            Return False
        End Try
    End Function

    Public Function Isdomain() As Boolean
        Try
            ' GetComputerDomain throws when the machine is not joined to a domain, so that case
            ' returns False through the catch.
            If System.DirectoryServices.ActiveDirectory.Domain.GetComputerDomain().ToString = "" Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
