' Dialog that moves a Windows service between the LocalSystem account and a named account. The
' constructor stores the service name and status text. Load fills the labels and records the
' current account in oldStatus and oldLogon. btnOK_Click compares those against the radio group
' and text box to decide whether anything changed. When it did, a named account is first proven
' with LogonUser in chkValidation, then changeLogon stops the matching service, calls WMI
' Win32_Service.Change and starts the service again.
Imports DevExpress.XtraEditors
Imports System.ServiceProcess
Imports System.Runtime.InteropServices
Imports System.Security.Principal
Imports Microsoft.Win32
Imports System.Management
Imports GalbeRio

Public Class frmSrvChangeLogon

    ''' <summary>
    ''' Service name given to the constructor; changeLogon builds the WMI path and picks the
    ''' controller to stop and start from it.
    ''' </summary>
    Dim strSerName As String
    ''' <summary>
    ''' Status text from the caller, read only once in Load to choose the Running or Stopped label.
    ''' </summary>
    Dim strStatus As String
    ''' <summary>
    ''' WMI object for the service, rebuilt on every changeLogon call.
    ''' </summary>
    Dim services As ManagementObject
    Dim blnChangeLogon As Boolean = False
    ''' <summary>
    ''' Account kind at load time, matching the radio indexes: 0 for LocalSystem, 1 for a named
    ''' account.
    ''' </summary>
    Dim oldStatus As Integer
    ''' <summary>
    ''' Set only when the service runs under a named account. btnOK_Click reads it only when
    ''' oldStatus and the current selection are both 1, so it is never read while still Nothing.
    ''' </summary>
    Dim oldLogon As String

    ''' <summary>
    ''' Declared Auto, so the Unicode entry point is used on current Windows. The token comes back
    ''' through the ByRef handle and must be freed with CloseHandle.
    ''' </summary>
    Private Declare Auto Function LogonUser Lib "advapi32.dll" (ByVal lpszUsername As String, ByVal lpszDomain As String, ByVal lpszPassword As String, ByVal dwLogonType As Integer, ByVal dwLogonProvider As Integer, ByRef phToken As IntPtr) As Boolean
    Private Declare Function CloseHandle Lib "kernel32.dll" (ByVal hObject As IntPtr) As Boolean

    Public Sub New(ByVal serName As String, ByVal status As String)
        strSerName = serName
        strStatus = status
        InitializeComponent()
    End Sub

    Private Sub frmSrvChangeLogon_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            LoadApplicationIcon(Me)
            Me.Text = strDVTitleLongServer
            lblName1.Text = strSerName
            lblDesc1.Text = getSerDescription(strSerName)
            lblDesc1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical

            ' chkServices decides from the caller's status string; the label is not refreshed
            ' while the dialog stays open.
            If chkServices(strStatus) = True Then
                lblStatus1.Text = My.Resources.ServiceStatus_Running
            Else
                lblStatus1.Text = My.Resources.ServiceStatus_Stopped
            End If
            lblStartType1.Text = getSerStartMode(strSerName)

            ' Any account other than the exact text "LocalSystem" is treated as a named account
            ' and shown in the text box.
            If getServiceLogon(strSerName) = "LocalSystem" Then
                oldStatus = 0
                rgLocalAccount.SelectedIndex = 0
            Else
                oldStatus = 1
                ' This holds the service's current account, which is written into txtLogonAs
                ' after selecting index 1. An untouched dialog therefore compares equal in btnOK_Click.
                oldLogon = getServiceLogon(strSerName)
                rgLocalAccount.SelectedIndex = 1
                txtLogonAs.Text = oldLogon
            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    Private Sub btnChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Proves the typed user name and password by a real Windows logon before the service is
    ''' changed. It returns False after telling the user why, and it keeps the token only long
    ''' enough to close it.
    ''' </summary>
    Private Function chkValidation() As Boolean
        Dim lg As IntPtr = New IntPtr(0)
        Try
            ' An empty or blank password is rejected before any logon attempt.
            If txtPwd.Text.Trim = "" Then
                XtraMessageBox.Show(Message("ER19"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            Else
                Dim strName As String
                ' With a bare name such as "svcuser", the domain of the user running this dialog
                ' is used.
                Dim strDomain As String = Environment.UserDomainName
                ' A UPN form such as "svcuser@realm" carries its own domain, so the domain
                ' argument is passed as Nothing.
                If txtLogonAs.Text.Trim.Contains("@") Then
                    strName = txtLogonAs.Text.Trim
                    strDomain = Nothing
                ElseIf txtLogonAs.Text.Trim.Contains("\") Then
                    strName = txtLogonAs.Text.Trim.Substring(txtLogonAs.Text.Trim.IndexOf("\") + 1)
                    strDomain = txtLogonAs.Text.Trim.Substring(0, txtLogonAs.Text.Trim.IndexOf("\"))
                Else
                    strName = txtLogonAs.Text.Trim
                End If
                lg = IntPtr.Zero
                Dim strPWD As String = txtPwd.Text.Trim
                'Receives the token that represents the logged-on user. You can use this token to impersonate the user by calling the WindowsIdentity.Impersonate method. 
                'The returned token is associated with the sign-in session and you should call the CloseHandle method to release this handle when it is no longer needed.
                If Not LogonUser(strName, strDomain, strPWD, 2, 0, lg) Then
                    ' Reached on a wrong password, an unknown user or a logon the account is not
                    ' allowed, without telling these apart.
                    XtraMessageBox.Show(Message("UL1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
                Return True
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
            Return False
        Finally
            ' Runs on every exit, including the Return True path, so the token from a successful
            ' logon is always released.
            If lg <> IntPtr.Zero Then CloseHandle(lg)
        End Try
    End Function

    ''' <summary>
    ''' Choosing LocalSystem disables the account panel. Choosing the named account pre-fills it
    ''' with the current Windows user.
    ''' </summary>
    Private Sub rgLocalAccount_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rgLocalAccount.SelectedIndexChanged
        Try
            If rgLocalAccount.SelectedIndex = 0 Then
                Me.pnlLocalAccount.Enabled = False
            Else
                Me.pnlLocalAccount.Enabled = True
                txtLogonAs.Text = WindowsIdentity.GetCurrent.Name.Replace("/", "\")
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Decides whether the account really changed and applies it, then closes the dialog with OK.
    ''' When validation fails the sub exits early and the dialog stays open.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            blnChangeLogon = False
            ' Switching between LocalSystem and a named account always counts as a change.
            If rgLocalAccount.SelectedIndex <> oldStatus Then
                blnChangeLogon = True
            Else
                If rgLocalAccount.SelectedIndex = 1 Then
                    ' Same kind, named account: the name is compared trimmed and
                    ' case-insensitively, so "dom\svc" equals "DOM\SVC". An unchanged name still
                    ' counts as a change when a new password was typed.
                    If oldLogon.ToUpper(Cl_En) <> txtLogonAs.Text.Trim.ToUpper(Cl_En) Then
                        blnChangeLogon = True
                    Else
                        If txtPwd.Text.Trim <> "" Then
                            blnChangeLogon = True
                        End If
                    End If
                End If
            End If
            ' When nothing changed, the service is not touched and the dialog still returns OK.
            If blnChangeLogon = True Then
                If rgLocalAccount.SelectedIndex = 1 Then
                    ' Only a named account needs a credential check; LocalSystem has no password.
                    If Not chkValidation() Then Exit Sub
                End If
                changeLogon(strSerName)
            End If
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' The service must be stopped before its account is changed and started afterwards. This
    ''' function does both around the WMI call. It returns False when the user declines, the OCR
    ''' flag is off, the change fails or the restart fails.
    ''' </summary>
    Private Function changeLogon(ByVal strSerName As String) As Boolean
        Try
            'Stop Services
            If strSerName = "MelranexOCRSB" Then
                Dim ocrFlag As Object
                ' The OCR service is handled only when the server's OCRService registry value
                ' allows it.
                Using regKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server")
                    ocrFlag = regKey.GetValue("OCRService")
                End Using
                ' With the flag off, nothing is stopped or changed.
                If ocrFlag = False Then
                    Return False
                Else
                    docsOCR.Refresh()
                    If docsOCR.Status = ServiceControllerStatus.Running Then
                        docsOCR.Stop()
                        docsOCR.WaitForStatus(ServiceControllerStatus.Stopped)
                    End If
                End If
            ElseIf strSerName = "MelranexFileServer" Then
                ' Stopping the file server or the SQL instance needs the user's consent. Answering
                ' No returns before any change is made.
                If XtraMessageBox.Show(Message("SR1"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    docsFileServer.Refresh()
                    If docsFileServer.Status = ServiceControllerStatus.Running Then
                        docsFileServer.Stop()
                        docsFileServer.WaitForStatus(ServiceControllerStatus.Stopped)
                    End If
                Else
                    Return False
                End If
            ElseIf strSerName = "MSSQL$MELRANEX" Then
                If XtraMessageBox.Show(Message("SR1"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    docsSQL.Refresh()
                    If docsSQL.Status = ServiceControllerStatus.Running Then
                        docsSQL.Stop()
                        docsSQL.WaitForStatus(ServiceControllerStatus.Stopped)
                    End If
                Else
                    Return False
                End If
            ElseIf strSerName = "MelranexJobs" Then
                ' The jobs and alerts services are stopped without asking.
                docsMISC.Refresh()
                If docsMISC.Status = ServiceControllerStatus.Running Then
                    docsMISC.Stop()
                    docsMISC.WaitForStatus(ServiceControllerStatus.Stopped)
                End If
            ElseIf strSerName = "MelranexAlerts" Then
                docsAlert.Refresh()
                If docsAlert.Status = ServiceControllerStatus.Running Then
                    docsAlert.Stop()
                    docsAlert.WaitForStatus(ServiceControllerStatus.Stopped)
                End If
            End If
            ' The WMI path selects the service by its Name key. The quotes come from the format
            ' string, not from the name.
            Dim servs As String = String.Format("Win32_Service.Name='{0}'", strSerName)
            services = New ManagementObject(New ManagementPath(servs))
            ' Win32_Service.Change takes its arguments by position; eleven slots are passed, and
            ' only slot 6 (StartName) and slot 7 (StartPassword) are filled. Slots left as Nothing
            ' keep their current settings.
            Dim parameters(11) As Object
            Dim blnChangeFailed As Boolean = False
            If rgLocalAccount.SelectedIndex = 0 Then
                Try
                    ' LocalSystem is set with an empty password.
                    parameters(6) = "LocalSystem"
                    parameters(7) = ""
                    services.InvokeMethod("Change", parameters)
                    ' For the SQL instance, desktop interaction is turned on only after the
                    ' account is LocalSystem. Windows allows interactive services only under
                    ' LocalSystem.
                    If strSerName = "MSSQL$MELRANEX" Then
                        Dim objNewParams As System.Management.ManagementBaseObject
                        objNewParams = services.GetMethodParameters("Change")
                        objNewParams.Item("DesktopInteract") = True
                        services.InvokeMethod("Change", objNewParams, Nothing)
                    End If
                Catch ex As Exception
                    WriteLogServer(ex.ToString)
                    If show_error = True Then
                        MessageBox.Show(ex.ToString)
                    End If
                    XtraMessageBox.Show(Message("ER21") & " " & ex.Message, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    WaitCursor()
                    blnChangeFailed = True
                End Try
            End If
            If rgLocalAccount.SelectedIndex = 1 Then
                Try
                    ' The reverse order applies here: desktop interaction is turned off before the
                    ' service moves to a named account.
                    If strSerName = "MSSQL$MELRANEX" Then
                        Dim objNewParams As System.Management.ManagementBaseObject
                        objNewParams = services.GetMethodParameters("Change")
                        objNewParams.Item("DesktopInteract") = False
                        services.InvokeMethod("Change", objNewParams, Nothing)
                    End If
                    parameters(6) = txtLogonAs.Text.Trim
                    parameters(7) = txtPwd.Text.Trim
                    Dim rc As Object = services.InvokeMethod("Change", parameters)
                    ' Change reports failure through a nonzero return code rather than an
                    ' exception. Throwing turns it into the same logged ER20 message as other
                    ' errors.
                    If Convert.ToUInt32(rc) <> 0 Then
                        Throw New Exception("Win32_Service.Change returned " & Convert.ToUInt32(rc).ToString)
                    End If
                Catch ex As Exception
                    WriteLogServer(ex.ToString)
                    If show_error = True Then
                        MessageBox.Show(ex.ToString)
                    End If
                    XtraMessageBox.Show(Message("ER20") & " " & ex.Message, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    WaitCursor()
                    blnChangeFailed = True
                End Try

            End If

            'begin Service
            Try
                ' The restart runs even when the account change failed, so the stopped service is
                ' brought back under its old account. A separate Try lets a start failure show
                ' ER24 and return False on its own.
                If strSerName = "MelranexOCRSB" Then
                    docsOCR.Refresh()
                    If docsOCR.Status = ServiceControllerStatus.Stopped Then
                        docsOCR.Start()
                        docsOCR.WaitForStatus(ServiceControllerStatus.Running)
                    End If
                ElseIf strSerName = "MelranexFileServer" Then
                    docsFileServer.Refresh()
                    If docsFileServer.Status = ServiceControllerStatus.Stopped Then
                        docsFileServer.Start()
                        docsFileServer.WaitForStatus(ServiceControllerStatus.Running)
                    End If
                ElseIf strSerName = "MSSQL$MELRANEX" Then
                    docsSQL.Refresh()
                    If docsSQL.Status = ServiceControllerStatus.Stopped Then
                        docsSQL.Start()
                        docsSQL.WaitForStatus(ServiceControllerStatus.Running)
                    End If
                ElseIf strSerName = "MelranexJobs" Then
                    docsMISC.Refresh()
                    If docsMISC.Status = ServiceControllerStatus.Stopped Then
                        docsMISC.Start()
                        docsMISC.WaitForStatus(ServiceControllerStatus.Running)
                    End If
                ElseIf strSerName = "MelranexAlerts" Then
                    docsAlert.Refresh()
                    If docsAlert.Status = ServiceControllerStatus.Stopped Then
                        docsAlert.Start()
                        docsAlert.WaitForStatus(ServiceControllerStatus.Running)
                    End If
                End If
            Catch ex As Exception
                WriteLogServer(ex.ToString)
                If show_error = True Then
                    MessageBox.Show(ex.ToString)
                End If
                XtraMessageBox.Show(String.Format(Message("ER24"), vbNewLine), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                WaitCursor()
                Return False
            End Try
            ' The restart has already been tried, so a failed change is reported only now through
            ' the return value.
            If blnChangeFailed Then Return False
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
            XtraMessageBox.Show(String.Format(Message("ER24"), vbNewLine), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
            WaitCursor()
            Return False
        End Try
    End Function
End Class
