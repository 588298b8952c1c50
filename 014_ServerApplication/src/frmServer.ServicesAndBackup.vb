' Lists the application's Windows services in a grid with image buttons to start, stop, restart or
' change the logon of each, and runs database backup, scheduled backup and restore. TableService
' checks each service and builds one row per service, ServiceControll binds and formats the grid,
' and gvServices_CustomRowCellEdit attaches picture editors whose clicks act on the focused row.
' Manual backups go through SQL Server SMO into a timestamped folder, while scheduled backups are
' weekly Task Scheduler tasks that run dvScheduleBackup.exe. Backup settings live in values under
' the server settings key in HKLM, and defaultSettingBackup reloads them and the task state after
' every change. visibility must be called with True and then with False around each backup or
' restore.
#Region "Imports"
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports Microsoft.Win32.TaskScheduler
Imports Microsoft.Win32
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports Microsoft.SqlServer.Management.Smo.Agent
Imports System.Text.RegularExpressions
Imports DevExpress.XtraEditors
Imports GalbeRio
Imports DevExpress.XtraBars


#End Region

Partial Public Class frmServer
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Holds the processing window between the True and False calls of visibility, so the False
    ''' call can close the window the True call opened.
    ''' </summary>
    Private frmBackupImage As frmBackuRestoreProcessingImage
    Private frmRestore As frmBackuRestoreProcessingImage
    ''' <summary>
    ''' Rebuilds the services grid from a fresh TableService and then fixes which columns are
    ''' read-only, their captions and their widths. It is called after every start or stop of all
    ''' services.
    ''' </summary>
    Public Sub ServiceControll()
        Try
            ' Each call replaces the whole table, so every row's status and images reflect the
            ' services' state at this moment.
            Me.gcServices.DataSource = TableService()
            btnChangeLogon.ShowMenu = False
            btnStart.ShowMenu = False
            btnStop.ShowMenu = False
            btnRestart.ShowMenu = False
            ' The four image columns stay editable so their picture editors receive clicks. The
            ' text columns and the hidden Tag column are read-only.
            gvServices.Columns("Name").OptionsColumn.AllowEdit = False
            gvServices.Columns("Status").OptionsColumn.AllowEdit = False
            gvServices.Columns("Logon As*").OptionsColumn.AllowEdit = False
            gvServices.Columns("Change").OptionsColumn.AllowEdit = True
            gvServices.Columns("Start").OptionsColumn.AllowEdit = True
            gvServices.Columns("Stopped").OptionsColumn.AllowEdit = True
            gvServices.Columns("Restart").OptionsColumn.AllowEdit = True
            gvServices.Columns("Tag").OptionsColumn.AllowEdit = False
            gvServices.Columns("Tag").Visible = False
            gvServices.Columns("Name").Caption = My.Resources.frmServer_gvServices_ColName_Cap
            gvServices.Columns("Status").BestFit()
            gvServices.Columns("Status").Caption = My.Resources.Grid_Cap_Status
            gvServices.Columns("Logon As*").BestFit()
            gvServices.Columns("Logon As*").Caption = My.Resources.Grid_Cap_LogonAs
            ' The action columns get a fixed width of 10 and no caption, so only their images
            ' show.
            gvServices.Columns("Change").Width = 10
            gvServices.Columns("Change").OptionsColumn.ShowCaption = False
            gvServices.Columns("Start").Width = 10
            gvServices.Columns("Start").OptionsColumn.ShowCaption = False
            gvServices.Columns("Stopped").Width = 10
            gvServices.Columns("Stopped").OptionsColumn.ShowCaption = False
            gvServices.Columns("Restart").Width = 10
            gvServices.Columns("Restart").OptionsColumn.ShowCaption = False
            ' Name takes the grid's width less 250 pixels. For example, a 900-pixel grid gives
            ' Name 650 pixels and leaves the rest to Status, Logon As and the action images.
            gvServices.Columns("Name").Width = gcServices.Width - 250
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the logon dialog for the service in the focused row. Each case passes the Windows
    ''' service name and the key that chkServices uses for the same service.
    ''' </summary>
    Private Sub btnChangeLogon_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' The Case strings must match the Name values written by TableService. An unmatched
            ' name opens no dialog but still refreshes below. With no row focused, the cell value
            ' is Nothing and ToString throws into the catch.
            Select Case gvServices.GetFocusedRowCellValue("Name").ToString
                Case "Melranex Server"
                    Dim objFrmSrvChangeLogon As New frmSrvChangeLogon("MelranexFileServer", "fileserver")
                    objFrmSrvChangeLogon.ShowDialog()
                    objFrmSrvChangeLogon.Dispose()
                Case "OCR Service"
                    Dim objFrmSrvChangeLogon As New frmSrvChangeLogon("MelranexOCRSB", "ocrservice")
                    objFrmSrvChangeLogon.ShowDialog()
                    objFrmSrvChangeLogon.Dispose()
                Case "Melranex Jobs"
                    Dim objFrmSrvChangeLogon As New frmSrvChangeLogon("MelranexJobs", "miscservice")
                    objFrmSrvChangeLogon.ShowDialog()
                    objFrmSrvChangeLogon.Dispose()
                Case "MS SQL Server(Melranex)"
                    Dim objFrmSrvChangeLogon As New frmSrvChangeLogon("MSSQL$MELRANEX", "sqlservices")
                    objFrmSrvChangeLogon.ShowDialog()
                    objFrmSrvChangeLogon.Dispose()
                Case "Melranex Alerts"
                    Dim objFrmSrvChangeLogon As New frmSrvChangeLogon("MelranexAlerts", "alertservices")
                    objFrmSrvChangeLogon.ShowDialog()
                    objFrmSrvChangeLogon.Dispose()
                Case "Melranex Email Capture"
                    Dim objFrmSrvChangeLogon As New frmSrvChangeLogon("MelranexEmailCapture", "emailcap")
                    objFrmSrvChangeLogon.ShowDialog()
                    objFrmSrvChangeLogon.Dispose()
            End Select

            ' Refreshes the tray icon and the grid rows so a logon change shows at once.
            RefreshIcon()
            service_status()
            ' A new database object is built from connectionString, so later queries such as
            ' userLoggedInCount go through a new instance.
            objDB = New DBOperation.clsSQLDBOperation(connectionString)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the grid's source table with one row per service. Every service gets exactly one row,
    ''' because its status check is either True or False. A running service and a stopped service
    ''' get different images in Start, Stop and Restart, while Change always gets the same image.
    ''' Returns Nothing if anything throws.
    ''' </summary>
    Public Function TableService() As DataTable
        Try
            Dim blnchkStats As Boolean
            Dim strLogon As String
            Dim tableServices As New DataTable
            Dim dr As DataRow
            ' The array bound is 7, so it holds the eight columns below. The four action columns
            ' are typed Object so they can hold images.
            Dim StpColumn(7) As DataColumn
            StpColumn(0) = New DataColumn("Name", Type.GetType("System.String"))
            StpColumn(1) = New DataColumn("Status", Type.GetType("System.String"))
            StpColumn(2) = New DataColumn("Logon As*", Type.GetType("System.String"))
            StpColumn(3) = New DataColumn("Change", Type.GetType("System.Object"))
            StpColumn(4) = New DataColumn("Start", Type.GetType("System.Object"))
            StpColumn(5) = New DataColumn("Stopped", Type.GetType("System.Object"))
            StpColumn(6) = New DataColumn("Restart", Type.GetType("System.Object"))
            StpColumn(7) = New DataColumn("Tag", Type.GetType("System.String"))
            tableServices.Columns.AddRange(StpColumn)
            ' chkServices takes a short key, while getServiceLogon takes the Windows service name.
            ' The same pair is used by btnChangeLogon_Click for this service.
            blnchkStats = chkServices("fileserver")
            strLogon = getServiceLogon("MelranexFileServer")
            ' Tag carries a short code for the service, and ServiceControll hides that column.
            If blnchkStats = True Then
                dr = tableServices.NewRow()
                dr("Name") = "Melranex Server"
                dr("Status") = My.Resources.ServiceStatus_Running
                dr("Logon As*") = strLogon
                dr("Start") = ImageService.Images.Item(10)
                dr("Stopped") = ImageService.Images.Item(7)
                dr("Restart") = ImageService.Images.Item(8)
                dr("Change") = ImageService.Images.Item(13)
                dr("Tag") = "SERVER"
                tableServices.Rows.Add(dr)
            ElseIf blnchkStats = False Then
                dr = tableServices.NewRow()
                dr("Name") = "Melranex Server"
                dr("Status") = My.Resources.ServiceStatus_Stopped
                dr("Logon As*") = strLogon
                dr("Start") = ImageService.Images.Item(6)
                dr("Stopped") = ImageService.Images.Item(12)
                dr("Restart") = ImageService.Images.Item(14)
                dr("Change") = ImageService.Images.Item(13)
                dr("Tag") = "SERVER"
                tableServices.Rows.Add(dr)
            End If

            blnchkStats = chkServices("ocrservice")
            strLogon = getServiceLogon("MelranexOCRSB")
            If blnchkStats = True Then
                dr = tableServices.NewRow()
                dr("Name") = "OCR Service"
                dr("Status") = My.Resources.ServiceStatus_Running
                dr("Logon As*") = strLogon
                dr("Start") = ImageService.Images.Item(10)
                dr("Stopped") = ImageService.Images.Item(7)
                dr("Restart") = ImageService.Images.Item(8)
                dr("Change") = ImageService.Images.Item(13)
                dr("Tag") = "OCR"
                tableServices.Rows.Add(dr)
            ElseIf blnchkStats = False Then
                dr = tableServices.NewRow()
                dr("Name") = "OCR Service"
                dr("Status") = My.Resources.ServiceStatus_Stopped
                dr("Logon As*") = strLogon
                dr("Start") = ImageService.Images.Item(6)
                dr("Stopped") = ImageService.Images.Item(12)
                dr("Restart") = ImageService.Images.Item(14)
                dr("Change") = ImageService.Images.Item(13)
                dr("Tag") = "OCR"
                tableServices.Rows.Add(dr)
            End If

            blnchkStats = chkServices("miscservice")
            strLogon = getServiceLogon("MelranexJobs")
            If blnchkStats = True Then
                dr = tableServices.NewRow()
                dr("Name") = "Melranex Jobs"
                dr("Status") = My.Resources.ServiceStatus_Running
                dr("Logon As*") = strLogon
                dr("Start") = ImageService.Images.Item(10)
                dr("Stopped") = ImageService.Images.Item(7)
                dr("Restart") = ImageService.Images.Item(8)
                dr("Change") = ImageService.Images.Item(13)
                dr("Tag") = "MISC"
                tableServices.Rows.Add(dr)
            ElseIf blnchkStats = False Then
                dr = tableServices.NewRow()
                dr("Name") = "Melranex Jobs"
                dr("Status") = My.Resources.ServiceStatus_Stopped
                dr("Logon As*") = strLogon
                dr("Start") = ImageService.Images.Item(6)
                dr("Stopped") = ImageService.Images.Item(12)
                dr("Restart") = ImageService.Images.Item(14)
                dr("Change") = ImageService.Images.Item(13)
                dr("Tag") = "MISC"
                tableServices.Rows.Add(dr)
            End If

            blnchkStats = chkServices("alertservices")
            strLogon = getServiceLogon("MelranexAlerts")
            If blnchkStats = True Then
                dr = tableServices.NewRow()
                dr("Name") = "Melranex Alerts"
                dr("Status") = My.Resources.ServiceStatus_Running
                dr("Logon As*") = strLogon
                dr("Start") = ImageService.Images.Item(10)
                dr("Stopped") = ImageService.Images.Item(7)
                dr("Restart") = ImageService.Images.Item(8)
                dr("Change") = ImageService.Images.Item(13)
                dr("Tag") = "ALERT"
                tableServices.Rows.Add(dr)
            ElseIf blnchkStats = False Then
                dr = tableServices.NewRow()
                dr("Name") = "Melranex Alerts"
                dr("Status") = My.Resources.ServiceStatus_Stopped
                dr("Logon As*") = strLogon
                dr("Start") = ImageService.Images.Item(6)
                dr("Stopped") = ImageService.Images.Item(12)
                dr("Restart") = ImageService.Images.Item(14)
                dr("Change") = ImageService.Images.Item(13)
                dr("Tag") = "ALERT"
                tableServices.Rows.Add(dr)
            End If
            ' The SQL Server row is added only when blnSQLhandleByUS is set. Otherwise the grid
            ' has no row for it.
            If blnSQLhandleByUS Then
                blnchkStats = chkServices("sqlservices")
                strLogon = getServiceLogon("MSSQL$MELRANEX")
                If blnchkStats = True Then
                    dr = tableServices.NewRow()
                    dr("Name") = "MS SQL Server(Melranex)"
                    dr("Status") = My.Resources.ServiceStatus_Running
                    dr("Logon As*") = strLogon
                    dr("Start") = ImageService.Images.Item(10)
                    dr("Stopped") = ImageService.Images.Item(7)
                    dr("Restart") = ImageService.Images.Item(8)
                    dr("Change") = ImageService.Images.Item(13)
                    dr("Tag") = "SQL"
                    tableServices.Rows.Add(dr)
                ElseIf blnchkStats = False Then
                    dr = tableServices.NewRow()
                    dr("Name") = "MS SQL Server(Melranex)"
                    dr("Status") = My.Resources.ServiceStatus_Stopped
                    dr("Logon As*") = strLogon
                    dr("Start") = ImageService.Images.Item(6)
                    dr("Stopped") = ImageService.Images.Item(12)
                    dr("Restart") = ImageService.Images.Item(14)
                    dr("Change") = ImageService.Images.Item(13)
                    dr("Tag") = "SQL"
                    tableServices.Rows.Add(dr)
                End If
            End If

            ' The email capture row appears only when ShowEmailCapture is set.
            If ShowEmailCapture Then
                blnchkStats = chkServices("EMAILCAP")
                strLogon = getServiceLogon("MelranexEmailCapture")
                If blnchkStats = True Then
                    dr = tableServices.NewRow()
                    dr("Name") = "Melranex Email Capture"
                    dr("Status") = My.Resources.ServiceStatus_Running
                    dr("Logon As*") = strLogon
                    dr("Start") = ImageService.Images.Item(10)
                    dr("Stopped") = ImageService.Images.Item(7)
                    dr("Restart") = ImageService.Images.Item(8)
                    dr("Change") = ImageService.Images.Item(13)
                    dr("Tag") = "EMAIL"
                    tableServices.Rows.Add(dr)
                ElseIf blnchkStats = False Then
                    dr = tableServices.NewRow()
                    dr("Name") = "Melranex Email Capture"
                    dr("Status") = My.Resources.ServiceStatus_Stopped
                    dr("Logon As*") = strLogon
                    dr("Start") = ImageService.Images.Item(6)
                    dr("Stopped") = ImageService.Images.Item(12)
                    dr("Restart") = ImageService.Images.Item(14)
                    dr("Change") = ImageService.Images.Item(13)
                    dr("Tag") = "EMAIL"
                    tableServices.Rows.Add(dr)
                End If
            End If

            Return tableServices
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
        ' Reached only after the catch, so the caller receives Nothing instead of a table.
        Return Nothing
    End Function

    ''' <summary>
    ''' Counts the users whose LOGIN flag is '1'. A result of 0 can mean that no one is logged in,
    ''' that the connection is not open, or that the query failed.
    ''' </summary>
    Function userLoggedInCount() As Integer
        Dim CountUserLogin As Integer
        Try
            ' No query is sent unless the shared connection is already open.
            If objDB.sqlcon.State = ConnectionState.Open Then
                CountUserLogin = CInt(objDB.cmdExecuteScalar("SELECT COUNT(USERID) FROM USERMASTER WHERE LOGIN='1'", False))
            Else
                CountUserLogin = 0
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
            CountUserLogin = 0
        End Try
        Return CountUserLogin
    End Function

    ''' <summary>
    ''' Puts a picture editor on the four action columns so a click on an image runs the matching
    ''' handler. The handlers find their service from the focused row, not from the sender. Each is wired
    ''' here only (a Handles clause as well ran it twice, the second time with no row focused).
    ''' </summary>
    Private Sub gvServices_CustomRowCellEdit(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles gvServices.CustomRowCellEdit
        Try
            If e.Column.FieldName = "Start" Then
                ' A new picture editor is made for each cell request, and its Click is wired to
                ' the handler for that column. The handlers never use the sender and read the
                ' service from the focused row.
                btnStart = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                e.RepositoryItem = btnStart
                AddHandler btnStart.Click, AddressOf btnStart_Click

            ElseIf e.Column.FieldName = "Stopped" Then
                btnStop = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                e.RepositoryItem = btnStop
                AddHandler btnStop.Click, AddressOf btnStop_Click

            ElseIf e.Column.FieldName = "Restart" Then
                btnRestart = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                e.RepositoryItem = btnRestart
                AddHandler btnRestart.Click, AddressOf btnRestart_Click

            ElseIf e.Column.FieldName = "Change" Then
                btnChangeLogon = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                e.RepositoryItem = btnChangeLogon
                AddHandler btnChangeLogon.Click, AddressOf btnChangeLogon_Click
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>Restart of the focused service row: its own stop, then its own start.</summary>
    Private Sub btnRestart_Click(ByVal sender As Object, ByVal e As EventArgs)
        btnStop_Click(sender, e)
        btnStart_Click(sender, e)
    End Sub

    ''' <summary>The Start/Stop/Restart all buttons and tray items: every service, then the grid, tray icon and tabs.</summary>
    Private Sub StartAllServices()
        ' The wait cursor is set first. Start_Service runs for every service, then the grid, the
        ' tray icon and the tabs are refreshed from the new state.
        WaitCursor()
        Start_Service(Service.All)
        ServiceControll()
        RefreshIcon()
        ' The server tab is enabled unless the connection mode is Logoff.
        showtab_change(strConnectMode <> ConnMode.Logoff, "SERVER")
        DefaultCursorSB()
    End Sub

    ''' <summary>
    ''' Stops every service, rebuilds the grid and icon, and always disables the server tab.
    ''' </summary>
    Private Sub StopAllServices()
        WaitCursor()
        Stop_Service(Service.All, False)
        ServiceControll()
        RefreshIcon()
        showtab_change(False, "SERVER")
        DefaultCursorSB()
    End Sub

    ''' <summary>
    ''' Runs a complete stop pass, with its own grid and tab refresh, before a complete start pass.
    ''' </summary>
    Private Sub RestartAllServices()
        StopAllServices()
        StartAllServices()
    End Sub

    Private Sub btnStopAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStopAll.Click
        Try
            StopAllServices()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btnStartAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartAll.Click
        Try
            StartAllServices()

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btnRestartAll_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestartAll.Click
        Try
            RestartAllServices()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>Refresh under the services grid: the rows and the tray icon read the services' state again.</summary>
    Private Sub SimpleButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton9.Click
        RefreshIcon()
        service_status()
    End Sub
    ''' <summary>
    ''' Shows or hides the processing window for a backup or restore and disables this form while
    ''' the work runs. The type is compared in upper case, so any casing of BACKUP or RESTORE
    ''' matches, and any other type does nothing.
    ''' </summary>
    Public Sub visibility(type As String, blnStartStop As Boolean, collationStat As Boolean)
        Try
            Select Case type.ToUpper(Cl_En)
                Case "BACKUP"
                    If blnStartStop = True Then
                        frmBackupImage = New frmBackuRestoreProcessingImage("BACKUP")
                        frmBackupImage.Show()
                        Me.Enabled = False
                    Else
                        ' Closes the window from the earlier True call, so a False call must
                        ' follow a True call.
                        frmBackupImage.Close()
                        frmBackupImage.Dispose()
                        Me.Enabled = True
                    End If
                Case "RESTORE"
                    If blnStartStop = True Then
                        ' When collationStat is True, a restore only disables and re-enables the
                        ' form and shows no processing window. The False call must pass the same
                        ' collationStat as the True call.
                        If collationStat = False Then
                            frmRestore = New frmBackuRestoreProcessingImage("RESTORE")
                            frmRestore.Show()
                        End If
                        Me.Enabled = False
                    Else
                        If collationStat = False Then
                            frmRestore.Close()
                            frmRestore.Dispose()
                        End If
                        Me.Enabled = True
                    End If
            End Select

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

#Region "Backup and restore"
    ''' <summary>
    ''' These task names identify the two scheduled backups. chkBackupWarning and
    ''' defaultSettingBackup look the tasks up by the same text written as literals, so both places
    ''' must change together.
    ''' </summary>
    Private Const BackupTaskFull As String = "MelranexSB Full Backup"
    Private Const BackupTaskIncremental As String = "MelranexSB Incremental Backup"

    ''' <summary>
    ''' Returns the chosen folder, or the current value when the dialog is cancelled, so a text box
    ''' that is set from it keeps its old path.
    ''' </summary>
    Private Function ChooseFolder(ByVal current As String) As String
        Using d As New FolderBrowserDialog With {.SelectedPath = current}
            Return If(d.ShowDialog(Me) = DialogResult.OK, d.SelectedPath, current)
        End Using
    End Function

    Private Sub btnBrowLoc_Click(sender As Object, e As EventArgs) Handles btnBrowLoc.Click
        txtBackupLoc.Text = ChooseFolder(txtBackupLoc.Text)
    End Sub

    Private Sub btnBrowSche_Click(sender As Object, e As EventArgs) Handles btnBrowSche.Click
        txtBackupSchLoc.Text = ChooseFolder(txtBackupSchLoc.Text)
        ' The validator is run directly, so a picked folder is checked and saved at once instead
        ' of when focus leaves the box. Its Cancel result is ignored here.
        txtBackupSchLoc_Validating(txtBackupSchLoc, New System.ComponentModel.CancelEventArgs)
    End Sub

    ''' <summary>The scheduled backups' folder, where dvScheduleBackup.exe reads it; a folder that is not there is refused.</summary>
    Private Sub txtBackupSchLoc_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtBackupSchLoc.Validating
        ' A blank box passes validation and writes nothing to the registry.
        If txtBackupSchLoc.Text.Trim = "" Then Exit Sub
        If Not IO.Directory.Exists(txtBackupSchLoc.Text.Trim) Then
            XtraMessageBox.Show(Message("BR42"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Cancel keeps focus in the box until an existing folder or a blank is entered.
            e.Cancel = True
            Exit Sub
        End If
        ' Only a folder that exists reaches the schBackupLocation registry value.
        Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("schBackupLocation", txtBackupSchLoc.Text.Trim)
    End Sub

    ''' <summary>
    ''' Stores the split count for scheduled backups as an integer. defaultSettingBackup locks this
    ''' editor's events while loading, so loading does not write the value back.
    ''' </summary>
    Private Sub spSchBackUp_EditValueChanged(sender As Object, e As EventArgs) Handles spSchBackUp.EditValueChanged
        Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("SPLITSCHBACKUP", CInt(spSchBackUp.EditValue))
    End Sub

    ''' <summary>
    ''' Back up now: a full backup of the database into "Melranex backup (date)\Full" under the chosen folder, split
    ''' over the set number of files named by its date (and _1, _2 ...), the names Restore takes.
    ''' </summary>
    Private Sub btnBackup_Click(sender As Object, e As EventArgs) Handles btnBackup.Click
        ' Trailing slashes are removed so the "\" joins below never double. For example, D:\B\
        ' becomes D:\B.
        Dim location As String = txtBackupLoc.Text.Trim.TrimEnd("\"c, "/"c)
        If location = "" OrElse Not IO.Directory.Exists(location) Then
            XtraMessageBox.Show(Message("BR42"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' The time uses dots instead of colons because Windows file names cannot contain a colon.
        ' The same stamp names both the set folder and the backup files.
        Dim stamp As String = Format(Now, "dd-MMM-yyyy HH.mm")
        ' The path is the location, then mainFolderName followed by the stamp, then
        ' fullFoldername. btnBrowseLocation_Click finds sets later by that prefix and that
        ' subfolder.
        Dim folder As String = location & "\" & mainFolderName & stamp & "\" & fullFoldername
        visibility("BACKUP", True, False)
        Try
            IO.Directory.CreateDirectory(folder)
            Dim server As New Microsoft.SqlServer.Management.Smo.Server(New Microsoft.SqlServer.Management.Common.ServerConnection(sqlInstanceName, dbUserName, SApwd))
            ' Initialize is True, so the backup overwrites any backup sets already in the target
            ' files.
            bk = New Backup With {.Action = BackupActionType.Database, .Database = DBName, .Initialize = True}
            ' At least one file is always written. A split count of 3 gives stamp.bak, stamp_1.bak
            ' and stamp_2.bak, and SQL Server stripes the backup across all of them.
            For i As Integer = 0 To Math.Max(1, CInt(spSplitCount.Value)) - 1
                bk.Devices.Add(New BackupDeviceItem(folder & "\" & stamp & If(i = 0, "", "_" & i) & ".bak", DeviceType.File))
            Next
            bk.SqlBackup(server)
            ' The full path of the first file is saved. defaultSettingBackup later cuts it back to
            ' its folder to prefill the backup location.
            Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("Full_backuplocation", bk.Devices(0).Name)
            Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("backupflag", "manual")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
            visibility("BACKUP", False, False)
            XtraMessageBox.Show(Message("BR44"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try
        visibility("BACKUP", False, False)
    End Sub

    ''' <summary>
    ''' Schedules the full (weekly, Sunday) or incremental (Monday to Saturday) backup as setup does: a task that runs
    ''' dvScheduleBackup.exe with \F or \I at 10 PM.
    ''' </summary>
    Private Sub ScheduleBackup(ByVal name As String, ByVal days As Microsoft.Win32.TaskScheduler.DaysOfTheWeek, ByVal arg As String)
        Try
            ' A non-blank schedule folder is saved before the task is registered, even if it has
            ' not been validated.
            If txtBackupSchLoc.Text.Trim <> "" Then Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("schBackupLocation", txtBackupSchLoc.Text.Trim)
            Dim service As New Microsoft.Win32.TaskScheduler.TaskService()
            Dim def As Microsoft.Win32.TaskScheduler.TaskDefinition = service.NewTask()
            def.RegistrationInfo.Description = name
            ' The trigger fires every week at 22:00 on each of the given days, starting from
            ' today.
            Dim wk As New Microsoft.Win32.TaskScheduler.WeeklyTrigger(days) With {.StartBoundary = Date.Today.AddHours(22), .WeeksInterval = 1}
            def.Triggers.Add(wk)
            def.Actions.Add(New Microsoft.Win32.TaskScheduler.ExecAction("""" & Application.StartupPath & "\dvScheduleBackup.exe" & """", arg))
            ' CreateOrUpdate replaces an existing task of the same name rather than adding
            ' another. The interactive token runs the task only in the session of a logged-on
            ' user.
            service.RootFolder.RegisterTaskDefinition(name, def, Microsoft.Win32.TaskScheduler.TaskCreation.CreateOrUpdate, Nothing, Nothing, Microsoft.Win32.TaskScheduler.TaskLogonType.InteractiveToken, Nothing)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
        ' Runs even when registration failed, so the labels and buttons show the task state as it
        ' really is.
        defaultSettingBackup()
    End Sub

    Private Sub btnFullbackup_Click(sender As Object, e As EventArgs) Handles btnFullbackup.Click
        ScheduleBackup(BackupTaskFull, Microsoft.Win32.TaskScheduler.DaysOfTheWeek.Sunday, "\F")
    End Sub

    Private Sub brnIncBackup_Click(sender As Object, e As EventArgs) Handles brnIncBackup.Click
        ' The six weekday flags are combined with Or into one trigger, so the incremental runs
        ' every day except Sunday, when the full backup runs.
        ScheduleBackup(BackupTaskIncremental, Microsoft.Win32.TaskScheduler.DaysOfTheWeek.Monday Or Microsoft.Win32.TaskScheduler.DaysOfTheWeek.Tuesday Or Microsoft.Win32.TaskScheduler.DaysOfTheWeek.Wednesday Or Microsoft.Win32.TaskScheduler.DaysOfTheWeek.Thursday Or Microsoft.Win32.TaskScheduler.DaysOfTheWeek.Friday Or Microsoft.Win32.TaskScheduler.DaysOfTheWeek.Saturday, "\I")
    End Sub

    Private Sub RemoveBackupTask(ByVal name As String)
        Try
            Dim service As New Microsoft.Win32.TaskScheduler.TaskService()
            ' A task that is not there is skipped. The refresh below still runs.
            If service.GetTask(name) IsNot Nothing Then service.RootFolder.DeleteTask(name, True)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
        defaultSettingBackup()
    End Sub

    Private Sub btnCancelMain_Click(sender As Object, e As EventArgs) Handles btnCancelMain.Click
        RemoveBackupTask(BackupTaskFull)
    End Sub

    Private Sub btnIncreCancel_Click(sender As Object, e As EventArgs) Handles btnIncreCancel.Click
        RemoveBackupTask(BackupTaskIncremental)
    End Sub

    Private Sub hypLnkBackupWarning_OpenLink(sender As Object, e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles hypLnkBackupWarning.OpenLink
        ' Marking the event handled stops the link's own open action, and the warning dialog is
        ' shown modally instead.
        e.Handled = True
        Using f As New FrmBackupWarning
            f.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>Restore: a folder of backups; its sets ("Melranex backup (date)") are offered, newest first.</summary>
    Private Sub btnBrowseLocation_Click(sender As Object, e As EventArgs) Handles btnBrowseLocation.Click
        txtRestoreLocation.Text = ChooseFolder(txtRestoreLocation.Text)
        ' Both lists are cleared first, so an invalid folder leaves them empty.
        cmbFullRestoreFile.Properties.Items.Clear()
        cmbIncRestoreFile.Properties.Items.Clear()
        If Not IO.Directory.Exists(txtRestoreLocation.Text) Then Exit Sub
        ' Only subfolders that start with mainFolderName are taken, newest creation time first.
        For Each d As IO.DirectoryInfo In New IO.DirectoryInfo(txtRestoreLocation.Text).GetDirectories(mainFolderName & "*").OrderByDescending(Function(x) x.CreationTime)
            ' A set is listed only if it has a full-backup subfolder. The prefix is removed, so a
            ' folder named with mainFolderName followed by X is listed as X, and btnRestore_Click
            ' rebuilds the path by adding the prefix again.
            If IO.Directory.Exists(d.FullName & "\" & fullFoldername) Then cmbFullRestoreFile.Properties.Items.Add(d.Name.Substring(mainFolderName.Length))
        Next
    End Sub

    ''' <summary>A set's incremental backups ("Increment backup (date)"), to restore up to one of them.</summary>
    Private Sub cmbFullRestoreFile_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbFullRestoreFile.SelectedIndexChanged
        cmbIncRestoreFile.Properties.Items.Clear()
        cmbIncRestoreFile.Text = ""
        ' The set path is rebuilt from the restore folder, the prefix and the chosen suffix, just
        ' as btnRestore_Click does.
        Dim setPath As String = txtRestoreLocation.Text & "\" & mainFolderName & cmbFullRestoreFile.Text
        If Not IO.Directory.Exists(setPath) Then Exit Sub
        For Each d As IO.DirectoryInfo In New IO.DirectoryInfo(setPath).GetDirectories("Increment backup *")
            ' Length + 1 also removes the space after the prefix, so "Increment backup X" is
            ' listed as X. The list keeps the order returned by the file system.
            cmbIncRestoreFile.Properties.Items.Add(d.Name.Substring("Increment backup".Length + 1))
        Next
        ' Restore is enabled only after a set whose folder exists has been chosen.
        btnRestore.Enabled = True
    End Sub

    ''' <summary>
    ''' Restores the chosen set: its full backup, or with an incremental chosen the full one and that increment
    ''' (restoreincdocs, through the safe point, which stops and starts the services). The database is then reached anew.
    ''' </summary>
    Private Sub btnRestore_Click(sender As Object, e As EventArgs) Handles btnRestore.Click
        If cmbFullRestoreFile.Text = "" Then Exit Sub
        Dim setPath As String = txtRestoreLocation.Text & "\" & mainFolderName & cmbFullRestoreFile.Text
        ' exception_flag is cleared before every restore.
        exception_flag = False
        visibility("RESTORE", True, False)
        Try
            If cmbIncRestoreFile.Text = "" Then
                restorefulldb(setPath)
            Else
                ' incdate is assigned the chosen increment's suffix just before restoreincdocs
                ' runs.
                incdate = cmbIncRestoreFile.Text
                restoreincdocs(setPath)
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        Finally
            visibility("RESTORE", False, False)
            objDB = New DBOperation.clsSQLDBOperation(connectionString)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Returns True when either scheduled backup task exists and False only when both are missing.
    ''' If the lookup throws, the function returns False, the Boolean default.
    ''' </summary>
    Private Function chkBackupWarning() As Boolean
        Try
            Using st As New Microsoft.Win32.TaskScheduler.TaskService
            Dim T As Microsoft.Win32.TaskScheduler.Task
            Dim T1 As Microsoft.Win32.TaskScheduler.Task
            T = st.GetTask("MelranexSB Incremental Backup")
            T1 = st.GetTask("MelranexSB Full Backup")
            If T Is Nothing And T1 Is Nothing Then
                chkBackupWarning = False
            Else
                chkBackupWarning = True
            End If
            End Using
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Reloads the backup tab from the registry and Task Scheduler: the spin editors, the folder
    ''' boxes, and for each task either its trigger text with a cancel button or a schedule button.
    ''' </summary>
    Private Sub defaultSettingBackup()
        ' These two reads sit outside the Try, so a failure here reaches the caller.
        Dim strMainPath As String = CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("Full_backuplocation"))
        Dim strSchFullPath As String = CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("schBackupLocation"))
        Try
            ' Setting blnBkSets allows spnBackupSet_EditValueChanged to save later edits.
            blnBkSets = True
            ' Events are locked while each editor is loaded, so loading does not fire the handlers
            ' that write the value back to the registry.
            spnBackupSet.Properties.LockEvents()
            spnBackupSet.EditValue = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("bkSets")
            spnBackupSet.Properties.UnLockEvents()

            spSplitCount.Properties.LockEvents()
            spSplitCount.EditValue = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("SPLITBACKUP")
            spSplitCount.Properties.UnLockEvents()

            spSchBackUp.Properties.LockEvents()
            spSchBackUp.EditValue = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("SPLITSCHBACKUP")
            spSchBackUp.Properties.UnLockEvents()
            pnlOwn.Visible = True
            ' When SQL Server is not handled by the application, only the user panel shows and the
            ' folders and schedules are not loaded.
            If blnSQLhandleByUS Then
                pnlOwn.Visible = True
                pnlUser.Visible = False
            Else
                pnlOwn.Visible = False
                pnlUser.Visible = True
                Exit Sub
            End If

                ' In VB, a string compared to Nothing also matches an empty string, so an empty
                ' value falls back to BackupLocation as well.
                If strMainPath = Nothing Then
                    txtBackupLoc.Text = CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("BackupLocation"))
                Else
                    ' This keeps everything up to the last backslash. D:\B\set\Full\f.bak gives
                    ' D:\B\set\Full\, the folder of the last manual backup.
                    txtBackupLoc.Text = strMainPath.Substring(0, strMainPath.LastIndexOf("\") + 1)
                End If

                If strSchFullPath = Nothing Then
                    txtBackupSchLoc.Text = CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("BackupLocation"))
                Else
                    txtBackupSchLoc.Text = strSchFullPath
                End If
                Using ts As New Microsoft.Win32.TaskScheduler.TaskService
                Dim t As Microsoft.Win32.TaskScheduler.Task
                Dim t1 As Microsoft.Win32.TaskScheduler.Task
                t = ts.GetTask("MelranexSB Full Backup")
                If Not t Is Nothing Then
                    ' Each trigger overwrites the label, so the last trigger's text is shown.
                    ' Tasks made by ScheduleBackup have one trigger.
                    For i As Int16 = 0 To t.Definition.Triggers.Count - 1
                        lblMainBackup.Text = t.Definition.Triggers.Item(i).ToString()
                        lblMainBackup.ToolTip = t.Definition.Triggers.Item(i).ToString()
                    Next
                    t = Nothing
                    lblMainBackup.Visible = True
                    lblMainBackup.Enabled = True
                    btnCancelMain.Visible = True
                    btnFullbackup.Visible = False
                Else
                    lblMainBackup.Visible = False
                    btnCancelMain.Visible = False
                    lblFullbackup.Enabled = True
                    btnFullbackup.Visible = True
                    lblMainBackup.ToolTip = ""
                End If
                t1 = ts.GetTask("MelranexSB Incremental Backup")
                If Not t1 Is Nothing Then
                    ' Each pass reads trigger 0, so the label shows the first trigger whatever the
                    ' count.
                    For i As Int16 = 0 To t1.Definition.Triggers.Count - 1
                        lblIncrBackup.Visible = True
                        btnIncreCancel.Visible = True
                        lblIncrBackup.Text = t1.Definition.Triggers.Item(0).ToString
                        brnIncBackup.Visible = False
                        lblIncrBackup.ToolTip = t1.Definition.Triggers.Item(0).ToString
                    Next
                    t1 = Nothing
                Else
                    lblIncrBackup.Visible = False
                    btnIncreCancel.Visible = False
                    brnIncBackup.Visible = True
                    lblIncrBackup.ToolTip = ""
                End If
                End Using
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the backup-set count as a string. CreateSubKey opens the key, or creates it if it is
    ''' missing.
    ''' </summary>
    Private Sub spnBackupSet_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles spnBackupSet.EditValueChanged
        Try
            ' Nothing is written until defaultSettingBackup has set blnBkSets.
            If blnBkSets = True Then
                Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("bkSets", spnBackupSet.EditValue.ToString())
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

End Class
