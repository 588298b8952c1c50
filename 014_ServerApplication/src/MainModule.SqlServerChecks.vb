' Holds SQL Server and machine checks for the server application, along with a five-group licence
' key validator and a string reverser. Every SQL check follows the same steps: build a connection
' string to the master database with GalbeRio.ModMain.GetSQLConnectionStringBuilder, open it, run
' one or two scalar queries, and close the connection in a Finally block. Failures go to
' WriteLogServer and are shown in a dialog only when show_error is True. The filestream and
' full-text checks and getDBVersion also show the SE36 warning. The machine identifier comes from
' WMI and is retried up to four times before the program ends.
Imports Microsoft.VisualBasic
Imports System
Imports System.Management
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports System.IO
Imports System.Security.Cryptography
Imports System.Net.Mail
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports GalbeRio.ModMain

Partial Module MainModule
    ''' <summary>
    ''' Accepts a key only if all five groups are non-blank and exactly five characters long, and
    ''' pass two cross-checks between groups. Ten characters are picked from fixed positions into
    ''' strMainString and ten others into strFinalString. The last decimal digit of each main
    ''' character's code is then mapped to a new character, and the result must equal strFinalString
    ''' exactly. Positions 2, 4 and 5 of the fifth group are never read.
    ''' </summary>
    Public Function ValidateKeyConcurrentUltimate(ByVal strKey1 As String, ByVal strKey2 As String, ByVal strKey3 As String, ByVal strKey4 As String, ByVal strKey5 As String) As Boolean
        Dim strTmpList As String
        Dim strMainString As String
        Dim strFinalString As String
        Dim strFirstTwoChar As Integer
        Dim intCount As Integer
        Dim strCounterString As String
        Dim strLicenceCount As String
        Dim strCorrectString As String
        Dim strValidateString As String
        If Trim(strKey1) = "" Or Trim(strKey2) = "" Or Trim(strKey3) = "" Or Trim(strKey4) = "" Or Trim(strKey5) = "" Or Len(strKey1) <> 5 Or Len(strKey2) <> 5 Or Len(strKey3) <> 5 Or Len(strKey4) <> 5 Or Len(strKey5) <> 5 Then
            ValidateKeyConcurrentUltimate = False
            Exit Function
        End If
        ' The fifth character of group 1 must repeat as the first character of group 5, and the
        ' third character of group 2 must repeat as the first of group 4. Both repeated characters
        ' also land in strMainString, at positions 9 and 5.
        If Mid$(strKey1, 5, 1) <> Mid$(strKey5, 1, 1) Then
            ValidateKeyConcurrentUltimate = False
            Exit Function
        End If
        If Mid$(strKey2, 3, 1) <> Mid$(strKey4, 1, 1) Then
            ValidateKeyConcurrentUltimate = False
            Exit Function
        End If
        strTmpList = strKey1 & strKey2 & strKey3 & strKey4 & strKey5
        strMainString = Mid$(strKey1, 4, 1) & Mid$(strKey1, 1, 1) & Mid$(strKey2, 1, 1) & Mid$(strKey3, 1, 1) & Mid$(strKey2, 3, 1)
        strMainString = strMainString & Mid$(strKey3, 5, 1) & Mid$(strKey3, 2, 1) & Mid$(strKey4, 4, 1) & Mid$(strKey5, 1, 1) & Mid$(strKey2, 4, 1)
        strFinalString = Mid$(strKey2, 5, 1) & Mid$(strKey1, 2, 1) & Mid$(strKey1, 3, 1) & Mid$(strKey4, 2, 1) & Mid$(strKey2, 2, 1) & Mid$(strKey5, 3, 1)
        strFinalString = strFinalString & Mid$(strKey4, 3, 1) & Mid$(strKey3, 3, 1) & Mid$(strKey3, 4, 1) & Mid$(strKey4, 5, 1)
        ' Positions 5, 6, 8 and 10 of strMainString must each have a character code from 65 to 76
        ' inclusive; a character outside that range rejects the key. The variable holds a
        ' character code despite its name.
        strFirstTwoChar = Asc(Mid$(strMainString, 5, 1))
        If strFirstTwoChar < 65 Or strFirstTwoChar > 76 Then
            ValidateKeyConcurrentUltimate = False
            Exit Function
        End If
        strFirstTwoChar = Asc(Mid$(strMainString, 6, 1))
        If strFirstTwoChar < 65 Or strFirstTwoChar > 76 Then
            ValidateKeyConcurrentUltimate = False
            Exit Function
        End If
        strFirstTwoChar = Asc(Mid$(strMainString, 8, 1))
        If strFirstTwoChar < 65 Or strFirstTwoChar > 76 Then
            ValidateKeyConcurrentUltimate = False
            Exit Function
        End If
        strFirstTwoChar = Asc(Mid$(strMainString, 10, 1))
        If strFirstTwoChar < 65 Or strFirstTwoChar > 76 Then
            ValidateKeyConcurrentUltimate = False
            Exit Function
        End If
        ' Right on the integer code converts it to text and keeps its last digit. For example, a
        ' code of 75 contributes "5", so ten main characters yield a ten-digit string.
        ' strCounterString starts as Nothing, which concatenates as empty.
        intCount = 1
        While intCount <= Len(strMainString)
            strCounterString = strCounterString + Right(Asc(Mid$(strMainString, intCount, 1)), 1)
            intCount = intCount + 1
        End While
        ' Each digit d becomes the character with code 68 + d, so only codes 68 to 77 can appear.
        ' For example, the digit "5" gives code 73. The resulting ten characters are compared
        ' position by position with strFinalString.
        intCount = 1
        While (intCount <= Len(strCounterString))
            strLicenceCount = strLicenceCount & Chr(68 + CInt(Mid$(strCounterString, intCount, 1)))
            intCount = intCount + 1
        End While
        strCorrectString = strFinalString
        strValidateString = strLicenceCount
        If strCorrectString <> strValidateString Then
            ValidateKeyConcurrentUltimate = False
            Exit Function
        End If
        ValidateKeyConcurrentUltimate = True
    End Function
    ''' <summary>
    ''' Returns the characters in reverse order. If the call fails, for example on a Nothing
    ''' argument, the exception text is shown and the function returns Nothing.
    ''' </summary>
    Public Function ReverseString(ByVal strOrigionalText As String) As String
        Try
            Dim charArray() As Char = strOrigionalText.ToCharArray()
            Array.Reverse(charArray)
            strOrigionalText = New String(charArray)
            ReverseString = strOrigionalText
        Catch oException As Exception
            MessageBox.Show(oException.ToString())
        End Try
    End Function
    ''' <summary>
    ''' Returns 1 when the instance has filestream configured at level 0, 2 when the named database
    ''' has at least one FILESTREAM file, 4 when filestream is configured but the database has no
    ''' such file, and 3 on any error. A database name that does not exist gives DB_ID NULL, a count
    ''' of 0, and therefore 4.
    ''' </summary>
    Public Function chkFileStreamStatus(instName As String, saPwd As String, db As String, dbUser As String) As Integer
        Dim conn As SqlClient.SqlConnection
        Dim cmd As New SqlClient.SqlCommand
        Dim strconn As String
        Try
            strconn = GalbeRio.ModMain.GetSQLConnectionStringBuilder(instName, dbUser, saPwd, "master", "True", "True")
            conn = New SqlClient.SqlConnection(strconn)
            conn.Open()
            Dim fs_value As String
            cmd.CommandText = "SELECT SERVERPROPERTY ('FilestreamConfiguredLevel') CONFIGLEVEL"
            cmd.Connection = conn
            fs_value = cmd.ExecuteScalar.ToString
            If fs_value = 0 Then
                Return 1
            Else
                cmd = New SqlClient.SqlCommand
                cmd.CommandText = "SELECT COUNT(*) FROM SYS.master_files WHERE database_id = DB_ID(@db) and type_desc='FILESTREAM'"
                ' A Nothing database name is sent as an empty string so that the parameter always
                ' has a value.
                cmd.Parameters.AddWithValue("@db", If(db, String.Empty))
                cmd.Connection = conn
                If cmd.ExecuteScalar() > 0 Then
                    Return 2
                Else
                    Return 4
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
            XtraMessageBox.Show(Message("SE36"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return 3
        Finally
            If Not IsNothing(conn) Then
                If conn.State = ConnectionState.Open Then conn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Returns True only when the login is a member of the sysadmin server role. In that case it
    ''' also tries to make dbUser the owner of database db. A failure of the ownership change is
    ''' swallowed and does not change the True result.
    ''' </summary>
    Public Function checkSysAdminUser(instName As String, saPwd As String, db As String, dbUser As String) As Boolean
        Dim conn As SqlClient.SqlConnection
        Dim cmd As SqlClient.SqlCommand
        Dim strconn As String
        Try
            strconn = GalbeRio.ModMain.GetSQLConnectionStringBuilder(instName, dbUser, saPwd, "master", "True", "True")
            conn = New SqlClient.SqlConnection(strconn)
            conn.Open()
            cmd = New SqlClient.SqlCommand
            cmd.CommandText = "SELECT IS_SRVROLEMEMBER ('sysadmin')"
            cmd.Connection = conn
            If cmd.ExecuteScalar.ToString = "1" Then
                Try
                    cmd = New SqlClient.SqlCommand
                    cmd.Connection = conn
                    ' Doubling any closing bracket keeps the database name inside a single
                    ' bracketed identifier. The owner is passed as a parameter rather than
                    ' embedded in the text.
                    cmd.CommandText = "USE [" & Replace(db, "]", "]]") & "] " & vbCr & "EXEC SP_CHANGEDBOWNER @dbUser, 'TRUE'"
                    cmd.Parameters.AddWithValue("@dbUser", If(dbUser, String.Empty))
                    cmd.ExecuteNonQuery()
                Catch ex1 As Exception
                End Try
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
            Return False
        Finally
            If Not IsNothing(conn) Then
                If conn.State = ConnectionState.Open Then conn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Returns False only when the full-text property query returns 0 or an error occurs; any other
    ''' value counts as installed.
    ''' </summary>
    Public Function chkFullTextStatus(instName As String, saPwd As String, dbUser As String) As Boolean
        Dim conn As SqlClient.SqlConnection
        Dim cmd As SqlClient.SqlCommand
        Dim strconn As String
        Try
            strconn = GalbeRio.ModMain.GetSQLConnectionStringBuilder(instName, dbUser, saPwd, "master", "True", "True")
            conn = New SqlClient.SqlConnection(strconn)
            conn.Open()
            cmd = New SqlClient.SqlCommand
            cmd.CommandText = "SELECT FULLTEXTSERVICEPROPERTY('ISFULLTEXTINSTALLED')"
            cmd.Connection = conn
            If cmd.ExecuteScalar = 0 Then Return False Else Return True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
            XtraMessageBox.Show(Message("SE36"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        Finally
            If Not IsNothing(conn) Then
                If conn.State = ConnectionState.Open Then conn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' For "LOG", returns the logical name column of the database's log file, not a path. For "DB",
    ''' returns physical_name of a data (ROWS) file. When several files match, only the first row is
    ''' used. Any other getFile value returns Nothing, and so does an error, which includes a
    ''' database that does not exist, because ToString is then called on a Nothing result.
    ''' </summary>
    Function getDBPath(ByVal instName As String, ByVal saPwd As String, ByVal db As String, ByVal getFile As String, ByVal dbUser As String, Optional ByVal useDVSA As Boolean = False) As String
        Dim conn As SqlClient.SqlConnection
        Dim cmd As SqlClient.SqlCommand
        Dim strconn As String
        Dim filePath As String
        Try
            ' With useDVSA set, the caller's credentials are ignored and the login DVSBSA with the
            ' DVsa value is used instead.
            If useDVSA = False Then
                strconn = GalbeRio.ModMain.GetSQLConnectionStringBuilder(instName, dbUser, saPwd, "master", "True", "True")
            Else
                strconn = GalbeRio.ModMain.GetSQLConnectionStringBuilder(instName, "DVSBSA", DVsa, "master", "True", "True")
            End If
            conn = New SqlClient.SqlConnection(strconn)
            conn.Open()
            cmd = New SqlClient.SqlCommand
            If getFile = "LOG" Then
                cmd.CommandText = "SELECT name FROM  sys.master_files WHERE database_id = DB_ID(@db) and type_desc='LOG'"
                cmd.Parameters.AddWithValue("@db", If(db, String.Empty))
                cmd.Connection = conn
                filePath = cmd.ExecuteScalar.ToString
            ElseIf getFile = "DB" Then
                cmd.CommandText = "SELECT physical_name FROM  sys.master_files WHERE database_id = DB_ID(@db) and type_desc='ROWS'"
                cmd.Parameters.AddWithValue("@db", If(db, String.Empty))
                cmd.Connection = conn
                filePath = cmd.ExecuteScalar.ToString
            End If
            conn.Close()
            getDBPath = filePath
            Exit Function
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        Finally
            If Not IsNothing(conn) Then
                If conn.State = ConnectionState.Open Then conn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Calls the EnableFilestream method on the WMI FilestreamSettings object for the named
    ''' instance under the ComputerManagement10 namespace. The returned code in i is not examined,
    ''' so the result is True whenever the call does not throw.
    ''' </summary>
    Public Function enableFileStream(instname As String) As Boolean
        Try
            Dim i As UInteger
            Dim fs As Object = New ManagementObject("\root\Microsoft\SqlServer\ComputerManagement10:FilestreamSettings='" & instname & "'")
            i = fs.InvokeMethod("EnableFilestream", New Object() {2, "MELRANEX"})
            Return True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns the major version number taken from the product version text. For example,
    ''' "15.0.2000.5" is cut at the first dot to "15" and returns 15. Any failure, including text
    ''' without a dot, which makes Substring throw, returns 0.
    ''' </summary>
    Function getDBVersion(ByVal instName As String, ByVal saPwd As String, ByVal dbUser As String) As Integer
        Dim conn As SqlClient.SqlConnection
        Dim cmd As SqlClient.SqlCommand
        Dim strconn As String
        Dim Version As String
        Try
            strconn = GalbeRio.ModMain.GetSQLConnectionStringBuilder(instName, dbUser, saPwd, "master", "True", "True")
            conn = New SqlClient.SqlConnection(strconn)
            conn.Open()
            cmd = New SqlClient.SqlCommand
            cmd.CommandText = "SELECT SERVERPROPERTY('productversion')"
            cmd.Connection = conn
            Version = cmd.ExecuteScalar.ToString
            conn.Close()
            Version = Version.Substring(0, Version.IndexOf("."))
            getDBVersion = Convert.ToInt32(Version)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
            XtraMessageBox.Show(Message("SE36"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            getDBVersion = 0
        End Try
    End Function
    ''' <summary>
    ''' Returns the volume serial number of the drive holding the Windows system folder, not a
    ''' processor identifier. For example, a system folder of "C:\Windows\system32" queries the WMI
    ''' logical disk "C:".
    ''' </summary>
    Friend Function GetCpuid()
        Try
            Dim cpuInfo As String
            Dim j As Short
            ' Up to four attempts are made, and each failure is silently ignored. When all four
            ' fail, j ends at 4, so the SR11 message is shown and End terminates the whole
            ' application.
            For j = 0 To 3
                Try
                    Dim winDirSpecial = Environment.GetFolderPath(Environment.SpecialFolder.System)
                    Dim windowsDrive = Left(winDirSpecial, 2)
                    Dim diskClass = New ManagementObject("win32_logicaldisk.deviceid='" & windowsDrive & "'")
                    diskClass.Get()
                    cpuInfo = diskClass("VolumeSerialNumber").ToString()
                    Return cpuInfo
                Catch ex As Exception
                End Try
            Next
            If j > 3 Then
                XtraMessageBox.Show(Message("SR11"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Returns the ProcessorId of the first Win32_Processor instance only, or an empty string when
    ''' there are no instances. It uses the same four-attempt retry and the same termination on
    ''' total failure as GetCpuid.
    ''' </summary>
    Friend Function GetCpuid_Old()
        Try
            Dim j As Short
            For j = 0 To 3
                Try
                    Dim cpuInfo As String = String.Empty
                    Dim managClass = New ManagementClass("Win32_Processor")
                    Dim managCollec As ManagementObjectCollection = managClass.GetInstances()
                    For Each managObj As ManagementObject In managCollec
                        If cpuInfo = String.Empty Then
                            cpuInfo = managObj.Properties("ProcessorId").Value.ToString()
                        End If
                    Next
                    Return cpuInfo
                Catch ex As Exception
                End Try
            Next
            If j > 3 Then
                XtraMessageBox.Show(Message("SR11"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Function

End Module
