' Holds server-side helpers and small enums: installing the background Windows services through
' InstallUtil, checking the OS and a drive's type, clearing and resetting values under the DVSB
' Server registry key, mapping group IDs to resource strings, testing cabinet restrictions and
' scheduling a daily export task. ServerProcessKeyValues, GetServerRegistryEntry and
' SetServerRegistryEntry form one chain: read a value from SOFTWARE\SYSDSBK or the Server key,
' re-encrypt it, and write it back to the same key. Most routines catch exceptions, log them
' through WriteLogServer or WriteLogError, and fall back to a default such as False, an empty
' string or no change. Registry keys are reopened for every read or write rather than held open.
Imports Microsoft.Win32.TaskScheduler

Imports GalbeRio.ModMain
Imports System.Data.SqlClient
Imports System.IO
Imports System.Management
Partial Module MainModule
    Public Enum OpenMode
        NewEntry = 0
        EditEntry = 1
    End Enum
    Enum Modules
        backup = 1
        export = 2
    End Enum
    ''' <summary>
    ''' Values are set explicitly and are not contiguous by meaning (All is 5, between SQL_Server
    ''' and DocsAlert, and ConnMode below has no 2), so any code comparing or storing these numbers
    ''' depends on these exact values.
    ''' </summary>
    Enum Service
        FileServer = 1
        OCRService = 2
        Misc_Service = 3
        SQL_Server = 4
        All = 5
        DocsAlert = 6
        EmailCapture = 7
    End Enum
    Enum ConnMode
        Connect = 1
        Logoff = 3
    End Enum
    Enum UserType
        NormalUser = 0
        ConcurrentUser = 1
    End Enum
    Enum AlertOperation
        Insert = 0
        Remove = 1
        Update = 2
    End Enum

    ''' <summary>
    ''' Installs each service that chkAllServicesStatus does not report, by running InstallUtil.exe
    ''' from the startup folder on the service executable with a name, description, LocalSystem
    ''' account and an empty log file argument. Shell uses style 0 (hidden) and Wait=True, so
    ''' installs run one after another and this call blocks until each finishes. True only means no
    ''' exception was raised; the installer's own result is not examined. On an exception the
    ''' function falls through and returns the default False.
    ''' </summary>
    Public Function CreateServices() As Boolean
        Try
            If chkAllServicesStatus("fileserver") = False Then
                Shell(Chr(34) & Application.StartupPath & "\InstallUtil.exe" & Chr(34) & " " & Chr(34) & Application.StartupPath & "\dvServer.exe" & Chr(34) & " /name=MelranexFileServer  /desc=" & Chr(34) & "Provides services to Melranex Small Business clients in network." & Chr(34) & " /account=localsystem /LogFile=" & Chr(34) & Chr(34) & " ", 0, True)
            End If
            If chkAllServicesStatus("ocr") = False Then
                Shell(Chr(34) & Application.StartupPath & "\InstallUtil.exe" & Chr(34) & " " & Chr(34) & Application.StartupPath & "\bin\dvOCRSB.exe" & Chr(34) & " /name=MelranexOCRSB  /desc=" & Chr(34) & "Recognizes text content in scanned and imported documents. Stopping or disabling this service will stop OCR of new files and will affect the full text search results." & Chr(34) & " /account=localsystem /LogFile=" & Chr(34) & Chr(34) & " ", 0, True)
            End If
            If chkAllServicesStatus("misc") = False Then
                Shell(Chr(34) & Application.StartupPath & "\InstallUtil.exe" & Chr(34) & " " & Chr(34) & Application.StartupPath & "\dvJbs.exe" & Chr(34) & " /name=MelranexJobs  /desc=" & Chr(34) & "Performs various background jobs for Melranex Server" & Chr(34) & " /account=localsystem /LogFile=" & Chr(34) & Chr(34) & " ", 0, True)
            End If
            If chkAllServicesStatus("email") = False Then
                Shell(Chr(34) & Application.StartupPath & "\InstallUtil.exe" & Chr(34) & " " & Chr(34) & Application.StartupPath & "\dvAlerts.exe" & Chr(34) & " /name=MelranexAlerts  /desc=" & Chr(34) & "Sends out various system and user specified alerts." & Chr(34) & " /account=localsystem /LogFile=" & Chr(34) & Chr(34) & " ", 0, True)
            End If
            ' The email capture service is only considered when ShowEmailCapture is set; otherwise
            ' it is never installed here, whatever its status.
            If ShowEmailCapture = True Then
                If chkAllServicesStatus("emailcap") = False Then
                    Shell(Chr(34) & Application.StartupPath & "\InstallUtil.exe" & Chr(34) & " " & Chr(34) & Application.StartupPath & "\dvemlcap.exe" & Chr(34) & " /name=MelranexEmailCapture  /desc=" & Chr(34) & "Captures emails & attachments from various email accounts" & Chr(34) & " /account=localsystem /LogFile=" & Chr(34) & Chr(34) & " ", 0, True)
                End If
            End If
            Return True
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error = True Then MessageBox.Show(ex.ToString())
        End Try
    End Function

    ''' <summary>
    ''' Returns 1 or 0; an exception shows a message box and leaves the default 0.
    ''' </summary>
    Public Function CheckOsVersion() As Integer
        Dim MainVer As String
        Dim MinVer As String

        Try
            ' In VB a Nothing string compares equal to "", so the second test is False whenever
            ' the first is; the effect is that 1 is returned exactly when the ProgramFiles(x86)
            ' variable exists, even if empty.
            If Not (Environment.GetEnvironmentVariable("ProgramFiles(x86)") Is Nothing) OrElse Environment.GetEnvironmentVariable("ProgramFiles(x86)") <> "" Then
                CheckOsVersion = 1
                Exit Function
            End If
            MainVer = Environment.OSVersion.Version.Major.ToString
            ' Without that variable, 1 is returned only for OS version 6.1 (major "6", minor "1");
            ' for example 6.0 or 10.0 give 0.
            If MainVer = "6" Then
                MinVer = Environment.OSVersion.Version.Minor.ToString
                If MinVer = "1" Then CheckOsVersion = 1 : Exit Function
            End If
            CheckOsVersion = 0
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try

    End Function
    ''' <summary>
    ''' Queries WMI Win32_LogicalDisk for the given device ID (for example "C:"), logs the numeric
    ''' type with a text label, and returns the number, implicitly converted from the string. On
    ''' Error Resume Next skips any failing step, so a bad drive letter does not raise but leaves
    ''' the type unset.
    ''' </summary>
    Public Function GetDriveType(ByVal DriveLetter As String) As Integer

        On Error Resume Next

        'Creating our DiskDrive object
        Dim objDriveInfo As New System.Management.ManagementObject("win32_logicaldisk.deviceid=" & Chr(34) & DriveLetter & Chr(34)),
            DriveTypeNum As String,
            DriveType As String

        'Retrieve properties
        objDriveInfo.Get()

        'Get drive type
        DriveTypeNum = objDriveInfo("DriveType").ToString

        'Convert DriveTypeNum number into the words
        Select Case DriveTypeNum
            ' Select Case compares the string against integer cases by numeric conversion; for
            ' example "3" matches Case 3, logs "Local Disk", and 3 is returned.
            Case 0
                DriveType = "Unknown"
            Case 1
                DriveType = "No Root Directory"
            Case 2
                DriveType = "Removable Disk"
            Case 3
                DriveType = "Local Disk"
            Case 4
                DriveType = "Network Drive"
            Case 5
                DriveType = "Compact Disc"
            Case 6
                DriveType = "RAM Disk"
            Case Else
                DriveType = "Unknown"
        End Select

        'Destroy the ManagementObject object
        objDriveInfo = Nothing

        'Print the drive type
        WriteLogServer("Disk drive type is " & DriveTypeNum & " and description is " & DriveType)
        Return DriveTypeNum
    End Function

    ''' <summary>
    ''' Removes five named values from the Server key, each only if present. Every check opens the
    ''' key read-only and every delete reopens it writable. If the key is missing, OpenSubKey yields
    ''' Nothing, the first GetValue throws, and the catch logs it, so no later value is removed.
    ''' </summary>
    Public Sub deleteRegistry()
        Try
            If Not (Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("backup_network") Is Nothing) Then
                My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue(
"backup_network")
            End If
            If Not (Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("bkUserName") Is Nothing) Then
                My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue(
"bkUserName")
            End If
            If Not (Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("bkPwd") Is Nothing) Then
                My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue(
"bkPwd")
            End If
            If Not (Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("win2003User") Is Nothing) Then
                My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue(
"win2003User")
            End If
            If Not (Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("win2003pwd") Is Nothing) Then
                My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue(
"win2003pwd")
            End If
        Catch ex As Exception
            WriteLogServer("Error while deleting temp registry")
            WriteLogServer(ex.ToString())
            If show_error = True Then MessageBox.Show(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Has no declared return type, so it returns Object: a resource string for IDs WR0001 to
    ''' WR0006, "" for any other ID, and Nothing if an exception reaches the catch.
    ''' </summary>
    Public Function GetWFUserGroupName(ByVal ID As String)
        Try
            Select Case ID
                Case "WR0001"
                    Return My.Resources.WRManager
                Case "WR0002"
                    Return My.Resources.WRWatchers
                Case "WR0003"
                    Return My.Resources.WRInitiators
                Case "WR0004"
                    Return My.Resources.WRParticipants
                Case "WR0005"
                    Return My.Resources.WRInitiatorUser
                Case "WR0006"
                    Return My.Resources.WRDocumentOwner
                Case Else
                    Return ""
            End Select
        Catch ex As Exception
            WriteLogError(LogLocation.SERVER, ex)
        End Try
    End Function
    ''' <summary>
    ''' Resets the Server key: blanks DVSBKEY and CONCKEY, sets BASEKEY to "NAME", deletes the
    ''' numbered and named values, then rewrites the four counters. DeleteValue with False does not
    ''' throw when a value is absent, so repeated runs are harmless; a missing Server key throws on
    ''' the first line and is only logged.
    ''' </summary>
    Public Sub DeleteAllRegistryofKeys()
        Try
            'Main Registry Delete
            My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("DVSBKEY", "")
            My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("CONCKEY", "")
            My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("BASEKEY", "NAME")
            Dim i As Integer = 1
            ' First pass removes numbered values 1 to TRIAL_USER for all four prefixes,
            ' independent of the stored counters.
            For i = 1 To TRIAL_USER
                My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue("DVSB" & i, False)
                My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue("EDVSB" & i, False)
                My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue("RDVSB" & i, False)
                My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue("CONCKEY" & i, False)
            Next
            ' Second pass uses the stored counter as one past the last used number: Key# = "4"
            ' removes DVSB1 to DVSB3. An empty or missing counter gives 1 To 0, so nothing runs.
            ' IIf evaluates both branches, so GetValue is called twice either way.
            For k As Integer = 1 To IIf(String.IsNullOrEmpty(My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("Key#")), 1, My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("Key#")) - 1
                My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue("DVSB" & k, False)
            Next
            For k As Integer = 1 To IIf(String.IsNullOrEmpty(My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("EKey#")), 1, My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("EKey#")) - 1
                My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue("EDVSB" & k, False)
            Next
            For k As Integer = 1 To IIf(String.IsNullOrEmpty(My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("CKey#")), 1, My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("CKey#")) - 1
                My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue("CONCKEY" & k, False)
            Next
            For k As Integer = 1 To IIf(String.IsNullOrEmpty(My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("RKey#")), 1, My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("RKey#")) - 1
                My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue("RDVSB" & k, False)
            Next
            My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue("OCRKEY", False)

            My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue("DVSBWEBKEY", False)
            My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue("ANALYTICSKEY", False)
            My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue("DVEFKEY", False)
            My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue("DVECKEY", False)
            My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue("DVAIKEY", False)
            My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue("DVAPIKEY", False)
            My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue("DVIDXKEY", False)
            'Barcode
            My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue("DVBRCDKEY", False)

            'MelraNex Session Cleaner
            My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue("DVSBDCKEY", False)
            My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue("DVSBDCCOUNT", False)

            'dvServer
            My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("Key#", "0")
            'ocr service
            My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("RKey#", "1")
            'dvJobs
            My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("EKey#", "1")
            'Conn Users
            My.Computer.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("CKey#", "0")
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error = True Then MessageBox.Show(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Counts CABINETRESTRICTION rows for the folder that have a matching template in
    ''' FOLDERTEMPLATEMASTER; any count above zero means restricted. Single quotes are doubled for
    ''' the SQL literal, so O'Neil becomes O''Neil. Any error is logged and reported as not
    ''' restricted.
    ''' </summary>
    Public Function IsCabinetRestricted(CabinetID As String) As Boolean
        Try
            If Convert.ToInt32(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM CABINETRESTRICTION C INNER JOIN FOLDERTEMPLATEMASTER FT ON C.TEMPLATEID=FT.TEMPLATEID WHERE C.FOLDERID='" & Replace(CabinetID, "'", "''") & "'", False)) > 0 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            WriteLogError(LogLocation.SERVER, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Converts one stored value from the old encryption format to the one EncryptString produces,
    ''' using the same pass phrase for both. A blank or unreadable value exits early, and a Nothing
    ''' from OldDecrypt leaves the registry unchanged. Errors are logged with the key name.
    ''' </summary>
    Private Sub ServerProcessKeyValues(regKey As String, isSysDBK As Boolean, Optional passPhrase As String="1m22vvv5")
        Try
            WriteLogServer($"KeyName: {regKey}")

            ' Retrieve the encrypted value from the registry for either DVSK or SysDBK keys.
            Dim encryptedValue As String = GetServerRegistryEntry(regKey, isSysDBK)

            ' Nothing to convert if the encrypted value is blank
            If encryptedValue = "" Then
                Exit Sub
            End If

            ' Decrypt the value
            Dim decryptedValue As String = GalbeRio.ModMain.OldDecrypt(encryptedValue, passPhrase, "s@1tValue", "MD5", 9, "@1B2c3D4e5F6g7H8", 192)
            If decryptedValue IsNot Nothing Then
                ' If the decrypted value not null, encrypt it using the new algo
                Dim newEncryptedValue As String = GalbeRio.ModMain.EncryptString(decryptedValue, passPhrase)

                ' Store the new encrypted value in the registry for either DVSK or SysDBK keys.
                SetServerRegistryEntry(regKey, newEncryptedValue, isSysDBK)
                WriteLogServer("Done...")
            End If
        Catch ex As Exception
            WriteLogServer("Error:[" & regKey & "] - " & ex.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' Reads from SOFTWARE\SYSDSBK when isSysDBK is True, else from the Server key. A value counts
    ''' only if it exists and is not blank after trimming; the untrimmed value is returned. Opening
    ''' a missing key, or being denied writable access, throws and yields "", the same as an absent
    ''' value.
    ''' </summary>
    Private Function GetServerRegistryEntry(ByVal RegName As String, isSysDBK As Boolean) As String

        Try
            If isSysDBK = True Then
                If (Not (Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\SYSDSBK", True).GetValue(RegName) Is
Nothing)) Then
                    If Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\SYSDSBK", True).GetValue(RegName).ToString().Trim() <>
"" Then
                        Return Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\SYSDSBK", True).GetValue(RegName)
                    End If
                End If
            Else
                If (Not (Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\MELRANEX\DVSB\Server", True).GetValue(
RegName) Is Nothing)) Then
                    If Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\MELRANEX\DVSB\Server", True).GetValue(
RegName).ToString().Trim() <> "" Then
                        Return Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\MELRANEX\DVSB\Server", True).
