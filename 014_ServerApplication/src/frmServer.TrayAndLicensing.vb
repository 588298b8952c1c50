' Tray icon, tray menu, log out and log in, licence display and per-service start for the server
' manager form, all sharing the form's controls and MainModule state such as strConnectMode,
' Show_Error and the service controllers. RefreshIcon is the hub: it reads the service
' controllers, sets the tray icon through the TrayIcon cache and enables the tray items and the
' Services tab's Start, Stop and Restart All buttons to match. btnLogout_Click and
' popLogOutIn_ItemClick switch between the connected mode and the tray-only ConnMode.Logoff mode;
' NotifyIconMenu and popOpen.Enabled carry that switch into the tray menu. The licensing handlers
' open the activation and key dialogs, then redraw the Licensing tab through Licensekey. Every
' handler logs its exception through WriteLogServer and shows it only when Show_Error is True.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports Microsoft.Win32
Imports GalbeRio

Partial Public Class frmServer
    Inherits DevExpress.XtraEditors.XtraForm

    'Declare a System.ServiceProcess.ServiceController object.
    Public docsFileServer As ServiceProcess.ServiceController
    ''' <summary>
    ''' Read by RefreshIcon together with docsFileServer and docsOCRSB; the SQL controller is only
    ''' consulted when blnSQLhandleByUS is True.
    ''' </summary>
    Public docsSQL As ServiceProcess.ServiceController
    Public docsOCRSB As ServiceProcess.ServiceController
    ''' <summary>
    ''' Win32 call; passing -1 for both the minimum and the maximum asks Windows to trim the process
    ''' working set as far as it can.
    ''' </summary>
    Private Declare Auto Function SetProcessWorkingSetSize Lib "kernel32.dll" (
    ByVal procHandle As IntPtr, ByVal min As IntPtr, ByVal max As IntPtr) As Boolean

    ''' <summary>
    ''' Trims the working set of this process; no other memory is freed, and pages come back as the
    ''' process touches them again.
    ''' </summary>
    Public Sub optimizeMemory()
        Try
            ' Both sizes are -1 together, which is the trim request, not a size limit.
            SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess.Handle, New IntPtr(-1), New IntPtr(-1))
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Keyed by imgFolder image index. Entries are only added, never removed or replaced, so each
    ''' index produces one icon handle for the life of the form however often RefreshIcon runs.
    ''' </summary>
    Private trayIcons As New Dictionary(Of Integer, System.Drawing.Icon)

    ''' <summary>The tray icon of an imgFolder image, made on first use and kept, so a refresh makes no new icon handle.</summary>
    Private Function TrayIcon(ByVal imageIndex As Integer) As System.Drawing.Icon
        ' On the first request for an index the icon is built and stored; later calls return the
        ' stored instance.
        If Not trayIcons.ContainsKey(imageIndex) Then
            ' The bitmap copy is disposed at End Using; the icon keeps working because GetHicon
            ' makes a separate icon handle.
            Using bmp As New System.Drawing.Bitmap(imgFolder.Images(imageIndex))
                trayIcons(imageIndex) = System.Drawing.Icon.FromHandle(bmp.GetHicon)
            End Using
        End If
        Return trayIcons(imageIndex)
    End Function

    ''' <summary>
    ''' Puts the form in the tray with image 0 and enables the Exit button; RefreshIcon may replace
    ''' the icon later.
    ''' </summary>
    Private Sub showNotifyIcon()
        Try
            dvpNotifyIcon.Text = My.Resources.DVSB_ServerManager
            ' TrayIcon makes each image's icon handle once; RefreshIcon reuses it.
            dvpNotifyIcon.Icon = TrayIcon(0)
            dvpNotifyIcon.Visible = True
            ' Exit is enabled only once the tray icon exists, so the form can still be reached
            ' after the window is hidden.
            btnExit.Enabled = True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Tray menu of the tray-only mode (ConnMode.Logoff): the window stays closed until a login,
    ''' so Open gives way to the log-in item.
    ''' </summary>
    Private Sub NotifyIconMenu()
        Try
            ' popOpen_ItemClick tests this flag and returns, which also stops the icon's double
            ' click from showing the window.
            popOpen.Enabled = False
            ' The caption comes from My.Resources here; popLogOutIn_ItemClick puts back the form's
            ' own designer caption on login.
            popLogOutIn.Caption = My.Resources.frmServer_popLogOutIn_Caption
            popLogOutIn.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>Tray icon: a right click opens the tray menu, a double click the window.</summary>
    Private Sub dvpNotifyIcon_MouseUp(sender As Object, e As MouseEventArgs) Handles dvpNotifyIcon.MouseUp
        ' Other buttons do nothing; the menu opens at the cursor's screen position.
        If e.Button = MouseButtons.Right Then popGuardMenu.ShowPopup(Control.MousePosition)
    End Sub

    Private Sub dvpNotifyIcon_DoubleClick(sender As Object, e As EventArgs) Handles dvpNotifyIcon.DoubleClick
        ' Passes Nothing for the event args; popOpen_ItemClick never reads them.
        popOpen_ItemClick(sender, Nothing)
    End Sub

    ''' <summary>Shows the window again; not in the tray-only mode, where Open is off.</summary>
    Private Sub popOpen_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles popOpen.ItemClick
        ' In tray-only mode Open is disabled, so a double click or a direct call ends here.
        If Not popOpen.Enabled Then Exit Sub
        Me.Visible = True
        ' Restores a minimized window; a normal or maximized one keeps its state.
        If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Normal
        Me.Activate()
    End Sub

    Private Sub popExit_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles popExit.ItemClick
        ' The flag is set before Close, so any code that reads blnExit while the form closes sees
        ' an intended exit rather than a close to tray.
        blnExit = True
        ' Hidden before Close so the notification area does not keep a stale icon.
        dvpNotifyIcon.Visible = False
        Me.Close()
    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        ' The window's Exit button takes the same path as the tray menu's Exit.
        popExit_ItemClick(sender, Nothing)
    End Sub

    ''' <summary>The tray menu's service commands act on every service, as the Services tab's buttons do.</summary>
    Private Sub popStartSer_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles popStartSer.ItemClick
        ' Every tray service command delegates to the All routine; the enabled state of these
        ' items is kept by RefreshIcon.
        StartAllServices()
    End Sub

    Private Sub popStopSer_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles popStopSer.ItemClick
        StopAllServices()
    End Sub

    Private Sub popRestartSer_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles popRestartSer.ItemClick
        RestartAllServices()
    End Sub

    ''' <summary>
    ''' Log out: the tray-only mode (ConnMode.Logoff) as a start with the login's Ignore gives it.
    ''' Log in (the tray item in that mode): the login again, then the window as at a connected start.
    ''' </summary>
    Private Sub btnLogout_Click(sender As Object, e As EventArgs) Handles btnLogout.Click
        Try
            ' Set first: popLogOutIn_ItemClick tests strConnectMode to decide whether its item
            ' logs out or logs in.
            strConnectMode = ConnMode.Logoff
            ' The tray tooltip changes to the logged-off text; popLogOutIn_ItemClick sets the
            ' normal text back.
            dvpNotifyIcon.Text = My.Resources.DVSB_LogOff
            NotifyIconMenu()
            ' Tabs are switched off before the Services tab is selected, so the window is left on
            ' a tab that stays usable.
            showtab_change(False, "SQL")
            selectTab("SERVICE")
            ' Logout is disabled while logged off; popLogOutIn_ItemClick enables it again after a
            ' login.
            btnLogout.Enabled = False
            ' Only the tray icon remains; Open is already disabled by NotifyIconMenu, so the
            ' window comes back only through the login.
            Me.Visible = False
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub hlnkLogOut_OpenLink(sender As Object, e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles hlnkLogOut.OpenLink
        ' Marks the link as handled so the control does not try to open it as a link.
        e.Handled = True
        btnLogout_Click(sender, e)
    End Sub

    Private Sub popLogOutIn_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles popLogOutIn.ItemClick
        Try
            ' While connected the same tray item logs out and then stops.
            If strConnectMode <> ConnMode.Logoff Then
                btnLogout_Click(sender, e)
                Exit Sub
            End If
            Using f As New frmLogin
                ' Any result but OK leaves the form in tray-only mode with nothing changed; the
                ' dialog is disposed at End Using either way.
                If f.ShowDialog() <> DialogResult.OK Then Exit Sub
            End Using
            strConnectMode = ConnMode.Connect
            ' Enabled before the call at the end, which returns at once while Open is disabled.
            popOpen.Enabled = True
            ' Reads the caption from the form's designer resources, undoing the My.Resources
            ' caption NotifyIconMenu set.
            popLogOutIn.Caption = New System.ComponentModel.ComponentResourceManager(GetType(frmServer)).GetString("popLogOutIn.Caption")
            dvpNotifyIcon.Text = My.Resources.DVSB_ServerManager
            ' Tabs are enabled only when both the SQL and the file server checks pass; otherwise
            ' they open switched off.
            showtab_change(chkServices("sqlservices") AndAlso chkServices("fileserver"), "SERVER")
            btnLogout.Enabled = True
            ' Shows and activates the window as the Open item would.
            popOpen_ItemClick(sender, e)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The Others tab's shortcuts, the logged-in count's Details and Retention's Open (the delete and archive
    ''' policies) go to their nodes of the tree.
    ''' </summary>
    Private Sub Shortcut_Click(sender As Object, e As EventArgs) Handles Services.Click, SimpleButton4.Click, SimpleButton5.Click, cmdRetentionOpen.Click
        ' The Services button keeps this default; each later test replaces it only when its sender
        ' matches.
        Dim caption As String = My.Resources.frmServer_trvLeft_Node1
        If sender Is cmdRetentionOpen Then caption = My.Resources.frmServer_trvLeft_Node51
        If sender Is SimpleButton4 Then caption = My.Resources.frmServer_trvLeft_Node4
        If sender Is SimpleButton5 Then caption = My.Resources.frmServer_trvLeft_Node5
        ' hlDetails is not in the Handles list; it arrives through hlDetails_OpenLink, which
        ' passes itself as sender.
        If sender Is hlDetails Then caption = My.Resources.frmServer_trvLeft_Node45
        For Each n As DevExpress.XtraTreeList.Nodes.TreeListNode In trvleft.GetNodeList()
            ' Nodes are matched on the text of their first column against the resource caption.
            ' The first match wins, and with no match the focused node stays as it was.
            If CStr(n.GetValue(0)) = caption Then
                ' Focusing the node lets the tree's own focus handling show the matching page.
                trvleft.SetFocusedNode(n)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Routes the Details link into Shortcut_Click with the link as sender.
    ''' </summary>
    Private Sub hlDetails_OpenLink(sender As Object, e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles hlDetails.OpenLink
        e.Handled = True
        Shortcut_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Shows the licence state on the Licensing tab from what IsRegister, UserCount and the
    ''' activation left in MainModule. strMode "OA" is the OCR key, whose labels frmActivation sets.
    ''' </summary>
    Public Sub Licensekey(ByVal strMode As String)
        Try
            ' The OCR key's labels are left alone here.
            If strMode = "OA" Then Exit Sub
            ' Both day labels show only for a trial, yet the count at the next step is written
            ' either way.
            lblDays.Visible = blnTrail
            lblDaysRemaing.Visible = blnTrail
            lblDaysRemaing.Text = CStr(leftDays)
            ' A trial shows an empty key; a full licence shows strDecryptedKey.
            lblLicenseKey.Text = If(blnTrail, "", strDecryptedKey)
            lblTotalUser.Text = CStr(strNoOfUsers)
            lblTotExtUser.Text = CStr(strNoOfUsers_External)
            lblTotRoUser.Text = CStr(strNoOfUsers_ReadOnly)
            lblConcUserCount.Text = CStr(strNoOfUsers_Conc)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Licensing tab: the activation window for the product keys ("S") or the OCR key ("OA"); it
    ''' writes the keys it accepts and calls Licensekey back.
    ''' </summary>
    Private Sub cmdActivate_Click(sender As Object, e As EventArgs) Handles cmdActivate.Click, cmdOCRActivate.Click
        Try
            ' The OCR button opens the dialog in "OA" mode; the product key button opens it in "S"
            ' mode.
            Using f As New frmActivation(If(sender Is cmdOCRActivate, "OA", "S"))
                f.ShowDialog(Me)
            End Using
            ' Runs after the dialog closes whatever its result, so the Licensing and OCR tabs
            ' always show the latest values.
            Licensekey("S")
            Display_OCR()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>The keys activated on this machine, with their user counts.</summary>
    Private Sub cmdDeactlivateKey_Click(sender As Object, e As EventArgs) Handles cmdDeactlivateKey.Click
        ' Modal and owned by this form; the dialog is disposed when it closes.
        Using f As New FrmKeyDetails
            f.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' After the first start of the OCR service (the caller has set the OCRService flag), the OCR
    ''' tab shows the service as on; its change handler is kept from running again.
    ''' </summary>
    Private Sub Enable_OCRService()
        Try
            ' Events are locked so setting the index does not run the change handler, which would
            ' act on the service a second time.
            rgOCRService.Properties.LockEvents()
            ' Index 0 is the option that shows the OCR service as on.
            rgOCRService.SelectedIndex = 0
            rgOCRService.Properties.UnLockEvents()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ' 26-04-2016
    ' code optimization on refresh icon
    Public Sub RefreshIcon()
        ' Picks one of four service sets by two flags: ShowEmailCapture adds docsEmailCap and
        ' blnSQLhandleByUS adds docsSQL to the file server, docsMISC and docsOCRSB. A service
        ' counts as down when Stopped or StopPending. With none down, Start is disabled and the
        ' icon is image 0; with all down, only Start is enabled and the icon is image 53; in
        ' between all three commands are enabled and the icon is left as it was.
        Try
            'Cached Services
            Refresh_Service()
            'blnSQLhandleByUS=False means Sql Service will be handle by Microsoft
            If ShowEmailCapture = True Then
                If blnSQLhandleByUS = True Then
                    ' Outer test, any of the five down. The Or operators evaluate every operand,
                    ' so each controller is read even after one is found down.
                    If (docsFileServer.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsFileServer.Status = ServiceProcess.ServiceControllerStatus.StopPending) Or (docsMISC.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsMISC.Status = ServiceProcess.ServiceControllerStatus.StopPending) Or (docsOCRSB.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsOCRSB.Status = ServiceProcess.ServiceControllerStatus.StopPending) Or (docsSQL.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsSQL.Status = ServiceProcess.ServiceControllerStatus.StopPending) Or (docsEmailCap.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsEmailCap.Status = ServiceProcess.ServiceControllerStatus.StopPending) Then
                        ' Inner test, all five down. Example: only the file server stopped makes
                        ' the outer test True and this one False, giving the mixed case.
                        If (docsFileServer.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsFileServer.Status = ServiceProcess.ServiceControllerStatus.StopPending) And (docsMISC.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsMISC.Status = ServiceProcess.ServiceControllerStatus.StopPending) And (docsOCRSB.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsOCRSB.Status = ServiceProcess.ServiceControllerStatus.StopPending) And (docsSQL.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsSQL.Status = ServiceProcess.ServiceControllerStatus.StopPending) And (docsEmailCap.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsEmailCap.Status = ServiceProcess.ServiceControllerStatus.StopPending) Then
                            popStartSer.Enabled = True
                            popStopSer.Enabled = False
                            popRestartSer.Enabled = False
                            ' Tray items and the matching All buttons get the same enabled flags
                            ' and image indexes, so both menus always show one state.
                            popStopSer.ImageIndex = 41
                            popStartSer.ImageIndex = 38
                            popRestartSer.ImageIndex = 71
                            btnStopAll.Enabled = False
                            btnStartAll.Enabled = True
                            btnRestartAll.Enabled = False
                            btnStopAll.ImageIndex = 41
                            btnStartAll.ImageIndex = 38
                            btnRestartAll.ImageIndex = 71
                            ' Tray icon for the all-down state, built once by TrayIcon and reused.
                            dvpNotifyIcon.Icon = TrayIcon(53)
                        Else
                            ' Mixed state: every command is allowed, and the tray icon is kept
                            ' from the previous refresh.
                            popStartSer.Enabled = True
                            popStopSer.Enabled = True
                            popRestartSer.Enabled = True
                            popStartSer.ImageIndex = 38
                            popStopSer.ImageIndex = 39
                            popRestartSer.ImageIndex = 42
                            btnStopAll.Enabled = True
                            btnStartAll.Enabled = True
                            btnRestartAll.Enabled = True
                            btnStartAll.ImageIndex = 38
                            btnStopAll.ImageIndex = 39
                            btnRestartAll.ImageIndex = 42
                        End If
                    Else
                        ' Nothing down: Start has nothing to act on, so only Stop and Restart
                        ' remain.
                        popStartSer.Enabled = False
                        popStopSer.Enabled = True
                        popRestartSer.Enabled = True
                        popStartSer.ImageIndex = 40
                        popStopSer.ImageIndex = 39
                        popRestartSer.ImageIndex = 42
                        btnStartAll.Enabled = False
                        btnStopAll.Enabled = True
                        btnRestartAll.Enabled = True
                        btnStartAll.ImageIndex = 40
                        btnStopAll.ImageIndex = 39
                        btnRestartAll.ImageIndex = 42
                        dvpNotifyIcon.Icon = TrayIcon(0)
                    End If
                ElseIf (docsFileServer.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsFileServer.Status = ServiceProcess.ServiceControllerStatus.StopPending) Or (docsMISC.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsMISC.Status = ServiceProcess.ServiceControllerStatus.StopPending) Or (docsOCRSB.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsOCRSB.Status = ServiceProcess.ServiceControllerStatus.StopPending) Or (docsEmailCap.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsEmailCap.Status = ServiceProcess.ServiceControllerStatus.StopPending) Then
                    ' All four of these down; one running service makes this the mixed case.
                    If (docsFileServer.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsFileServer.Status = ServiceProcess.ServiceControllerStatus.StopPending) And (docsMISC.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsMISC.Status = ServiceProcess.ServiceControllerStatus.StopPending) And (docsOCRSB.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsOCRSB.Status = ServiceProcess.ServiceControllerStatus.StopPending) And (docsEmailCap.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsEmailCap.Status = ServiceProcess.ServiceControllerStatus.StopPending) Then
                        popStartSer.Enabled = True
                        popStopSer.Enabled = False
                        popRestartSer.Enabled = False
                        popStopSer.ImageIndex = 41
                        popStartSer.ImageIndex = 38
                        popRestartSer.ImageIndex = 71
                        btnStopAll.Enabled = False
                        btnStartAll.Enabled = True
                        btnRestartAll.Enabled = False
                        btnStopAll.ImageIndex = 41
                        btnStartAll.ImageIndex = 38
                        btnRestartAll.ImageIndex = 71
                        dvpNotifyIcon.Icon = TrayIcon(53)
                    Else
                        popStartSer.Enabled = True
                        popStopSer.Enabled = True
                        popRestartSer.Enabled = True
                        popStartSer.ImageIndex = 38
                        popStopSer.ImageIndex = 39
                        popRestartSer.ImageIndex = 42
                        btnStopAll.Enabled = True
                        btnStartAll.Enabled = True
                        btnRestartAll.Enabled = True
                        btnStartAll.ImageIndex = 38
                        btnStopAll.ImageIndex = 39
                        btnRestartAll.ImageIndex = 42
                    End If
                Else
                    ' All four running in this set.
                    popStartSer.Enabled = False
                    popStopSer.Enabled = True
                    popRestartSer.Enabled = True
                    popStartSer.ImageIndex = 40
                    popStopSer.ImageIndex = 39
                    popRestartSer.ImageIndex = 42
                    btnStartAll.Enabled = False
                    btnStopAll.Enabled = True
                    btnRestartAll.Enabled = True
                    btnStartAll.ImageIndex = 40
                    btnStopAll.ImageIndex = 39
                    btnRestartAll.ImageIndex = 42
                    dvpNotifyIcon.Icon = TrayIcon(0)
                End If

            Else
                ' No email capture and SQL service handled here: four services, email left out.
                If blnSQLhandleByUS = True Then
                    If (docsFileServer.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsFileServer.Status = ServiceProcess.ServiceControllerStatus.StopPending) Or (docsMISC.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsMISC.Status = ServiceProcess.ServiceControllerStatus.StopPending) Or (docsOCRSB.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsOCRSB.Status = ServiceProcess.ServiceControllerStatus.StopPending) Or (docsSQL.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsSQL.Status = ServiceProcess.ServiceControllerStatus.StopPending) Then
                        If (docsFileServer.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsFileServer.Status = ServiceProcess.ServiceControllerStatus.StopPending) And (docsMISC.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsMISC.Status = ServiceProcess.ServiceControllerStatus.StopPending) And (docsOCRSB.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsOCRSB.Status = ServiceProcess.ServiceControllerStatus.StopPending) And (docsSQL.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsSQL.Status = ServiceProcess.ServiceControllerStatus.StopPending) Then
                            popStartSer.Enabled = True
                            popStopSer.Enabled = False
                            popRestartSer.Enabled = False
                            popStopSer.ImageIndex = 41
                            popStartSer.ImageIndex = 38
                            popRestartSer.ImageIndex = 71
                            btnStopAll.Enabled = False
                            btnStartAll.Enabled = True
                            btnRestartAll.Enabled = False
                            btnStopAll.ImageIndex = 41
                            btnStartAll.ImageIndex = 38
                            btnRestartAll.ImageIndex = 71
                            dvpNotifyIcon.Icon = TrayIcon(53)
                        Else
                            popStartSer.Enabled = True
                            popStopSer.Enabled = True
                            popRestartSer.Enabled = True
                            popStartSer.ImageIndex = 38
                            popStopSer.ImageIndex = 39
                            popRestartSer.ImageIndex = 42
                            btnStopAll.Enabled = True
                            btnStartAll.Enabled = True
                            btnRestartAll.Enabled = True
                            btnStartAll.ImageIndex = 38
                            btnStopAll.ImageIndex = 39
                            btnRestartAll.ImageIndex = 42
                        End If
                    Else
                        ' All four running, SQL included.
                        popStartSer.Enabled = False
                        popStopSer.Enabled = True
                        popRestartSer.Enabled = True
                        popStartSer.ImageIndex = 40
                        popStopSer.ImageIndex = 39
                        popRestartSer.ImageIndex = 42
                        btnStartAll.Enabled = False
                        btnStopAll.Enabled = True
                        btnRestartAll.Enabled = True
                        btnStartAll.ImageIndex = 40
                        btnStopAll.ImageIndex = 39
                        btnRestartAll.ImageIndex = 42
                        dvpNotifyIcon.Icon = TrayIcon(0)
                    End If
                Else
                    ' Neither the email nor the SQL service is counted, so only three services
                    ' decide the state.
                    If (docsFileServer.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsFileServer.Status = ServiceProcess.ServiceControllerStatus.StopPending) Or (docsMISC.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsMISC.Status = ServiceProcess.ServiceControllerStatus.StopPending) Or (docsOCRSB.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsOCRSB.Status = ServiceProcess.ServiceControllerStatus.StopPending) Then
                        If (docsFileServer.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsFileServer.Status = ServiceProcess.ServiceControllerStatus.StopPending) And (docsMISC.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsMISC.Status = ServiceProcess.ServiceControllerStatus.StopPending) And (docsOCRSB.Status = ServiceProcess.ServiceControllerStatus.Stopped OrElse docsOCRSB.Status = ServiceProcess.ServiceControllerStatus.StopPending) Then
                            popStartSer.Enabled = True
                            popStopSer.Enabled = False
                            popRestartSer.Enabled = False
                            popStopSer.ImageIndex = 41
                            popStartSer.ImageIndex = 38
                            popRestartSer.ImageIndex = 71
                            btnStopAll.Enabled = False
                            btnStartAll.Enabled = True
                            btnRestartAll.Enabled = False
                            btnStopAll.ImageIndex = 41
                            btnStartAll.ImageIndex = 38
                            btnRestartAll.ImageIndex = 71
                            dvpNotifyIcon.Icon = TrayIcon(53)
                        Else
                            popStartSer.Enabled = True
                            popStopSer.Enabled = True
                            popRestartSer.Enabled = True
                            popStartSer.ImageIndex = 38
                            popStopSer.ImageIndex = 39
                            popRestartSer.ImageIndex = 42
                            btnStopAll.Enabled = True
                            btnStartAll.Enabled = True
                            btnRestartAll.Enabled = True
                            btnStartAll.ImageIndex = 38
                            btnStopAll.ImageIndex = 39
                            btnRestartAll.ImageIndex = 42
                        End If
                    Else
                        ' File server, misc and OCR all running.
                        popStartSer.Enabled = False
                        popStopSer.Enabled = True
                        popRestartSer.Enabled = True
                        popStartSer.ImageIndex = 40
                        popStopSer.ImageIndex = 39
                        popRestartSer.ImageIndex = 42
                        btnStartAll.Enabled = False
                        btnStopAll.Enabled = True
                        btnRestartAll.Enabled = True
                        btnStartAll.ImageIndex = 40
                        btnStopAll.ImageIndex = 39
                        btnRestartAll.ImageIndex = 42
                        dvpNotifyIcon.Icon = TrayIcon(0)
                    End If
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Starts the service of the focused Services grid row, marks its row and any SQL row as
    ''' running, then refreshes the tray, the tabs and the service state.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The wait cursor is set before the early exits below; the Finally block restores it
            ' on every path.
            WaitCursor()
            ' A row already showing Running is left alone; the Finally block still clears the
            ' focus.
            If gvServices.GetFocusedRowCellValue("Status").ToString() = My.Resources.ServiceStatus_Running Then
                Exit Sub
            End If
            ' The Tag column selects the service. Each case writes to a fixed row: SERVER 0, OCR
            ' 1, MISC 2, ALERT 3, SQL 4, EMAIL 5, so the grid must keep that order.
            Select Case gvServices.GetFocusedRowCellValue("Tag").ToString()
                Case "SERVER"
                    Start_Service(Service.FileServer)
                    gvServices.SetRowCellValue(0, "Status", My.Resources.ServiceStatus_Running)
                    gvServices.SetRowCellValue(0, "Start", ImageService.Images(10))
                    gvServices.SetRowCellValue(0, "Stopped", ImageService.Images(7))
                Case "OCR"
                    ' SQL Server is started before the OCR, misc and email services in their
                    ' cases.
                    Start_Service(Service.SQL_Server)
                    Start_Service(Service.OCRService)
                    ' OpenSubKey returns Nothing when the key is missing, so the If below throws
                    ' unless the key exists. Opening it writable needs write access under HKLM.
                    Using srvKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True)
                        If srvKey.GetValue("OCRService") = False Then
                            srvKey.SetValue("OCRService", "True")
                            Enable_OCRService()

                        End If
                    End Using
                    gvServices.SetRowCellValue(1, "Status", My.Resources.ServiceStatus_Running)
                    gvServices.SetRowCellValue(1, "Start", ImageService.Images(10))
                    gvServices.SetRowCellValue(1, "Stopped", ImageService.Images(7))
                    ' The SQL row is found by its Tag rather than by a fixed index, and gets the
                    ' same three cells as the service row.
                    gvServices.SetRowCellValue(gvServices.LocateByValue("Tag", "SQL"), "Status", My.Resources.ServiceStatus_Running)
                    gvServices.SetRowCellValue(gvServices.LocateByValue("Tag", "SQL"), "Start", ImageService.Images(10))
                    gvServices.SetRowCellValue(gvServices.LocateByValue("Tag", "SQL"), "Stopped", ImageService.Images(7))
                Case "MISC"
                    Start_Service(Service.SQL_Server)
                    Start_Service(Service.Misc_Service)
                    gvServices.SetRowCellValue(2, "Status", My.Resources.ServiceStatus_Running)
                    gvServices.SetRowCellValue(2, "Start", ImageService.Images(10))
                    gvServices.SetRowCellValue(2, "Stopped", ImageService.Images(7))
                    gvServices.SetRowCellValue(gvServices.LocateByValue("Tag", "SQL"), "Status", My.Resources.ServiceStatus_Running)
                    gvServices.SetRowCellValue(gvServices.LocateByValue("Tag", "SQL"), "Start", ImageService.Images(10))
                    gvServices.SetRowCellValue(gvServices.LocateByValue("Tag", "SQL"), "Stopped", ImageService.Images(7))
                Case "ALERT"
                    Start_Service(Service.DocsAlert)
                    gvServices.SetRowCellValue(3, "Status", My.Resources.ServiceStatus_Running)
                    gvServices.SetRowCellValue(3, "Start", ImageService.Images(10))
                    gvServices.SetRowCellValue(3, "Stopped", ImageService.Images(7))
                Case "SQL"
                    Start_Service(Service.SQL_Server)
                    gvServices.SetRowCellValue(4, "Status", My.Resources.ServiceStatus_Running)
                    gvServices.SetRowCellValue(4, "Start", ImageService.Images(10))
                    gvServices.SetRowCellValue(4, "Stopped", ImageService.Images(7))
                Case "EMAIL"
                    Start_Service(Service.SQL_Server)
                    Start_Service(Service.EmailCapture)
                    gvServices.SetRowCellValue(5, "Status", My.Resources.ServiceStatus_Running)
                    gvServices.SetRowCellValue(5, "Start", ImageService.Images(10))
                    gvServices.SetRowCellValue(5, "Stopped", ImageService.Images(7))
                ' An unknown Tag skips all refresh steps; the Finally block still runs.
                Case Else
                    Exit Sub
            End Select
            ' Runs after the grid rows are updated, so the tray and the All buttons reflect the
            ' start just made.
            RefreshIcon()
            ' In tray-only mode the tabs stay off whatever was started.
            If strConnectMode = ConnMode.Logoff Then
                showtab_change(False, "SERVER")
            Else
                ' Example: starting the file server with sqlservices True enables tabs for
                ' "SERVER"; with sqlservices False they stay off.
                If gvServices.GetFocusedRowCellValue("Tag").ToString() = "SERVER" Then
                    If chkServices("sqlservices") = True Then
                        showtab_change(True, gvServices.GetFocusedRowCellValue("Tag").ToString()) '(fixed for DVSB-979 
                    Else
                        showtab_change(False, gvServices.GetFocusedRowCellValue("Tag").ToString())
                    End If
                ElseIf gvServices.GetFocusedRowCellValue("Tag").ToString() = "SQL" Then
                    ' Starting SQL enables the tabs only if the file server check also passes.
                    If chkServices("fileserver") = True Then
                        showtab_change(True, gvServices.GetFocusedRowCellValue("Tag").ToString())
                    Else
                        showtab_change(False, gvServices.GetFocusedRowCellValue("Tag").ToString())
                    End If
                Else
                    ' Any other service enables the tabs only when both the SQL and the file
                    ' server checks pass; otherwise the "SERVER" tabs are switched off.
                    If chkServices("sqlservices") = False Or chkServices("fileserver") = False Then '(fixed for DVSB-979 )
                        showtab_change(False, "SERVER")
                    Else
                        showtab_change(True, gvServices.GetFocusedRowCellValue("Tag").ToString())
                    End If
                End If
            End If

            service_status()
            DefaultCursorSB()
            ' A new database object is made from connectionString after the starts, so later
            ' database calls use it.
            objDB = New DBOperation.clsSQLDBOperation(connectionString)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error = True Then
                MessageBox.Show(ex.ToString)
            End If
        Finally
            ' No row stays focused, so the next click starts from a fresh selection.
            gvServices.FocusedRowHandle = -1
            DefaultCursorSB()
        End Try

    End Sub

End Class
