' Drives the final steps of a server setup wizard: choosing between installing a new SQL Server
' instance and using an existing one, checking the credentials, and committing the configuration.
' The two radio-group handlers keep the choices mutually exclusive and set the shared flags
' blnInstallDBbyUs and blnDBExists, which the summary-page commit later writes to the registry
' before opening the setupStatus dialog. The link handlers for existing instances (browse, verify,
' validate) fill txtInstanceName and the ledatabase lookup that createMelranexLogin and the commit
' read. Other helpers export a screenshot of the form as a PDF, toggle password display, and
' silently install the CLR types and SMO packages.
Imports System.IO
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils
Imports Microsoft.Win32
Imports System.Data
Imports System.ComponentModel
Imports System.DirectoryServices
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.Drawing.Imaging
Imports GdPicture10
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports GalbeRio

Partial Public Class frmSetup
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Gathers the chosen instance, database, user and passwords, works out the documents folder,
    ''' and saves them all under one HKLM key. Writing to HKLM needs administrative rights, and any
    ''' failure ends in the Catch block. Passwords are stored only after EncryptString with a fixed
    ''' key. The form stays disabled while the modal status dialog runs.
    ''' </summary>
    Private Sub wpSummary_PageCommit(sender As Object, e As EventArgs) Handles wpSummary.PageCommit
        Try
            Dim srvlst As New ArrayList
            Dim dbSApwd As String, InstanceName As String, DBNameAsDVSB As String, docslocation As String
            Dim AdminPwd As String, DBUser As String
            ' Exactly one of the two radio groups is expected to sit at index 0. If neither does,
            ' every local stays Nothing and blnInstallDBbyUs keeps whatever value it last had.
            If rgdatabaseMelranexInstance.SelectedIndex = 0 Then
                blnInstallDBbyUs = True
                dbSApwd = txtSApwd.Text.Trim
                ' The instance is named after the local host, for example "HOST01\Melranex".
                InstanceName = System.Net.Dns.GetHostName().ToString.Trim & "\" & "Melranex"
                DBNameAsDVSB = "DVSB"
                AdminPwd = txtSApwd.Text.Trim
                DBUser = "sa"
            ElseIf rgdatabaseExistInstance.SelectedIndex = 0 Then
                blnInstallDBbyUs = False
                dbSApwd = txtpwd.Text.Trim
                InstanceName = txtInstanceName.Text
                DBNameAsDVSB = ledatabase.EditValue.ToString.Trim
                AdminPwd = txtDOCSSApwd.Text.Trim
                DBUser = txtDBUser.Text.Trim
            End If
            If (blnInstallDBbyUs = True) Then
                ' Adds the data folder name with exactly one separator, so "D:\Docs" and
                ' "D:\Docs\" both become D:\Docs, a backslash, then the fixed folder name.
                docslocation = CType(IIf(txtDocsLoc.Text.Trim.ToString.EndsWith("\"), txtDocsLoc.Text.Trim + "DVSB Data", txtDocsLoc.Text.Trim + "\DVSB Data"), String)
            Else
                ' Asks getDBPath about the chosen database and keeps the text before the last
                ' backslash, so a value such as C:\Data\x.mdf becomes C:\Data. A value with no
                ' backslash makes Substring throw, which the outer Catch handles.
                docslocation = getDBPath(txtInstanceName.Text.Trim, txtpwd.Text.Trim, ledatabase.EditValue.ToString.Trim, "DB", txtDBUser.Text.Trim, False)
                docslocation = docslocation.Substring(0, docslocation.LastIndexOf("\"))
            End If
            Me.Enabled = False
            My.Computer.Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("InstallDBbyUs", blnInstallDBbyUs)
            My.Computer.Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("SAPwd", EncryptString(Trim(dbSApwd), "1m22vvv5"))
            My.Computer.Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("Adminpwd", EncryptString(Trim(AdminPwd), "1m22vvv5"))
            My.Computer.Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("SQLInstanceName", InstanceName)
            My.Computer.Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("DBName", DBNameAsDVSB)
            My.Computer.Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("DBExists", blnDBExists)
            My.Computer.Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("DocsLocation", docslocation)
            My.Computer.Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("FileStreamExist", blnFileStreamExist)
            ' The admin password is written a second time under another value name, encrypted with
            ' the same key.
            My.Computer.Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("DVSBSa", EncryptString(Trim(AdminPwd), "1m22vvv5"))
            My.Computer.Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("DBUser", DBUser)
            ' Passes the firewall, IFilter and sample-database choices to the status form before
            ' showing it modally. The code after ShowDialog runs only once that form closes.
            frmSetupStatus = New setupStatus()
            frmSetupStatus.blnFireWall = chkFW.Checked
            frmSetupStatus.blnIFilter = chkIfilter.Checked
            frmSetupStatus.SampleDatabase = cmbSampleDB.Text
            frmSetupStatus.ShowDialog()
            Me.Enabled = True
        Catch ex As Exception
            ' Closes a status dialog left open by the failed commit so it does not stay on screen.
            If frmSetupStatus IsNot Nothing Then frmSetupStatus.Close()
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub rgdatabaseMelranexInstance_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rgdatabaseMelranexInstance.SelectedIndexChanged
        Try
            If rgdatabaseMelranexInstance.SelectedIndex = 0 Then
                ' Refuses the new-instance option when the login name matches the machine name,
                ' compared case-insensitively with culture Cl_En. Resetting the index to -1 fires
                ' this handler again, and it does nothing because the index is no longer 0.
                If Environment.UserName.ToUpper(Cl_En) = Environment.MachineName.ToUpper(Cl_En) Then

                    XtraMessageBox.Show(Message("SE42"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    rgdatabaseMelranexInstance.SelectedIndex = -1
                    Exit Sub
                End If
                ' Clears the other group so that only one option is selected. That handler ignores
                ' the -1 for the same reason, so the two handlers do not loop.
                rgdatabaseExistInstance.SelectedIndex = -1
                ' Moves the existing-instance group to sit 5 pixels below the SA password panel,
                ' which is about to become visible.
                rgdatabaseExistInstance.Location = New System.Drawing.Point(rgdatabaseMelranexInstance.Location.X, pnlSA.Location.Y + pnlSA.Height + 5)
                pnlSA.Visible = True
                pnlExistanceInstance.Visible = False
                blnInstallDBbyUs = True
                blnDBExists = False
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    Private Sub rgdatabaseExistInstance_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rgdatabaseExistInstance.SelectedIndexChanged
        Try
            If rgdatabaseExistInstance.SelectedIndex = 0 Then
                rgdatabaseMelranexInstance.SelectedIndex = -1
                ' Puts the group straight under the first group again, in the space the now-hidden
                ' SA panel used.
                rgdatabaseExistInstance.Location = New System.Drawing.Point(rgdatabaseMelranexInstance.Location.X, rgdatabaseMelranexInstance.Location.Y + rgdatabaseMelranexInstance.Height)
                pnlSA.Visible = False
                pnlExistanceInstance.Visible = True
                blnInstallDBbyUs = False
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Checks that an instance name and a password were entered, connects to master with them, and
    ''' fills the database lookup from sys.databases. The wait dialog is disposed in the outer
    ''' Finally on every path, including the early Exit Try, where it is still Nothing.
    ''' </summary>
    Private Sub hyVerifyPwd_OpenLink_1(sender As Object, e As OpenLinkEventArgs) Handles hyVerifyPwd.OpenLink
        Dim waitDialog As WaitDialogForm
        Dim SQLconn As SqlClient.SqlConnection
        Try
            If txtInstanceName.Text.Trim = "" Then
                XtraMessageBox.Show(Message("SE9"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtInstanceName.Focus()
                Exit Try
            ElseIf txtpwd.Text.Trim = "" Then
                XtraMessageBox.Show(Message("SE7"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtpwd.Focus()
                Exit Try
            End If
            waitDialog = New WaitDialogForm("", My.Resources.App_VerifyConn, New Size(200, 50), Me)
            waitDialog.Show()
            If rgdatabaseExistInstance.SelectedIndex = 0 Then
                Try
                    ' The connection string is kept in the shared connectionString field, which
                    ' hlSAValidate and createMelranexLogin also overwrite.
                    connectionString = GetSQLConnectionStringBuilder(txtInstanceName.Text.Trim, txtDBUser.Text.Trim, txtpwd.Text.Trim, "master", "True", "True", Nothing, Nothing, Nothing)
                    SQLconn = New SqlClient.SqlConnection(connectionString)
                    Try
                        SQLconn.Open()
                    Catch net As Exception
                        WriteLogServer(net.ToString)
                        ' The error type is found by matching resource strings against the
                        ' exception text. Each branch clears the password box so the user has to
                        ' type it again.
                        If net.Message.Contains(My.Resources.Err_NetworkRelated) Then
                            txtpwd.Text = ""
                            XtraMessageBox.Show(Message("SE11"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Return
                        ElseIf net.Message.Contains(My.Resources.Err_LoginFailed) Then
                            txtpwd.Text = ""
                            XtraMessageBox.Show(String.Format(Message("SE12"), txtDBUser.Text.Trim))
                            Return
                        Else
                            txtpwd.Text = ""
                            XtraMessageBox.Show(Message("SE11"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Return
                        End If

                    End Try
                    ' Runs only after Open succeeded, because every failed open returns above.
                    Dim dtDB As New DataTable
                    Dim daDB As New SqlClient.SqlDataAdapter("SELECT name FROM sys.databases", SQLconn)
                    daDB.Fill(dtDB)
                    ledatabase.Properties.DataSource = dtDB
                    ledatabase.Properties.PopulateViewColumns()
                    gvleDatabase.Columns(0).Caption = My.Resources.Cap_Database
                    ' Events are locked while the data source and the empty EditValue are set, so
                    ' that change handlers do not react to the reset, then unlocked.
                    ledatabase.Properties.LockEvents()
                    ledatabase.EditValue = ""
                    ledatabase.Properties.DisplayMember = "name"
                    ledatabase.Properties.ValueMember = "name"
                    ledatabase.Properties.ReadOnly = False
                    ledatabase.Properties.UnLockEvents()
                    lblDB.Enabled = True
                Catch ee As Exception
                    WriteLogServer(ee.ToString)
                    If show_error = True Then MessageBox.Show(ee.ToString)
                Finally
                    SQLconn.Close()
                    SQLconn.Dispose()
                End Try
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        Finally
            If waitDialog IsNot Nothing Then waitDialog.Dispose()
        End Try
        Return
    End Sub
    ''' <summary>
    ''' Clears and locks the database choice, since it belongs to the previous instance, then opens
    ''' the network-instance browser. The first column of the focused row becomes the instance name
    ''' only when the dialog returns OK and a row is focused.
    ''' </summary>
    Private Sub hlGetInstance_OpenLink(sender As Object, e As OpenLinkEventArgs) Handles hlGetInstance.OpenLink
        Try
            ledatabase.EditValue = ""
            ledatabase.Properties.ReadOnly = True
            lblDB.Enabled = False
            Dim frm As New frmSQLInstancesOnNetwork
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                If frm.gvinstances.FocusedRowHandle >= 0 Then
                    txtInstanceName.Text = frm.gvinstances.GetRowCellValue(frm.gvinstances.FocusedRowHandle, frm.gvinstances.Columns(0).FieldName)
                End If
            End If
            frm.Dispose()
        Catch ee As Exception
            WriteLogServer(ee.ToString)
            If show_error = True Then MessageBox.Show(ee.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Tests the entered instance credentials against master and shows a success message only when
    ''' the connection is open. Unlike the verify link, it matches fixed English message prefixes
    ''' and leaves the password box as it is.
    ''' </summary>
    Private Sub hlSAValidate_OpenLink(sender As Object, e As OpenLinkEventArgs) Handles hlSAValidate.OpenLink
        Dim SQLconn As SqlClient.SqlConnection
        If rgdatabaseExistInstance.SelectedIndex = 0 Then
            Try
                connectionString = GetSQLConnectionStringBuilder(txtInstanceName.Text.Trim(), txtDBUser.Text.Trim(),
                txtpwd.Text.Trim(), "master", "True", "True", Nothing, Nothing, Nothing)
                SQLconn = New SqlClient.SqlConnection(connectionString)
                Try
                    SQLconn.Open()
                Catch net As Exception
                    WriteLogServer(net.ToString)
                    If net.Message.StartsWith("A network-related") Then
                        XtraMessageBox.Show(Message("SE11"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return
                    ElseIf net.Message.StartsWith("Login failed") Then
                        XtraMessageBox.Show(String.Format(Message("SE12"), txtDBUser.Text.Trim))
                        Return
                    Else
                        XtraMessageBox.Show(Message("SE13"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return
                    End If
                End Try
                If SQLconn.State = ConnectionState.Open Then
                    XtraMessageBox.Show(Message("SE14"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                WriteLogServer(ex.ToString)
                If show_error = True Then MessageBox.Show(ex.ToString)
            Finally
                SQLconn.Close()
                SQLconn.Dispose()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Copies the screen area under the form to a JPEG in a temp subfolder, wraps that image in a
    ''' one-page PDF with GdPicture, and copies the PDF to where the user chooses. Because the
    ''' capture uses screen coordinates, any window lying over the form appears in the image.
    ''' </summary>
    Private Sub hlPDF_OpenLink(sender As Object, e As OpenLinkEventArgs) Handles hlPDF.OpenLink
        Try
            Directory.CreateDirectory(Path.GetTempPath + "Melranex")
            Dim myRectangle As New Rectangle(Me.Location.X, Me.Location.Y, Me.Size.Width, Me.Size.Height)
            Dim myImage As Bitmap = New Bitmap(myRectangle.Width, myRectangle.Height)
            Dim g As Graphics = Graphics.FromImage(myImage)
            g.CopyFromScreen(Me.Location.X, Me.Location.Y, 0, 0, New Size(myRectangle.Width, myRectangle.Height))
            myImage.Save(Path.GetTempPath + "Melranex" & "\DVConfigSummary.JPG", ImageFormat.Jpeg)
            myImage.Dispose()
            ' Open Jpg image as a Bitmap
            Dim gdPicture As New GdPicture10.LicenseManager
            gdPicture.RegisterKEY("GDPICTURE_LICENSE_KEY")

            Dim image As New GdPicture10.GdPictureImaging
            image.SetLicenseNumber("GDPICTURE_LICENSE_KEY")
            Dim imagePDF As New GdPicture10.GdPicturePDF
            imagePDF.SetLicenseNumber("GDPICTURE_LICENSE_KEY")
            Directory.CreateDirectory(Path.GetTempPath + "Melranex")
            imagePDF.NewPDF()
            ' Bitmap.FromFile keeps the JPEG file locked until bmp is disposed. That is why bmp is
            ' disposed before the temp files are deleted below.
            Dim bmp As Bitmap = Bitmap.FromFile(Path.GetTempPath + "Melranex" + "\DVConfigSummary.JPG")
            imagePDF.AddImageFromBitmap(bmp)
            ' Save Pdf
            imagePDF.SaveToFile(Path.GetTempPath + "Melranex" + "\DVConfigSummary.PDF")
            ' Close openened document
            imagePDF.CloseDocument()
            ' Destroy bitmap
            bmp.Dispose()
            ' Destroy image instance
            image.Dispose()
            ' Lets pending paint messages run before the save dialog appears.
            Application.DoEvents()
            Dim fledialog As New SaveFileDialog
            fledialog.FileName = My.Resources.frmSetup_fledialog_FileName
            fledialog.Filter = "Pdf files (*.PDF)|*.PDF"
            If fledialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Overwrites an existing file of the same name at the chosen location.
                My.Computer.FileSystem.CopyFile((Path.GetTempPath + "Melranex" & "\DVConfigSummary.PDF"), fledialog.FileName, True)
            End If
            fledialog.Dispose()
            ' A failure to delete the temp files is ignored, so the export still counts as
            ' successful.
            Try
                My.Computer.FileSystem.DeleteFile(Path.GetTempPath + "Melranex" & "\DVConfigSummary.PDF", Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
                My.Computer.FileSystem.DeleteFile(Path.GetTempPath + "Melranex" & "\DVConfigSummary.JPG", Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
            Catch ex As Exception

            End Try
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Switches the summary labels between the plain password, wrapped in bold markup, and the
    ''' HideUnhidePwd form. The current link text against a resource string decides which way to
    ''' switch. After each switch the link is placed 5 pixels to the right of the password label.
    ''' </summary>
    Private Sub lnkHideUnhidePwd_OpenLink(sender As Object, e As OpenLinkEventArgs) Handles lnkHideUnhidePwd.OpenLink
        Try
            If lnkHideUnhidePwd.Text = My.Resources.frmSetup_lnkHideUnhidePwd_Text Then
                If rgdatabaseMelranexInstance.SelectedIndex = 0 Then
                    lblDBUserpwd_summary.Text = "<b>" & txtSApwd.Text.Trim & "</b>"
                ElseIf rgdatabaseExistInstance.SelectedIndex = 0 Then
                    lblDBUserpwd_summary.Text = "<b>" & txtDOCSSApwd.Text.Trim & "</b>"
                    lblMelranexAdminpwd_summary.Text = "<b>admin</b>"
                End If
                ' The width is set from the character count of the markup text plus 6. For
                ' "<b>admin</b>" that is 12 + 6 = 18.
                lblMelranexAdminpwd_summary.Width = lblMelranexAdminpwd_summary.Text.Length + 6
                lnkHideUnhidePwd.Text = My.Resources.frmSetup_lnkHideUnhidePwd_Text1
            Else
                If rgdatabaseMelranexInstance.SelectedIndex = 0 Then
                    lblDBUserpwd_summary.Text = HideUnhidePwd(txtSApwd.Text.Trim)
                ElseIf rgdatabaseExistInstance.SelectedIndex = 0 Then

                    lblDBUserpwd_summary.Text = HideUnhidePwd(txtDOCSSApwd.Text.Trim)
                    lblMelranexAdminpwd_summary.Text = "<b>admin</b>"
                End If
                lnkHideUnhidePwd.Text = My.Resources.frmSetup_lnkHideUnhidePwd_Text
            End If
            lnkHideUnhidePwd.Left = lblDBUserpwd_summary.Left + lblDBUserpwd_summary.Width + 5
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the two MSI packages from the application folder one after the other with /q, the quiet
    ''' switch, and waits for each to exit. Failures are only logged.
    ''' </summary>
    Sub CLR_SMO_installation()
        Try
            Dim CLRProcess1 As System.Diagnostics.Process
            CLRProcess1 = System.Diagnostics.Process.Start(Application.StartupPath & "\SQLSysClrTypes_X86.msi", "/q")
            CLRProcess1.WaitForExit()
            Dim CLRProcess2 As System.Diagnostics.Process
            CLRProcess2 = System.Diagnostics.Process.Start(Application.StartupPath & "\SharedManagementObjects_X86.msi", "/q")
            CLRProcess2.WaitForExit()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Connects to master with the entered credentials, loads an embedded SQL script, fits it to
    ''' the chosen database and password, and runs it through SMO. It returns True on success and
    ''' False after logging. The connection is closed in Finally on both paths.
    ''' </summary>
    Public Function createMelranexLogin() As Boolean
        Dim SQLconn As SqlClient.SqlConnection = Nothing
        Dim waitDialog As WaitDialogForm = Nothing
        Try
            waitDialog = New WaitDialogForm("", My.Resources.App_PleaseWait, New Size(150, 50), Me)
            waitDialog.Show()
            connectionString = GetSQLConnectionStringBuilder(txtInstanceName.Text.Trim, txtDBUser.Text.Trim, txtpwd.Text.Trim, "master", "True", "True", Nothing, Nothing, Nothing)
            SQLconn = New SqlClient.SqlConnection(connectionString)
            SQLconn.Open()
            Dim sqlServer As New Microsoft.SqlServer.Management.Smo.Server(
New Microsoft.SqlServer.Management.Common.ServerConnection(SQLconn))
            ' Loads the resource by name, scoped to the namespace of the form's type, so the
            ' script must be embedded under that namespace.
            Dim readSqlScript As New StreamReader(Assembly.GetExecutingAssembly().GetManifestResourceStream(Me.GetType, "CREATEMELRANEXLOGIN.sql"))
            Dim sqlScript As String = readSqlScript.ReadToEnd()
            readSqlScript.Close()
            readSqlScript.Dispose()
            ' The \b word boundaries replace only the standalone database token. Longer words that
            ' start with it, including the password placeholder, are left for the next step.
            sqlScript = Regex.Replace(sqlScript, "\bDVSB\b", ledatabase.EditValue.ToString.Trim)
            ' Doubles single quotes so the password stays inside a T-SQL string literal. For
            ' example, O'Neil becomes O''Neil.
            Dim Pwd As String = txtDOCSSApwd.Text.Trim.Replace("'", "''")
            sqlScript = sqlScript.Replace("DVSBSA_8uSr@CLd8", Pwd)
            ' SMO's ExecuteNonQuery accepts scripts split by GO separators, which a plain
            ' SqlCommand would reject.
            sqlServer.ConnectionContext.ExecuteNonQuery(sqlScript)
            waitDialog.Dispose()
            Return True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ex.InnerException IsNot Nothing Then WriteLogServer(ex.InnerException.Message.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
            If Not (waitDialog Is Nothing) Then waitDialog.Dispose()
            Return False
        Finally
            If Not (SQLconn Is Nothing) Then SQLconn.Close() : SQLconn.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Builds one asterisk per character, so "abc" gives "***". An empty input never enters the
    ''' loop and returns Nothing. A Nothing input throws inside the Try, is logged, and also returns
    ''' Nothing.
    ''' </summary>
    Public Function getPasswordString(val As String) As String
        Dim Pwdstr As String
        Try
            For i As Integer = 0 To val.Length - 1
                Pwdstr += "*"
            Next
            getPasswordString = Pwdstr
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Function
End Class