GetValue(RegName)
                    End If
                End If
            End If

            Return ""
        Catch ex As Exception
            Return ""

        End Try
    End Function

    ''' <summary>
    ''' Writes a string value into the key chosen the same way as in GetServerRegistryEntry; it does
    ''' not create the key, so a missing key or denied access is only logged.
    ''' </summary>
    Private Sub SetServerRegistryEntry(ByVal RegName As String, ByVal RegValue As String, isSysDBK As Boolean)
        Try
            If isSysDBK = True Then
                Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\SYSDSBK", True).SetValue(RegName, RegValue)
            Else
                Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\MELRANEX\DVSB\Server", True).SetValue(RegName,
RegValue)
            End If
        Catch ex As Exception
            WriteLogServer("Error: " & ex.ToString)

        End Try
    End Sub


    ''' <summary>
    ''' Registers a task in the Task Scheduler root folder under taskName that runs dvExport.exe
    ''' from the startup folder with JobId as its argument. It runs as SYSTEM with S4U logon at the
    ''' highest run level, daily at 04:00 starting today. Failures are logged, not raised.
    ''' </summary>
    Public Sub CreateDataExportDailyTrigger(ByVal JobId As Integer, ByVal taskName As String)
        ' Get the service on the local machine
        Try
            Using ts As New TaskService()
                Dim td As TaskDefinition = ts.NewTask()
                td.RegistrationInfo.Description = taskName

                td.Principal.UserId = "SYSTEM"
                td.Principal.LogonType = TaskLogonType.S4U
                td.Principal.RunLevel = TaskRunLevel.Highest

                Dim dt As New DailyTrigger With {.StartBoundary = DateTime.Today.AddHours(4), .DaysInterval = 1}

                td.Triggers.Add(dt)
                td.Actions.Add(New ExecAction(Chr(34) & Application.StartupPath & "\dvExport.exe" & Chr(34), JobId))
                td.Settings.Enabled = True
                ' StartWhenAvailable lets a run missed while the machine was off start as soon as
                ' it can instead of waiting for the next 04:00.
                td.Settings.StartWhenAvailable = True

                ts.RootFolder.RegisterTaskDefinition(taskName, td)
            End Using
        Catch ex As Exception
            WriteLogError(LogLocation.SERVER, ex)
        End Try
    End Sub

End Module
