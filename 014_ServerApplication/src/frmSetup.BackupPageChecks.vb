' Validates the setup wizard's backup page and stores the chosen backup location and credentials
' under the server's HKLM registry key, alongside three environment checks used by setup.
' wpbackup_Pagevalication checks the location against the local-or-network choice in
' rgDocsLocation, may rewrite a mapped drive path into UNC form, and writes schBackupLocation only
' when every check passes. chkSchduleExist asks the Task Scheduler for two named backup tasks,
' chkWin2003Domain reads the OS name through WMI, and framework35Installed looks for the .NET 3.5
' setup key. Every method logs exceptions through WriteLogServer and returns False on failure.
Imports Microsoft.Win32
Imports System.IO
Imports System.Data.Sql
Imports System.Data.OleDb
Imports System.Threading.Thread
Imports System.DirectoryServices
Imports System.DirectoryServices.AccountManagement
Imports System.Security
Imports System.Data.SqlClient
Imports System.Management
Imports System.Security.Permissions
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports Microsoft.Win32.TaskScheduler
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.Security.Principal


Partial Public Class frmSetup
	Inherits DevExpress.XtraEditors.XtraForm

	''' <summary>
	''' Returns True only after the trimmed location passes the checks for its mode and has been
	''' stored as schBackupLocation. Every failure shows a localized message, and several also clear
	''' the text box.
	''' </summary>
	Function wpbackup_Pagevalication() As Boolean
		Dim iIntPtr As IntPtr = New IntPtr(0)
		Try
			If txtBacupLocation.Text.ToString.Trim = "" Then
				XtraMessageBox.Show(Message("SE21"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)

				Return False
			End If
			' The backup_network flag and credentials are written before the location is
			' validated, so they stay in the registry even when a later check returns False.
			' Skipping backup blanks both credential values instead.
			If chkSkipBackup.Checked = False Then
				If rgDocsLocation.SelectedIndex = 1 Then
					Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("backup_network", "True", RegistryValueKind.String)
				Else
					Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").DeleteValue("backup_network", False)
				End If
				Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("bkUserName", txtUserName.Text.Trim, RegistryValueKind.String)

				Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("bkPwd", GalbeRio.ModMain.EncryptString("SYSTEM", "1m22vvv5"), RegistryValueKind.String)
			Else
				Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("bkUserName", "", RegistryValueKind.String)

				Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("bkPwd", "", RegistryValueKind.String)
			End If

			' Index 0 is the local branch. UNC paths are refused here, and the first two
			' characters, the drive such as "D:", select the drive-type code.
			If rgDocsLocation.SelectedIndex = 0 Then
				If txtBacupLocation.Text.ToString.Trim.StartsWith("\\") = True Then
					XtraMessageBox.Show(String.Format(Message("frmSetup_bkmsg1"), vbCrLf), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)

					txtBacupLocation.Text = ""
					Return False
				End If
				' Substring(0, 2) throws for a one-character entry; that exception lands in the
				' Catch below and the page fails with UL1.
				Dim drvtyp = CStr(GetDriveType(txtBacupLocation.Text.ToString.Trim.Substring(0, 2)))
				If drvtyp = "3" Or drvtyp = "2" Then
					' A backup on the same drive as the documents location is allowed only if the
					' user answers Yes.
					If txtDocsLoc.Text.Trim.Substring(0, 2) = txtBacupLocation.Text.Trim.Substring(0, 2) Then
						If XtraMessageBox.Show(String.Format(Message("SE39"), vbCrLf), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
							Return False
						End If
					End If
					If Directory.Exists(txtBacupLocation.Text.Trim) = False Then
						XtraMessageBox.Show(Message("SE23"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)

						txtBacupLocation.Text = ""
						Return False
					End If
					' Opened writable; the key already exists because CreateSubKey ran above on
					' both credential paths.
					Using rkey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True)
						rkey.SetValue("schBackupLocation", txtBacupLocation.Text.Trim, RegistryValueKind.String)
					End Using
					Return True

				ElseIf drvtyp = "4" Then
					XtraMessageBox.Show(String.Format(Message("frmSetup_bkmsg1"), vbCrLf), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)

					txtBacupLocation.Text = ""
					Return False
				Else
					XtraMessageBox.Show(Message("frmSetup_bkmsg3"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)

					txtBacupLocation.Text = ""
					Return False
				End If
			Else
				' Network branch: a path already in UNC form only has to exist before it is
				' stored.
				If txtBacupLocation.Text.ToString.Trim.StartsWith("\\") = True Then
					If Directory.Exists(txtBacupLocation.Text.Trim) = False Then
						XtraMessageBox.Show(Message("SE23"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)

						txtBacupLocation.Text = ""
						Return False
					End If
					Using rkey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True)
						rkey.SetValue("schBackupLocation", txtBacupLocation.Text.Trim, RegistryValueKind.String)
					End Using
					Return True
				End If
				Dim drvtyp = CStr(GetDriveType(txtBacupLocation.Text.ToString.Trim.Substring(0, 2)))
				' Code 4 is translated through UNCPath. For example, if UNCPath("Z:") returned
				' "\\host\share", then "Z:\Backups" becomes "\\host\share\Backups", and that
				' rewritten text is what gets checked and stored. An empty result means the drive
				' could not be resolved, and the entry is left as typed.
				If drvtyp = "4" Then
					Dim unc = UNCPath((Mid(txtBacupLocation.Text.Trim, 1, 2)))
					If unc = "" Then
						XtraMessageBox.Show(Message("SE24"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)

						Return False
					Else

						txtBacupLocation.Text = unc & txtBacupLocation.Text.Trim.Substring(2)

						If System.IO.Directory.Exists(txtBacupLocation.Text.Trim) = False Then
							XtraMessageBox.Show(Message("SE23"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)

							txtBacupLocation.Text = ""
							Return False
						End If


						Using rkey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True)
							rkey.SetValue("schBackupLocation", txtBacupLocation.Text.Trim, RegistryValueKind.String)
						End Using
						Return True
					End If
				ElseIf drvtyp = "3" Or drvtyp = "2" Then
					' Codes 2 and 3 are the ones accepted in local mode, so they are refused here.
					XtraMessageBox.Show(String.Format(Message("frmSetup_bkmsg2"), vbCrLf), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)

					txtBacupLocation.Text = ""
					Return False
				Else
					XtraMessageBox.Show(Message("frmSetup_bkmsg3"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)

					txtBacupLocation.Text = ""
					Return False
				End If
			End If

		Catch exp As Exception
			' Exceptions are always logged. The full text is shown only when show_error is set,
			' followed by the generic UL1 message.
			GalbeRio.ModMain.WriteLogServer(exp.ToString)
			If GalbeRio.ModMain.show_error = True Then MessageBox.Show(exp.ToString)
			XtraMessageBox.Show(Message("UL1"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)

			Return False
		End Try
	End Function
	''' <summary>
	''' True when either the full or the incremental backup task is found. An exception skips both
	''' Returns and yields the Boolean default, False.
	''' </summary>
	Public Function chkSchduleExist() As Boolean
		Try
			Using ts As New TaskService()
				Dim found As Task = ts.GetTask("MelranexSB Full Backup")
				Dim found1 As Task = ts.GetTask("MelranexSB Incremental Backup")
				If found IsNot Nothing OrElse found1 IsNot Nothing Then
					Return True
				Else
					Return False
				End If
			End Using
		Catch exp As Exception
			GalbeRio.ModMain.WriteLogServer(exp.ToString)
			If GalbeRio.ModMain.show_error = True Then MessageBox.Show(exp.ToString)
		End Try
	End Function


	Public Function chkWin2003Domain() As Boolean
		Try


			Dim objOperativeSys As ManagementObjectSearcher
			Dim objCompSys As ManagementObjectSearcher
			Dim objOperItem As ManagementObject
			Dim objCompItem As ManagementObject
			Dim strName As String
			Dim strRole As String
			objOperativeSys = New ManagementObjectSearcher("SELECT * FROM Win32_OperatingSystem")
			objCompSys = New ManagementObjectSearcher("SELECT * FROM Win32_ComputerSystem")
			' Each loop keeps only the value from the last instance returned. The result depends
			' only on the OS name: a name containing "Windows Server 2003" gives True, and an
			' exception falls through to the default False.
			For Each objOperItem In objOperativeSys.Get()
				strName = objOperItem("name").ToString
			Next

			For Each objCompItem In objCompSys.Get()
				strRole = objCompItem("DomainRole").ToString
			Next
			If strName.Contains("Windows Server 2003") Then
				Return True
			Else
				Return False
			End If
		Catch exp As Exception
			GalbeRio.ModMain.WriteLogServer(exp.ToString)
			If GalbeRio.ModMain.show_error = True Then MessageBox.Show(exp.ToString)
		End Try
	End Function

	''' <summary>
	''' Checks for the .NET Framework 3.5 setup key in HKLM. Only on NT major version 6 with a minor
	''' version of 1 or higher is a missing key reported through the frmYesNo dialog in "FRAMEWORK"
	''' mode; any other version gets the SE40 error box. A missing key or an exception returns
	''' False.
	''' </summary>
	Public Function framework35Installed() As Boolean
		Try
			If Environment.OSVersion.Platform = PlatformID.Win32NT AndAlso
Environment.OSVersion.Version.Major = 6 AndAlso
Environment.OSVersion.Version.Minor >= 1 Then
				If Registry.LocalMachine.OpenSubKey("Software\Microsoft\NET Framework Setup\NDP\v3.5") Is Nothing Then
					Dim frmcheckYesNo As New frmYesNo("FRAMEWORK", Nothing, Nothing, False, "")
					frmcheckYesNo.ShowDialog()
					Return False
				End If
			Else
				If Registry.LocalMachine.OpenSubKey("Software\Microsoft\NET Framework Setup\NDP\v3.5") Is Nothing Then
					XtraMessageBox.Show(Message("SE40"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
					Return False
				End If
			End If

			Return True
		Catch exp As Exception
			GalbeRio.ModMain.WriteLogServer(exp.ToString)
			If GalbeRio.ModMain.show_error = True Then MessageBox.Show(exp.ToString)
			Return False
		End Try
	End Function

End Class
