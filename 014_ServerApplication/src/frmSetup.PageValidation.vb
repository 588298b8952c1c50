' Validates the setup wizard's pages and steers its navigation before each page change, using the
' database choice the user made to skip pages and to fill the summary labels. The
' SelectedPageChanging handler calls the page validators when the user moves forward. It cancels
' the move when a validator returns False, and otherwise may replace the target page with a fixed
' index in setupWC.Pages. The validators show a message and return False on the first rule that
' fails. Along the way they set form-level flags such as blnDocsExists, blnDBExists and
' blnFileStreamExist. The two radio groups rgdatabaseMelranexInstance and rgdatabaseExistInstance
' are treated as exclusive: index 0 in one of them selects the new-instance or the
' existing-instance path.
Imports System.IO
Imports System.Net
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports Microsoft.Win32
Imports System.Security.AccessControl
Imports Microsoft.SqlServer.Management.Smo
Imports System.ServiceProcess
Imports System.Configuration
Imports Microsoft.Win32.TaskScheduler
Imports System.DirectoryServices
Imports System.DirectoryServices.AccountManagement
Imports JalraVex.HelpMethods
Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain
Partial Public Class frmSetup
    Inherits DevExpress.XtraEditors.XtraForm

    '13883
    Private Sub setupWC_SelectedPageChanging(ByVal sender As Object, ByVal e As DevExpress.XtraWizard.WizardPageChangingEventArgs) Handles setupWC.SelectedPageChanging
        ' Each exception is caught below, so a failure while filling labels is logged and the page
        ' change still goes ahead unless e.Cancel was already set.
        Try

            ' Going backward only needs handling when leaving wpSummary; every other backward move
            ' uses the wizard's default target.
            If e.Direction = DevExpress.XtraWizard.Direction.Backward Then

                If DirectCast(e.PrevPage, DevExpress.XtraWizard.WizardPage).Name = "wpSummary" Then
                    ' This uses the same condition that skips the backup page on the forward path.
                    ' When a schedule exists or the database is not installed by this setup, Back
                    ' returns to the first page, and otherwise it returns to the second.
                    If chkSchduleExist() = True Or blnInstallDBbyUs = False Then
                        e.Page = setupWC.Pages(0)
                    Else
                        e.Page = setupWC.Pages(1)
                    End If
                End If

            ElseIf e.Direction = DevExpress.XtraWizard.Direction.Forward Then
                'code to stop page forward
                If DirectCast(e.PrevPage, DevExpress.XtraWizard.WizardPage).Name = "wpdocs" Then

                    ' The documents location is only validated when this setup installs the
                    ' database itself; otherwise the docs page imposes no rule.
                    If blnInstallDBbyUs = True Then
                        If wpdocs_PageValidating() = False Then
                            e.Cancel = True
                            Exit Sub
                        End If
                    End If

                ElseIf DirectCast(e.PrevPage, DevExpress.XtraWizard.WizardPage).Name = "wpdatabase" Then

                    ' Leaving the database page runs its validator first, so the length check
                    ' below only runs once the password pair is non-empty, strong and matching.
                    If wpdatabase_PageValidating() = False Then
                        e.Cancel = True
                        Exit Sub
                    Else
                        ' The 6-character minimum applies only to the new Melranex instance.
                        ' Strength and match were already checked in wpdatabase_PageValidating.
                        If rgdatabaseMelranexInstance.SelectedIndex = 0 Then
                            ' The password is trimmed here, so leading or trailing spaces do not
                            ' count toward the 6-character minimum.
                            If chkAlphaNumericValidation(txtSApwd.Text.Trim()) = False Then
                                e.Cancel = True
                                Exit Sub
                            End If
                        End If
                        ' The documents location is validated here too, because the docs page can
                        ' be skipped on the forward path.
                        If wpdocs_PageValidating() = False Then
                            e.Cancel = True
                            Exit Sub
                        End If

                    End If

                ElseIf DirectCast(e.PrevPage, DevExpress.XtraWizard.WizardPage).Name = "wpBackup" Then
                    If wpbackup_Pagevalication() = False Then
                        e.Cancel = True
                        Exit Sub
                    End If
                ElseIf DirectCast(e.PrevPage, DevExpress.XtraWizard.WizardPage).Name = "wpSearch" Then

                End If

                ' A forward move that would land on wpdocs is redirected to the fourth page in the
                ' collection, and the summary labels are filled for it.
                If CType(e.Page, DevExpress.XtraWizard.WizardPage).Name = "wpdocs" Then

                    e.Page = setupWC.Pages(3)
                    If rgdatabaseMelranexInstance.SelectedIndex = 0 Then
                        lblDatabaseServer_summary.Text = "<b>" & "Local\Melranex" & "</b>"
                        ' The password is shown through getPasswordString rather than as raw text;
                        ' lnkHideUnhidePwd is placed beside it below.
                        lblDBUserpwd_summary.Text = "<b>" & getPasswordString(txtSApwd.Text.Trim()) & "</b>"
                        lblDatabase_summary.Text = "<b>" & "DVSB" & "</b>"
                    ElseIf rgdatabaseExistInstance.SelectedIndex = 0 Then
                        lblDatabaseServer_summary.Text = "<b>" & txtInstanceName.Text & "</b>"
                        lblDBUserpwd_summary.Text = getPasswordString(txtpwd.Text.Trim())
                        lblDatabase_summary.Text = "<b>" & ledatabase.EditValue.ToString().Trim() & "</b>"

                    End If

                    ' The link goes 5 pixels to the right of the password label's current width
                    ' and 1 pixel above it, so it has to be placed after the label text is set.
                    lnkHideUnhidePwd.Location = New Point(lblDBUserpwd_summary.Location.X + lblDBUserpwd_summary.Width + 5, lblDBUserpwd_summary.Location.Y - 1)
                    lnkHideUnhidePwd.Text = My.Resources.frmSetup_lnkHideUnhidePwd_Text
                    If rgdatabaseMelranexInstance.SelectedIndex = 0 Then
                        ' The data folder name is appended with exactly one separator: "D:\" gives
                        ' "D:\DVSB Data" and "D:\Docs" gives "D:\Docs\DVSB Data".
                        lblDocsLoc_summary.Text = IIf(txtDocsLoc.Text.Trim().ToString().EndsWith("\"), txtDocsLoc.Text.Trim() + "DVSB Data", txtDocsLoc.Text.Trim() + "\DVSB Data")
                        lblDocsLoc_summary.Text = "<b>" & lblDocsLoc_summary.Text & "</b>"
                    Else
                        ' For an existing instance, the location shown is taken from the path
                        ' returned by getDBPath rather than from txtDocsLoc.
                        databasepath = getDBPath(txtInstanceName.Text.Trim(), txtpwd.Text.Trim(), ledatabase.EditValue.ToString().Trim(), "DB", txtDBUser.Text.Trim(), False)
                        ' Together with the next line, this cuts off the last two
                        ' backslash-separated segments. A path like "C:\Data\DVSB
                        ' Data\DB\DVSB.mdf" becomes "C:\Data\DVSB Data". If there is no backslash,
                        ' LastIndexOf returns -1, Substring throws, and the catch logs the error.
                        databasepath = databasepath.ToString().Substring(0, databasepath.ToString().LastIndexOf("\"))
                        databasepath = databasepath.ToString().Substring(0, databasepath.ToString().LastIndexOf("\"))
                        lblDocsLoc_summary.Text = "<b>" & databasepath & "</b>"
                    End If

                ElseIf CType(e.Page, DevExpress.XtraWizard.WizardPage).Name = "wpdatabase" Then


                    ' This re-lays out the database page when it is entered. The chosen option's
                    ' panel is shown, the other radio group is cleared to -1 so only one option
                    ' stays selected, and rgdatabaseExistInstance moves below whichever block is
                    ' visible.
                    If rgdatabaseMelranexInstance.SelectedIndex = 0 Then
                        rgdatabaseExistInstance.SelectedIndex = -1
                        rgdatabaseExistInstance.Location = New Point(rgdatabaseMelranexInstance.Location.X, pnlSA.Location.Y + pnlSA.Height + 5)
                        pnlSA.Visible = True
                        pnlExistanceInstance.Visible = False
                    ElseIf rgdatabaseExistInstance.SelectedIndex = 0 Then
                        rgdatabaseMelranexInstance.SelectedIndex = -1
                        rgdatabaseExistInstance.Location = New Point(rgdatabaseMelranexInstance.Location.X, rgdatabaseMelranexInstance.Location.Y + rgdatabaseMelranexInstance.Height)
                        pnlSA.Visible = False
                        pnlExistanceInstance.Visible = True
                    End If
                ElseIf CType(e.Page, DevExpress.XtraWizard.WizardPage).Name = "wpSearch" Then
                    If rgdatabaseMelranexInstance.SelectedIndex = 0 Then

                    ElseIf rgdatabaseExistInstance.SelectedIndex = 0 Then

                    End If
                ElseIf CType(e.Page, DevExpress.XtraWizard.WizardPage).Name = "wpSummary" Then

                    ' The summary page gets the same labels as the redirect above, and it also
                    ' splits the server and instance names into separate labels.
                    If rgdatabaseMelranexInstance.SelectedIndex = 0 Then

                        lblDatabaseServer_summary.Text = "<b>" & "Local\Melranex" & "</b>"
                        lblDBUserpwd_summary.Text = "<b>" & getPasswordString(txtSApwd.Text.Trim()) & "</b>"
                        lblDatabase_summary.Text = "<b>" & "DVSB" & "</b>"
                        ' This assignment replaces the "Local\Melranex" text set three lines
                        ' above, so the summary shows the local host name as the server.
                        lblDatabaseServer_summary.Text = "<b>" & Dns.GetHostName().ToString().Trim() & "</b>"
                        lbldbInstaceName.Text = "<b>" & "Melranex" & "</b>"
                    ElseIf rgdatabaseExistInstance.SelectedIndex = 0 Then
                        lblDatabaseServer_summary.Text = "<b>" & txtInstanceName.Text & "</b>"
                        lblDBUserpwd_summary.Text = getPasswordString(txtpwd.Text.Trim())
                        lblDatabase_summary.Text = "<b>" & ledatabase.EditValue.ToString().Trim() & "</b>"
                        ' "SRV\INST" splits into server "SRV" and instance "INST". Without a
                        ' backslash, both labels show the whole text. With more than one
                        ' backslash, only the first two parts are displayed.
                        If txtInstanceName.Text.Trim().Contains("\") Then
                            instName = txtInstanceName.Text.ToString().Split("\")
                            lblDatabaseServer_summary.Text = "<b>" & instName(0).ToString() & "</b>"
                            lbldbInstaceName.Text = "<b>" & instName(1).ToString() & "</b>"
                        Else
                            lblDatabaseServer_summary.Text = "<b>" & txtInstanceName.Text.ToString() & "</b>"
                            lbldbInstaceName.Text = "<b>" & txtInstanceName.Text.ToString() & "</b>"
                        End If

                    End If

                    lnkHideUnhidePwd.Location = New Point(lblDBUserpwd_summary.Location.X + lblDBUserpwd_summary.Width + 5, lblDBUserpwd_summary.Location.Y - 1)
                    lnkHideUnhidePwd.Text = My.Resources.frmSetup_lnkHideUnhidePwd_Text
                    If rgdatabaseMelranexInstance.SelectedIndex = 0 Then
                        lblDocsLoc_summary.Text = IIf(txtDocsLoc.Text.Trim().ToString().EndsWith("\"), txtDocsLoc.Text.Trim() + "DVSB Data", txtDocsLoc.Text.Trim() + "\DVSB Data")
                        lblDocsLoc_summary.Text = "<b>" & lblDocsLoc_summary.Text & "</b>"
                    Else
                        databasepath = getDBPath(txtInstanceName.Text.Trim(), txtpwd.Text.Trim(), ledatabase.EditValue.ToString().Trim(), "DB", txtDBUser.Text.Trim(), False)
                        databasepath = databasepath.ToString().Substring(0, databasepath.ToString().LastIndexOf("\"))
                        databasepath = databasepath.ToString().Substring(0, databasepath.ToString().LastIndexOf("\"))
                        lblDocsLoc_summary.Text = "<b>" & databasepath & "</b>"
                        ' The tooltip holds the plain path without the bold tags, so a long
                        ' location can still be read in full.
                        lblDocsLoc_summary.ToolTip = databasepath
                    End If

                ElseIf CType(e.Page, DevExpress.XtraWizard.WizardPage).Name = "wpBackup" Then
                    ' On a Windows 2003 domain, user information is collected once before the
                    ' backup page. blnUserInfo stops the dialog from appearing again on later
                    ' visits.
                    If chkWin2003Domain() = True Then
                        If blnUserInfo = False Then
                            Dim objChangeUser As New frmUserInformation("WIN2003")
                            Dim res As DialogResult = objChangeUser.ShowDialog()
                            ' OK records that the information was given. Ignore cancels the move
                            ' and keeps the wizard where it is. Any other result ends the
                            ' application through End.
                            If res = DialogResult.OK Then
                                blnUserInfo = True
                            ElseIf res = DialogResult.Ignore Then
                                e.Cancel = True
                                Exit Sub
                            Else
                                End
                            End If
                        End If
                    End If
                    ' When a schedule exists or the database is not installed by this setup, the
                    ' backup page is skipped and the third page is shown instead. The summary
                    ' labels are filled the same way as for wpSummary.
                    If chkSchduleExist() = True Or blnInstallDBbyUs = False Then
                        e.Page = setupWC.Pages(2)

                        If rgdatabaseMelranexInstance.SelectedIndex = 0 Then

                            lblDatabaseServer_summary.Text = "<b>" & "Local\Melranex" & "</b>"
                            lblDBUserpwd_summary.Text = "<b>" & getPasswordString(txtSApwd.Text.Trim()) & "</b>"
                            lblDatabase_summary.Text = "<b>" & "DVSB" & "</b>"
                            lblDatabaseServer_summary.Text = "<b>" & Dns.GetHostName().ToString().Trim() & "</b>"
                            lbldbInstaceName.Text = "<b>" & "Melranex" & "</b>"
                        ElseIf rgdatabaseExistInstance.SelectedIndex = 0 Then
                            lblDatabaseServer_summary.Text = "<b>" & txtInstanceName.Text & "</b>"
                            lblDBUserpwd_summary.Text = getPasswordString(txtpwd.Text.Trim())
                            lblDatabase_summary.Text = "<b>" & ledatabase.EditValue.ToString().Trim() & "</b>"
                            If txtInstanceName.Text.Trim().Contains("\") Then
                                instName = txtInstanceName.Text.ToString().Split("\")
                                lblDatabaseServer_summary.Text = "<b>" & instName(0).ToString() & "</b>"
                                lbldbInstaceName.Text = "<b>" & instName(1).ToString() & "</b>"
                            Else
                                lblDatabaseServer_summary.Text = "<b>" & txtInstanceName.Text.ToString() & "</b>"
                                lbldbInstaceName.Text = "<b>" & txtInstanceName.Text.ToString() & "</b>"
                            End If

                        End If

                        lnkHideUnhidePwd.Location = New Point(lblDBUserpwd_summary.Location.X + lblDBUserpwd_summary.Width + 5, lblDBUserpwd_summary.Location.Y - 1)
                        lnkHideUnhidePwd.Text = My.Resources.frmSetup_lnkHideUnhidePwd_Text
                        If rgdatabaseMelranexInstance.SelectedIndex = 0 Then
                            lblDocsLoc_summary.Text = IIf(txtDocsLoc.Text.Trim().ToString().EndsWith("\"), txtDocsLoc.Text.Trim() + "DVSB Data", txtDocsLoc.Text.Trim() + "\DVSB Data")
                            lblDocsLoc_summary.Text = "<b>" & lblDocsLoc_summary.Text & "</b>"
                        Else
                            databasepath = getDBPath(txtInstanceName.Text.Trim(), txtpwd.Text.Trim(), ledatabase.EditValue.ToString().Trim(), "DB", txtDBUser.Text.Trim(), False)
                            databasepath = databasepath.ToString().Substring(0, databasepath.ToString().LastIndexOf("\"))
                            databasepath = databasepath.ToString().Substring(0, databasepath.ToString().LastIndexOf("\"))
                            lblDocsLoc_summary.Text = "<b>" & databasepath & "</b>"
                            lblDocsLoc_summary.ToolTip = databasepath

                        End If

                    End If

                End If

            End If
        Catch ex As Exception
            ' The full exception text is always written to the server log; it is shown to the user
            ' only when show_error is set.
            WriteLogServer(ex.ToString())
            If show_error = True Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Builds one asterisk per character of pwd, so "abc12" becomes "*****". If pwd is Nothing,
    ''' reading Length throws and the catch returns an empty string.
    ''' </summary>
    Private Function HideUnhidePwd(ByVal pwd As String) As String
        Try
            Dim index As Integer = 0
            Dim strPwd As String
            For index = 0 To pwd.Length - 1
                strPwd += "*"
            Next
            Return strPwd
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Only the length is checked: "abc12" fails with message SE22 and "abc123" passes. If an
    ''' exception occurs, the catch has no Return, so the caller gets the Boolean default False and
    ''' cancels the move.
    ''' </summary>
    Private Function chkAlphaNumericValidation(ByVal strSaPwd As String) As Boolean
        Try
            If strSaPwd.Length < 6 Then
                XtraMessageBox.Show(Message("SE22"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If

            Return True

        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error = True Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
    End Function
    ''' <summary>
    ''' Returns False for an empty location (SE5) or a UNC path starting with "\\" (SE1). Finding
    ''' existing data only informs the user and still returns True. Callers rely on blnDocsExists
    ''' and blnDBExists being set as a side effect.
    ''' </summary>
    Private Function wpdocs_PageValidating() As Boolean
        Try
            If txtDocsLoc.Text.Trim() = "" Then
                XtraMessageBox.Show(Message("SE5"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            Else
                If txtDocsLoc.Text.Trim().ToString().StartsWith("\\") Then
                    XtraMessageBox.Show(Message("SE1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
                ' The existence probe only matters when this setup creates the database, so both
                ' flags keep their previous values otherwise.
                If blnInstallDBbyUs = True Then
                    ' The existing-data check runs on every validation, so a changed location
                    ' is checked again.
                    blnDocsExists = False
                    blnDBExists = False
                    ' Both flags were reset just above, so this branch is always taken.
                    If blnDocsExists = False Then 'first time 
                        ' The path is built by plain concatenation of the untrimmed text box value
                        ' and "\DVSB Data".
                        Dim di As New DirectoryInfo(txtDocsLoc.Text & "\DVSB Data")
                        If di.Exists Then
                            blnDocsExists = True
                            fileinfo_mdf = New FileInfo(txtDocsLoc.Text & "\DVSB Data\" & databaseFolderName & "\DVSB.mdf")
                            fileinfo_ldf = New FileInfo(txtDocsLoc.Text & "\DVSB Data\" & databaseFolderName & "\DVSB_log.ldf")
                            dirinfo_fs = New DirectoryInfo(txtDocsLoc.Text & "\DVSB Data\" & FSname)
                            ' All three items must exist for blnDBExists to be set. If the mdf and
                            ' ldf files are present but the FSname folder is missing, the flag
                            ' stays False and no message appears.
                            If fileinfo_mdf.Exists = True And fileinfo_ldf.Exists = True And dirinfo_fs.Exists = True Then '13648 issue fix
                                blnDBExists = True
                                XtraMessageBox.Show(Message("SE15"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                        Else
                            blnDocsExists = False
                        End If
                    End If
                End If
            End If
            Return True
        Catch ex As Exception
            ' Any exception here is logged and blocks navigation.
            WriteLogServer(ex.ToString())
            If show_error = True Then
                MessageBox.Show(ex.ToString())
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Each branch returns False on the first failed rule after showing its message. The
    ''' existing-instance branch ends with server checks and login creation, and only that last step
    ''' can make it return True. If neither radio group is at index 0, SE10 is shown.
    ''' </summary>
    Private Function wpdatabase_PageValidating() As Boolean
        Try
            Dim filestreamstatus As Integer
            Dim dbversion As Integer

            If rgdatabaseMelranexInstance.SelectedIndex = 0 Then

                ' Emptiness is tested on trimmed text, so a password made only of spaces counts as
                ' empty.
                If txtSApwd.Text.Trim() = "" OrElse txtSApwdreconfirm.Text.Trim() = "" Then
                    XtraMessageBox.Show(Message("SE7"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If

                If CheckPasswordStrength(txtSApwd.Text.Trim()) = False Then
                    '13933
                    XtraMessageBox.Show(String.Format(Message("GU49"), vbCrLf & vbCrLf, vbCrLf), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If


                ' The match compares the untrimmed text, so "secret1 " and "secret1" are rejected
                ' with SE4, even though the strength check above used the trimmed value.
                If txtSApwd.Text = txtSApwdreconfirm.Text Then
                    Return True
                Else
                    XtraMessageBox.Show(Message("SE4"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If

            ElseIf rgdatabaseExistInstance.SelectedIndex = 0 Then
                If txtInstanceName.Text.Trim() = "" Then
                    XtraMessageBox.Show(Message("SE9"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If

                If txtpwd.Text.Trim() = "" Then
                    XtraMessageBox.Show(Message("SE7"), strDVTitleServer, MessageBoxButtons.OK)
                    Return False
                End If
                'check empty for -15853
                If ledatabase.Properties.ReadOnly OrElse ledatabase.EditValue.ToString().Trim() = "" Then
                    XtraMessageBox.Show(Message("SE17"), strDVTitleServer, MessageBoxButtons.OK)
                    Return False
                End If
                'check empty
                If blnNotEmptyDb Then
                    XtraMessageBox.Show(Message("SE20"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
                If txtDOCSSApwd.Text.Trim() = "" OrElse txtReDOCSSApwd.Text.Trim() = "" Then
                    XtraMessageBox.Show(Message("SE31"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
                '13933 Both DB existance and docs existence flows were checking the strength of password with non strong message, so corrected the message strigns
                If CheckPasswordStrength(txtDOCSSApwd.Text.Trim()) = False Then
                    XtraMessageBox.Show(String.Format(Message("GU49"), vbCrLf & vbCrLf, vbCrLf), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
                If txtDOCSSApwd.Text <> txtReDOCSSApwd.Text Then
                    XtraMessageBox.Show(Message("SE32"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If

                '<-13754
                If txtDOCSSApwd.Text.Trim().Length < 6 Then
                    XtraMessageBox.Show(Message("SE33"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
                '13754 ->

                If Not blnGotoDBempyfuncion Then
                    If chkEmpty_DB() = False Then
                        If blnNotEmptyDb Then
                            Return False
                        End If
                    End If
                End If
                ' The version number decides the rest of the path: above 9 continues to the server
                ' checks, 0 returns False without a message, and anything else shows SE37.
                dbversion = getDBVersion(txtInstanceName.Text.Trim(), txtpwd.Text.Trim(), txtDBUser.Text.Trim())


                If dbversion > 9 Then
                    If txtInstanceName.Text.ToString().Contains("\") Then
                        ' For "SRV\INST", "INST" is passed to enableFileStream. A name without a
                        ' backslash skips this call and goes straight to the status check.
                        Call enableFileStream(txtInstanceName.Text.ToString().Split("\")(1).ToString())
                    End If

                    filestreamstatus = chkFileStreamStatus(txtInstanceName.Text.Trim(), txtpwd.Text.Trim(), ledatabase.EditValue.ToString().Trim(), txtDBUser.Text.Trim())
                    ' Status 1 and 3 block the move. Status 2 sets blnFileStreamExist so the
                    ' existing filestream is reused. Status 4 and other values are allowed
                    ' through.
                    If filestreamstatus = 1 Then
                        XtraMessageBox.Show(Message("SE29"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return False
                    ElseIf filestreamstatus = 2 Then
                        blnFileStreamExist = True
                        WriteLogServer("Selected database already contains Melranex filestream. Melranex will automatically attached the existing filestream")
                    Else
                        If filestreamstatus = 3 Then
                            WriteLogServer("error while configure filestream")
                            Return False
                        End If
                    End If
                    '20393
                    If filestreamstatus = 4 Then
                        WriteLogServer("Filestream status return 4")
                    End If
                    '20393

                    If chkFullTextStatus(txtInstanceName.Text.Trim(), txtpwd.Text.Trim(), txtDBUser.Text.Trim()) = False Then
                        XtraMessageBox.Show(Message("SE34"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)

                        Return False
                    End If

                    ' CLR_SMO_installation runs before the sysadmin check, and its outcome does
                    ' not affect what this validator returns.
                    CLR_SMO_installation()
                    ' The credentials need sysadmin membership because later configuration steps
                    ' run under this database user.
                    If checkSysAdminUser(txtInstanceName.Text.Trim(), txtpwd.Text.Trim(), ledatabase.EditValue.ToString().Trim(), txtDBUser.Text.Trim()) = False Then
                        XtraMessageBox.Show("The specified Database User is not a member of the sysadmin role and cannot be used for auto configuration.", strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return False
                    End If

                    ' Creating the login is the last step, so its result becomes the validator's
                    ' result for servers above version 9.
                    If createMelranexLogin() = False Then
                        Return False
                    Else
                        Return True
                    End If


                ElseIf dbversion = 0 Then

                Else '9.x,8

                    XtraMessageBox.Show(Message("SE37"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)

                End If
                ' Reached for version 0 and for versions 9 and below; both cases keep the wizard
                ' on the database page.
                Return False
            Else
                XtraMessageBox.Show(Message("SE10"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
        Catch ex As Exception
            ' Any exception here is logged and blocks navigation by returning False.
            WriteLogServer(ex.ToString())
            If show_error = True Then
                MessageBox.Show(ex.ToString())
            End If
            Return False
        End Try

    End Function

End Class
