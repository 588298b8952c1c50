' Shows the shell folder picker and returns the chosen folder path, limited in the default mode to
' local and removable drives. BrowseForFolder123 fills a BrowseInfo record, calls
' SHBrowseForFolder, converts the returned item list to a path and frees it. It then validates the
' drive with GetDriveType, which queries the WMI Win32_LogicalDisk class for the drive's type.
' Rejected choices show a message and reopen the dialog, and accepted paths are cut before a "DVSB
' Data" segment and at a trailing backslash.
Imports GalbeRio
Imports System.IO
Imports System.Management

Module modBrowseFolder

    Private Const BIF_NEWDIALOGSTYLE As Long = &H40
    Public Const MAX_PATH As Short = 260
    Public Const BIF_RETURNONLYFSDIRS As Short = 1

    Public Structure BrowseInfo
        Dim hwndOwner As Integer
        Dim pIDLRoot As Integer
        Dim pszDisplayName As Integer
        Dim lpszTitle As String
        Dim ulFlags As Integer
        Dim lpfnCallback As Integer
        Dim lParam As Integer
        Dim iImage As Integer
    End Structure

    Declare Function lstrcat Lib "kernel32" Alias "lstrcatA" (ByVal lpString1 As String, ByVal lpString2 As String) As Integer
    Declare Sub CoTaskMemFree Lib "ole32.dll" (ByVal hMem As Integer)
    Declare Function SHBrowseForFolder Lib "shell32" (ByRef lpbi As BrowseInfo) As Integer
    Declare Function SHGetPathFromIDList Lib "shell32" (ByVal pidList As Integer, ByVal lpBuffer As String) As Integer

    ''' <summary>
    ''' When blnCheck is True, drive validation and trimming are skipped and the raw selected path
    ''' is returned; a cancelled dialog yields an empty string.
    ''' </summary>
    Public Function BrowseForFolder123(ByRef hwndOwner As Integer, ByRef sPrompt As String, Optional ByVal blnCheck As Boolean = False) As String
        Try
            Dim iNull As Short
            Dim lpIDList As Integer
            Dim sBuffer As String = ""
            Dim udtBI As BrowseInfo

            With udtBI
                .hwndOwner = hwndOwner
                .lpszTitle = sPrompt
                .ulFlags = BIF_RETURNONLYFSDIRS
            End With

            If blnCheck = True Then
                ' Plain assignment replaces the flags, so the file-system-only flag is dropped and
                ' only the new dialog style applies.
                udtBI.ulFlags = BIF_NEWDIALOGSTYLE
            End If

Retry:
            lpIDList = SHBrowseForFolder(udtBI)
            ' Pumps pending messages after the dialog closes; the current cursor is saved before
            ' switching to the wait cursor and is restored before a retry and at exit.
            System.Windows.Forms.Application.DoEvents()
            Dim sDirName As System.Windows.Forms.Cursor = System.Windows.Forms.Cursor.Current
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            ' A zero item list means the user cancelled, which leaves sBuffer empty.
            If CBool(lpIDList) Then
                sBuffer = New String(Chr(0), MAX_PATH)
                SHGetPathFromIDList(lpIDList, sBuffer)
                ' The item list is freed with the COM task allocator once the path has been
                ' extracted.
                CoTaskMemFree(lpIDList)
                ' InStr is 1-based, so keeping iNull - 1 characters drops the first null
                ' terminator and all padding after it.
                iNull = InStr(sBuffer, Chr(0))
                If iNull Then
                    sBuffer = Microsoft.VisualBasic.Left(sBuffer, iNull - 1)
                End If

                If blnCheck = True Then
                    GoTo BrowseForFolder_Exit
                End If
                ' A leading backslash marks a UNC network path, which is rejected before the
                ' dialog reopens.
                If sBuffer.StartsWith("\") Then
                    MessageBox.Show("Only local and removable drives can be specified", strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    sBuffer = ""
                    System.Windows.Forms.Cursor.Current = sDirName
                    GoTo Retry
                Else
                    ' The first two characters name the drive, for example "D:" from "D:\Data".
                    If GetDriveType(sBuffer.Substring(0, 2)) = False Then
                        MessageBox.Show("Only local and removable drives can be specified", strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        sBuffer = ""
                        System.Windows.Forms.Cursor.Current = sDirName
                        GoTo Retry
                    End If
                End If

                ' Example: for "E:\Backup\DVSB Data\x", InStr returns 11 and Remove(10) leaves
                ' "E:\Backup\", which the trailing-backslash step below turns into "E:\Backup".
                Dim dbIndex As Integer = InStr(sBuffer, "DVSB Data", CompareMethod.Text)
                If dbIndex > 0 Then sBuffer = sBuffer.Remove(dbIndex - 1)
            End If

BrowseForFolder_Exit:
            System.Windows.Forms.Cursor.Current = sDirName
            System.Windows.Forms.Application.DoEvents()
            ' Example: choosing the root "C:\" returns "C:".
            If blnCheck = False AndAlso sBuffer.EndsWith("\") = True Then
                sBuffer = sBuffer.Substring(0, sBuffer.LastIndexOf("\"))
            End If
            BrowseForFolder123 = sBuffer

        Catch ex As Exception
            ' Resets to the default cursor, since the saved cursor may not exist yet, then
            ' rethrows the original exception unchanged.
            System.Windows.Forms.Cursor.Current = Cursors.Default
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Returns True only for WMI drive types 2 and 3, removable and local; every other type, and
    ''' any failure passed over by On Error Resume Next, ends at a False return.
    ''' </summary>
    Public Function GetDriveType(ByVal DriveLetter As String) As Boolean
        On Error Resume Next
        ' The disk is addressed by a WMI object path keyed on its device id, such as
        ' win32_logicaldisk.deviceid="C:".
        Dim disk As ManagementObject = New ManagementObject("win32_logicaldisk.deviceid=""" & DriveLetter & """")
        disk.Get()
        Dim q As String
        q = disk("DriveType").ToString()
        'Drive types types
        '0 Unknown
        '1 No Root Directory
        '2 Removable Disk
        '3 Local Disk
        '4 Network Drive
        '5 Compact Disc
        '6 RAM Disk

        Select Case q
            Case "0"
                Return False
            Case "1"
                Return False
            Case "2"
                Return True
            Case "3"
                Return True
            Case "4"
                Return False
            Case "5"
                Return False
            Case "6"
                Return False
        End Select
        Return False
    End Function

End Module
