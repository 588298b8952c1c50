' Checks and prepares the setup inputs. It validates the document and backup folders, checks
' whether the chosen database is empty or already holds the application's tables, and downloads
' and silently runs a Windows Search installer that matches the OS version. Both browse handlers
' pass a drive prefix to GetDriveType and branch on the WMI DriveType code it returns.
' btnDocBrowse validates only while blnInstallDBbyUs is True, a flag set by the instance radio
' handlers. chkEmpty_DB sets blnDBExists, which wpSummary_PageCommit later writes to the registry.
' InstallWindowsSearch first obtains a download link from a web request and only then calls
' DownloadWindowsSearch, which saves the file and runs it.
Option Strict Off
Option Explicit On

Imports System.Management
Imports System.Net
Imports System.Security.Principal
Imports System.IO
Imports System.ServiceProcess
Imports System.Net.Mail
Imports DevExpress.XtraWizard
Imports System.Data.SqlClient
Imports System.Data
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DVSendEmail.DVSendEmail
Imports System.ComponentModel
Imports GalbeRio


Partial Public Class frmSetup
    Inherits DevExpress.XtraEditors.XtraForm


#Region "Declarations"


#End Region

#Region "Methods"


#Region "Checkingside"


    ''' <summary>
    ''' Queries WMI Win32_LogicalDisk for a device ID such as "D:" and returns its DriveType code.
    ''' In WMI, 2 is a removable disk, 3 a local disk and 4 a network drive, and these are the
    ''' values the browse handlers test. The description chosen by the Select is only written to the
    ''' log.
    ''' </summary>
    Public Function GetDriveType(ByVal DriveLetter As String) As Integer
        ' Every failing line is skipped. If the WMI lookup throws, drivetype stays Nothing, the
        ' Select falls to Case Else, and CInt(Nothing) returns 0, which every caller treats as an
        ' unsupported drive.
        On Error Resume Next

        Dim drivetype As String
        Dim d As String
        ' The key value must be quoted inside the object path, so "D:" gives
        ' win32_logicaldisk.deviceid="D:". Get() loads the properties before the indexer reads
        ' DriveType.
        Dim disk As ManagementObject = New Management.ManagementObject("win32_logicaldisk.deviceid=""" + DriveLetter + """")
        disk.Get()
        drivetype = disk("DriveType").ToString()
        Select Case drivetype
            Case "0"
                d = My.Resources.frmSetup_sDriveDescription
            Case "1"
                d = My.Resources.frmSetup_sDriveDescription1
            Case "2"
                d = My.Resources.frmSetup_sDriveDescription2
            Case "3"
                d = My.Resources.frmSetup_sDriveDescription3
            Case "4"
                d = My.Resources.frmSetup_sDriveDescription4
            Case "5"
                d = My.Resources.frmSetup_sDriveDescription5
            Case "6"
                d = My.Resources.frmSetup_sDriveDescription6
            Case Else
                d = My.Resources.frmSetup_sDriveDescription
        End Select
        disk = Nothing
        WriteLogServer(String.Format(My.Resources.frmSetup_ErrorMsg, drivetype, d))
        Return CInt(drivetype)

    End Function

    ''' <summary>
    ''' Copies the screen area under the form, as hlPDF does, and also saves it as a JPEG in the
    ''' temp subfolder. That folder must already exist, because Bitmap.Save throws for a missing
    ''' directory, and hlPDF creates it first. Only the Graphics object is disposed here, so the
    ''' caller owns the returned bitmap and must dispose it.
    ''' </summary>
    Private Function CaptureScreen() As Image

        Dim rcMe As New Rectangle(Me.Location.X, Me.Location.Y, Me.Size.Width, Me.Size.Height)
        Dim bmpThisScreen As New Bitmap(rcMe.Width, rcMe.Height)

        Dim GrphcFull As Graphics = Graphics.FromImage(bmpThisScreen)
        GrphcFull.CopyFromScreen(Me.Location.X, Me.Location.Y, 0, 0, New Size(rcMe.Width, rcMe.Height))

        bmpThisScreen.Save(Path.GetTempPath + "Melranex\" & "DVConfigSummary.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
        GrphcFull.Dispose()
        Return bmpThisScreen
    End Function

    ''' <summary>
    ''' Returns True when this OS version needs no download, or when the installer was fetched and
    ''' run. Returns False after a failed link request, an empty link, or a failed download or
    ''' launch.
    ''' </summary>
    Public Function InstallWindowsSearch() As Boolean

        Dim request As System.Net.HttpWebRequest
        Dim webresponse As System.Net.HttpWebResponse
        Dim i As Integer
        Dim os_bit As Integer
        Dim array() As String
        Dim Env_64bit As String


        Try
            ' ProgramW6432 is defined only on 64-bit Windows. Its presence sets os_bit to 64, and
            ' os_bit is sent as the OS_type query value.
            Env_64bit = If(Environment.GetEnvironmentVariable("ProgramW6432"), String.Empty).Trim()

            If Env_64bit.Length > 0 Then
                '64-bit
                os_bit = 64
            Else
                'This means you are using 32-bit computer
                os_bit = 32
            End If

            Dim osVersionPart As Integer
            osVersionPart = Environment.OSVersion.Version.Major
            ' Only versions 5.1, 5.2 and 6.0 download anything. Version 5.0, any other minor of 5
            ' or 6, and any other major version reach NEXT_LINE and return True with no request
            ' made.
            Select Case osVersionPart.ToString
                Case "5"

                    osVersionPart = Environment.OSVersion.Version.Minor

                    Select Case osVersionPart.ToString
                        Case "0"
                            GoTo NEXT_LINE

                        Case "1"

                            Dim strWindows_Version As String = String.Empty

                            Try
                                request = HttpWebRequest.Create("http://melranex.com/windows search/WindowsSearchLink4.php?OS_str=XP&OS_type=" & os_bit)
                                request.UseDefaultCredentials = True
                                request.UserAgent = "Melranex"
                                webresponse = request.GetResponse
                            Catch ex As Exception
                                XtraMessageBox.Show(My.Resources.Err_InDownloading & vbCrLf _
                                                    & My.Resources.Err_FileNotExist & vbCrLf _
                                                    & My.Resources.frmSetup_Errormsg3, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Return False
                            End Try
                            array = Split(webresponse.Headers.ToString, vbCrLf)
                            For i = 0 To array.Length - 1
                                If array(i) <> "" Then
                                    If StrComp(array(i).Substring(0, 4).ToUpper(Cl_En), "LINK", vbTextCompare) = 0 Then
                                        strWindows_Version = array(i).Substring(6)
                                        strWindows_Version = strWindows_Version.Trim
                                        Exit For
                                    End If
                                End If
                            Next

                            webresponse.Close()
                            request.Abort()
                            request = Nothing

                            If strWindows_Version IsNot String.Empty Then
                                ' The saved installer is deleted once DownloadWindowsSearch
                                ' returns, whether it succeeded or not. Only the download result
                                ' decides the return value.
                                Dim blnDownloaded As Boolean = DownloadWindowsSearch(strWindows_Version, Application.StartupPath & "\WindowsDesktopSearch.exe")
                                Application.DoEvents()
                                If File.Exists(Application.StartupPath & "\WindowsDesktopSearch.exe") Then
                                    File.Delete(Application.StartupPath & "\WindowsDesktopSearch.exe")
                                End If
                                If Not blnDownloaded Then Return False
                            Else
                                Return False
                            End If

                        Case "2"
                            Dim strWindows_Version As String = String.Empty

                            Try
                                ' Follows the same steps as the 5.1 branch, but sends
                                ' OS_str=Win2K3 for version 5.2.
                                request = HttpWebRequest.Create("http://melranex.com/windows search/WindowsSearchLink4.php?OS_str=Win2K3&OS_type=" & os_bit)
                                request.UseDefaultCredentials = True
                                request.UserAgent = "Melranex"
                                webresponse = request.GetResponse
                            Catch ex As Exception
                                XtraMessageBox.Show(My.Resources.Err_InDownloading & vbCrLf _
                                                    & My.Resources.Err_FileNotExist & vbCrLf _
                                                    & My.Resources.frmSetup_Errormsg3, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Return False
                            End Try

                            array = Split(webresponse.Headers.ToString, vbCrLf)
                            For i = 0 To array.Length - 1
                                If array(i) <> "" Then
                                    If StrComp(array(i).Substring(0, 4).ToUpper(Cl_En), "LINK", vbTextCompare) = 0 Then
                                        strWindows_Version = array(i).Substring(6)
                                        strWindows_Version = strWindows_Version.Trim
                                        Exit For
                                    End If
                                End If
                            Next
                            webresponse.Close()
                            request.Abort()
                            request = Nothing

                            If strWindows_Version IsNot String.Empty Then
                                Dim blnDownloaded As Boolean = DownloadWindowsSearch(strWindows_Version, Application.StartupPath & "\WindowsDesktopSearch.exe")
                                Application.DoEvents()
                                If File.Exists(Application.StartupPath & "\WindowsDesktopSearch.exe") Then
                                    File.Delete(Application.StartupPath & "\WindowsDesktopSearch.exe")
                                End If
                                If Not blnDownloaded Then Return False
                            Else
                                Return False
                            End If


                        Case Else
                            GoTo NEXT_LINE
                    End Select

                Case "6"
                    Select Case Environment.OSVersion.Version.Minor.ToString
                        Case "0"
                            Dim strWindows_Version As String = String.Empty

                            Try
                                ' Version 6.0 sends OS_str=Vista, and the package is saved as
                                ' Windows6.0.msu rather than as an .exe.
                                request = HttpWebRequest.Create("http://melranex.com/windows search/WindowsSearchLink4.php?OS_str=Vista&OS_type=" & os_bit)
                                request.UseDefaultCredentials = True
                                request.UserAgent = "Melranex"
                                webresponse = request.GetResponse
                            Catch ex As Exception
                                XtraMessageBox.Show(My.Resources.Err_InDownloading & vbCrLf _
                                                   & My.Resources.Err_FileNotExist & vbCrLf _
                                                   & My.Resources.frmSetup_Errormsg3, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Return False
                            End Try

                            array = Split(webresponse.Headers.ToString, vbCrLf)
                            For i = 0 To array.Length - 1
                                If array(i) <> "" Then
                                    If StrComp(array(i).Substring(0, 4).ToUpper(Cl_En), "LINK", vbTextCompare) = 0 Then
                                        strWindows_Version = array(i).Substring(6)
                                        strWindows_Version = strWindows_Version.Trim
                                        Exit For
                                    End If
                                End If
                            Next
                            webresponse.Close()
                            request.Abort()
                            request = Nothing

                            If strWindows_Version IsNot String.Empty Then
                                Dim blnDownloaded As Boolean = DownloadWindowsSearch(strWindows_Version, Application.StartupPath & "\Windows6.0.msu")
                                Application.DoEvents()
                                If File.Exists(Application.StartupPath & "\Windows6.0.msu") Then
                                    File.Delete(Application.StartupPath & "\Windows6.0.msu")
                                End If
                                If Not blnDownloaded Then Return False
                            Else
                                Return False
                            End If
                        Case Else
                            GoTo NEXT_LINE
                    End Select

            End Select

' Reached by GoTo for versions that need nothing, and by falling out of the Select after a
' successful install.
NEXT_LINE:
            Return True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
            Return False

        End Try

    End Function

    ''' <summary>
    ''' fleName holds the full download URL, not a file name. No return type is declared, so under
    ''' Option Strict Off the Boolean results come back boxed as Object.
    ''' </summary>
    Public Function DownloadWindowsSearch(ByVal fleName As String, ByVal whereToSave As String)
        Dim CurrentProgress As Integer
        Try
            Dim webrequest As System.Net.HttpWebRequest
            Dim webresponse As System.Net.HttpWebResponse
            Try
                webrequest = HttpWebRequest.Create(fleName)
                webrequest.UseDefaultCredentials = True
                webrequest.UserAgent = "Melranex"
                webresponse = webrequest.GetResponse
            Catch ex As Exception
                XtraMessageBox.Show(My.Resources.Err_InDownloading & vbCrLf _
                                     & My.Resources.Err_FileNotExist & vbCrLf _
                                     & My.Resources.frmSetup_Errormsg3, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try

            Dim total As Long = webresponse.ContentLength
            ' Both Using blocks end before the installer is launched. The response is therefore
            ' closed, and the file is flushed and released, before Process.Start opens it.
            Using webresponse
            Using stream As New IO.FileStream(whereToSave, FileMode.Create)

            Do
                ' Each pass reads up to 4096 bytes, and a Read that returns 0 marks the end of the
                ' stream. A short read writes only BlocksRead bytes, so a final 1000-byte block
                ' writes 1000 bytes, not 4096.
                Dim buff As Byte() = New Byte(4095) {}
                Dim BlocksRead As Integer = webresponse.GetResponseStream.Read(buff, 0, 4096)
                CurrentProgress += BlocksRead
                If BlocksRead = 0 Then
                    Exit Do
                Else
                    stream.Write(buff, 0, BlocksRead)
                    ' The loop runs on the UI thread, so DoEvents keeps the form repainting during
                    ' a long download.
                    Application.DoEvents()
                End If
            Loop

            End Using
            End Using

            Application.DoEvents()

            Try
                Dim updateproc As Process
                ' "/Quiet" is passed as the argument. WaitForExit blocks until the installer
                ' finishes, so the caller can delete the file safely. A failed launch is only
                ' logged and returns False, with no message box.
                updateproc = Process.Start(whereToSave, "/Quiet")
                updateproc.WaitForExit()
            Catch ex As Exception
                WriteLogServer(ex.ToString)
                Return False
            End Try

            Return True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Returns False when no database is chosen, when the connection or the query fails, or when
    ''' user tables exist without both CONTAINER and FOLDERSTRUCTURE. Returns True for a database
    ''' with no user tables, or with both of those tables.
    ''' </summary>
    Public Function chkEmpty_DB() As Boolean
        Dim dsdb As New DataSet
        ' Reset on every call, so a flag left by a previously checked database does not carry
        ' over.
        blnNotEmptyDb = False
        Try
            If ledatabase.EditValue Is Nothing = True OrElse ledatabase.EditValue.ToString().Trim() = "" = True Then

                Return False
            Else

                ' Connects to the chosen database itself, not to master, so SYSOBJECTS lists that
                ' database's own tables.
                connectionString = GetSQLConnectionStringBuilder(txtInstanceName.Text.Trim(), txtDBUser.Text.Trim(), txtpwd.Text.Trim(), ledatabase.EditValue.ToString().Trim())

                Dim sqlConn As New SqlConnection(connectionString)

                Try
                    sqlConn.Open()
                Catch ex As Exception
                    WriteLogServer(ex.ToString)
                    If show_error Then
                        MessageBox.Show(ex.ToString)
                    End If
                    Return False
                End Try

                If sqlConn.State = ConnectionState.Open Then
                    ' XTYPE 'U' restricts both queries to user tables.
                    Dim cmddvdb As New SqlCommand("SELECT COUNT(*) FROM DBO.SYSOBJECTS WHERE XTYPE = 'U'")
                    cmddvdb.Connection = sqlConn
                    Try

                        If cmddvdb.ExecuteScalar > 0 Then
                            cmddvdb = New SqlCommand("SELECT * FROM DBO.SYSOBJECTS WHERE XTYPE = 'U' AND (NAME='CONTAINER' OR NAME='FOLDERSTRUCTURE')")
                            cmddvdb.Connection = sqlConn
                            Dim daVSDB As New SqlDataAdapter(cmddvdb)
                            daVSDB.Fill(dsdb)
                            ' Both table names must be present, which means exactly two rows. A
                            ' database with only one of them falls to SE20 and counts as holding
                            ' unrelated tables.
                            If dsdb.Tables(0).Rows.Count = 2 Then
                                ' wpSummary_PageCommit stores this flag in the registry as
                                ' DBExists.
                                blnDBExists = True
                                XtraMessageBox.Show(Message("SE16"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Else
                                XtraMessageBox.Show(Message("SE20"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                blnDBExists = False
                                blnNotEmptyDb = True
                            End If
                            daVSDB.Dispose()

                        Else
                            blnDBExists = False
                        End If
                        ' Set only when the table check finished without an error.
                        blnGotoDBempyfuncion = True
                    Catch ex As Exception
                        WriteLogServer(ex.ToString)
                        If show_error Then
                            MessageBox.Show(ex.ToString)
                        End If
                        blnDBExists = False
                        sqlConn.Dispose()
                        Return False
                    Finally
                        cmddvdb.Dispose()
                    End Try
                End If
                sqlConn.Dispose()
                ' A database holding other tables (SE20) is no success; frmSetup.PageValidation blocks on it.
                Return Not blnNotEmptyDb
            End If
        Catch ex As Exception
            ' This path has no Return, so the function returns the Boolean default, False.
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function

#End Region


    ''' <summary>
    ''' Opens the help page through the shell, so it appears in the default browser.
    ''' </summary>
    Private Sub setupWC_HelpClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraWizard.WizardButtonClickEventArgs) Handles setupWC.HelpClick
        Try
            Process.Start("http://www.melranex.com/redir/sb/SB.ConfigWiz.Help.redir.htm")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub txtpwd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtpwd.TextChanged
        Try
            ' Any edit of the password clears blnVerify, so a verification made with the old text
            ' no longer applies.
            blnVerify = False
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub


#End Region


#Region "Docs Browse"

    ''' <summary>
    ''' Validates the chosen folder only while blnInstallDBbyUs is True. For an existing instance
    ''' nothing is written to txtDocsLoc, and wpSummary_PageCommit takes the folder from the
    ''' database path instead.
    ''' </summary>
    Private Sub btnDocBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDocBrowse.Click
        Dim str_Loc As String
        Dim DriveType As String

        Try
            If (FolderBrowser.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then

                str_Loc = FolderBrowser.SelectedPath
                If str_Loc.ToString.Length > 52 Then
                    txtDocsLoc.RightToLeft = Windows.Forms.RightToLeft.Yes
                Else
                    txtDocsLoc.RightToLeft = Windows.Forms.RightToLeft.No
                End If
                If blnInstallDBbyUs Then
                    ' UNC paths are refused with the same SE1 message as mapped network drives.
                    If str_Loc.StartsWith("\\") = True Then
                        XtraMessageBox.Show(Message("SE1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtDocsLoc.Text = ""
                        Exit Sub
                    Else
                        ' Substring(0, 2) keeps the drive letter and colon, so "D:\Docs" gives
                        ' "D:".
                        DriveType = GetDriveType(str_Loc.Substring(0, 2))
                        If DriveType = "3" OrElse DriveType = "2" Then
                            ' Strips a trailing "DVSB Data" segment and its separator, because
                            ' wpSummary_PageCommit appends it again. "E:\Docs\DVSB Data" gives
                            ' "E:\Docs", and "D:\DVSB Data" gives "D:", which is then restored to
                            ' "D:\".
                            If InStr(str_Loc, "DVSB Data") > 0 Then
                                str_Loc = str_Loc.Substring(0, str_Loc.IndexOf("DVSB Data") - 1)
                                If str_Loc.EndsWith(":") Then
                                    str_Loc = str_Loc & "\"
                                End If
                            End If

                            txtDocsLoc.Text = str_Loc.Trim()

                            Dim dirinfo_melranexData As New IO.DirectoryInfo(txtDocsLoc.Text & "\DVSB Data")
                            ' blnDocsExists depends only on the data folder. SE15 is shown only
                            ' when the .mdf file, the .ldf file and the FSname folder all exist
                            ' under it.
                            If dirinfo_melranexData.Exists Then
                                blnDocsExists = True
                                fileinfo_mdf = New IO.FileInfo(txtDocsLoc.Text & "\" & "DVSB Data" & "\" & databaseFolderName & "\" & "DVSB.mdf")
                                fileinfo_ldf = New IO.FileInfo(txtDocsLoc.Text & "\" & "DVSB Data" & "\" & databaseFolderName & "\" & "DVSB_log.ldf")
                                dirinfo_fs = New IO.DirectoryInfo(txtDocsLoc.Text & "\" & "DVSB Data" & "\" & FSname)
                                If fileinfo_mdf.Exists And fileinfo_ldf.Exists And dirinfo_fs.Exists Then
                                    XtraMessageBox.Show(Message("SE15"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                End If
                            Else
                                blnDocsExists = False
                            End If
                        ElseIf DriveType = "4" Then
                            XtraMessageBox.Show(Message("SE1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            txtDocsLoc.Text = ""
                            Exit Sub
                        Else
                            XtraMessageBox.Show(Message("SE2"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            txtDocsLoc.Text = ""
                        End If

                    End If


                End If

            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        Finally
            FolderBrowser.Dispose()
        End Try
    End Sub

    Private Sub rgDocsLocation_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rgDocsLocation.SelectedIndexChanged
    End Sub

#End Region


#Region "Backup Location Browse"

    ''' <summary>
    ''' Index 0 of rgDocsLocation requires a local or removable backup folder. Any other index
    ''' requires a network location.
    ''' </summary>
    Private Sub btnDocsBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDocsBrowse.Click
        Dim DriveType As String
        Dim strBackUpLocationUNC As String

        Try
            If (FolderBrowser.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                txtBacupLocation.Text = FolderBrowser.SelectedPath()

                If rgDocsLocation.SelectedIndex = 0 Then
                    If txtBacupLocation.Text.ToString.Trim.StartsWith("\\") = True Then
                        XtraMessageBox.Show(String.Format(Message("frmSetup_bkmsg1"), vbCrLf), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtBacupLocation.Text = ""
                        Exit Sub
                    Else
                        DriveType = GetDriveType(txtBacupLocation.Text.ToString.Trim.Substring(0, 2))
                        ' Local and removable drives are accepted in this mode without any change
                        ' to the text.
                        If DriveType = "3" Or DriveType = "2" Then
                        ElseIf DriveType = "4" Then
                            XtraMessageBox.Show(String.Format(Message("frmSetup_bkmsg1"), vbCrLf), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            txtBacupLocation.Text = ""
                            Exit Sub
                        Else
                            XtraMessageBox.Show(Message("frmSetup_bkmsg3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            txtBacupLocation.Text = ""
                        End If
                    End If


                Else
                    ' In network mode a UNC path is accepted exactly as chosen.
                    If txtBacupLocation.Text.ToString.Trim.StartsWith("\\") = True Then
                        Exit Sub
                    Else
                        DriveType = GetDriveType(txtBacupLocation.Text.ToString.Trim.Substring(0, 2))
                        If DriveType = "4" Then
                            ' A mapped drive is rewritten to its UNC form. If UNCPath("Z:") gives
                            ' "\\srv\share", then "Z:\Backups" becomes "\\srv\share\Backups".
                            strBackUpLocationUNC = UNCPath(Mid(txtBacupLocation.Text.Trim, 1, 2))
                            ' An empty result shows SE24 and leaves the drive-letter path in the
                            ' box.
                            If strBackUpLocationUNC = "" Then
                                XtraMessageBox.Show(Message("SE24"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Else
                                txtBacupLocation.Text = strBackUpLocationUNC & txtBacupLocation.Text.Trim.Substring(2)
                            End If

                        ElseIf DriveType = "3" Or DriveType = "2" Then
                            XtraMessageBox.Show(String.Format(Message("frmSetup_bkmsg2"), vbCrLf), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            txtBacupLocation.Text = ""
                            Exit Sub
                        Else
                            XtraMessageBox.Show(Message("frmSetup_bkmsg3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            txtBacupLocation.Text = ""

                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try

    End Sub
#End Region

End Class
