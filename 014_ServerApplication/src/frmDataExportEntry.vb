' Provides a dialog for creating or editing a data-export job and keeps a matching Windows Task
' Scheduler task in step with it. The constructor records the mode and job id, and Load fills the
' controls from the shared objExp when editing. Save checks the input in a fixed order and copies
' the controls into objExp. It then either inserts the job and creates a daily trigger, or updates
' it and rebuilds the scheduled task if the name changed. The two picker buttons fill the source
' and destination fields. Delete removes both the database record and the task named by
' DataExportJobPrefix plus the job name.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports JalraVex
Imports Microsoft.Win32.TaskScheduler
Imports OpenVault.frmOpenvault
Imports System.IO


Public Class frmDataExportEntry
    ''' <summary>
    ''' NewEntry hides the delete button and saves with SaveMode.Insert; EditEntry loads the stored
    ''' job first and saves with SaveMode.Update.
    ''' </summary>
    Public Enum OpenMode
        NewEntry
        EditEntry
    End Enum

    Private OpMode As OpenMode
    ''' <summary>
    ''' The one DataExport instance shared by all handlers. It gets JOBID from the constructor and
    ''' is filled by GetDataExportJobDetails in edit mode. Save overwrites its fields before
    ''' SaveExportDataJob, and Delete disposes it.
    ''' </summary>
    Private objExp As JalraVex.DataExport = New JalraVex.DataExport()

    ''' <summary>
    ''' Initialization of form
    ''' </summary>
    ''' <param name="opmode">Special enumerator OpMode is used to indicate the mode of the entry form</param>
    ''' <param name="JOBID"></param>
    ''' <remarks></remarks>

    Public Sub New(ByVal opmode As OpenMode, Optional ByVal JOBID As Integer = 0)

        ' This call is required by the designer.
        InitializeComponent()

        Me.OpMode = opmode
        ' Defaults to 0 for a new job; edit mode needs the real id, because Load fetches the job
        ' details with it.
        objExp.JOBID = JOBID
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Form load event. It will set the title of the form as 'New' or 'Edit' based on operation mode.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmEntry_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
            ' The default cutoff for a new job is one year before now; edit mode replaces it with
            ' the stored LASTFILEMODTIME.
            dtLastModified.EditValue = Now.AddYears(-1)
            Select Case OpMode
                Case frmDataExportEntry.OpenMode.NewEntry
                    Me.Text = String.Format(My.Resources.NewDataExportJob)

                    'Remove delete button for new entry
                    btnDeleteDataExport.Visible = False
                Case frmDataExportEntry.OpenMode.EditEntry
                    Me.Text = String.Format(My.Resources.EditDataExportJob)
                    ' Fills objExp from the stored job; the fields read below come from it, and
                    ' its JOBNAME is what IsDuplicate treats as the job's own name.
                    objExp.GetDataExportJobDetails(objExp.JOBID)
                    txtJobName.Text = objExp.JOBNAME
                    ' Tag keeps the name as loaded, so Save can detect a rename and rebuild the
                    ' scheduled task under the new name.
                    txtJobName.Tag = objExp.JOBNAME
                    ' Tag holds the source identifier that Save writes back to objExp.SOURCE; Text
                    ' is only the display form.
                    btnSourceDataExport.Tag = objExp.SOURCE

                    ' "DV" marks the vault root, which is shown by the main node name instead of a
                    ' path.
                    If objExp.SOURCE = "DV" Then
                        btnSourceDataExport.Text = openVaultMainNodeName
                    Else
                        'replacing the current links with the live ones
                        If GetPath(objExp.SOURCE, "N").Split(Chr(62))(1).StartsWith("FALSE") Then
                            btnSourceDataExport.Text = "Location is deleted"
                        Else
                            btnSourceDataExport.Text = openVaultMainNodeName + "\" + GetPath(objExp.SOURCE, "N").Split(Chr(62))(1)
                        End If
                    End If

                    btnExportToDataExport.Text = objExp.EXPORTTO
                    ' The radio index mirrors the VERSIONING value and Save casts it back to
                    ' DataExportVersioning, so the radio items must stay in enum order.
                    rdVersioning.SelectedIndex = objExp.VERSIONING
                    dtLastModified.EditValue = objExp.LASTFILEMODTIME
            End Select

            txtJobName.Focus()

        Catch ex As Exception
            ' Errors during load are only logged; the form still opens with whatever was filled so
            ' far.
            GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Save event of form. It will do all validations before saving to database
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim bResult As Boolean
        Try

            ' Checks run in order: name, duplicate, source, destination. The first failure shows
            ' its message, focuses that control and leaves the dialog open.
            If txtJobName.Text.Trim = "" Then
                XtraMessageBox.Show(Me, Message("EJ1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtJobName.Focus()
                Exit Sub
            End If

            If IsDuplicate() = True Then
                XtraMessageBox.Show(Me, Message("EJ2"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtJobName.Focus()
                Exit Sub
            End If

            If btnSourceDataExport.Text.Trim = "" Then
                XtraMessageBox.Show(Me, Message("EJ4"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                btnSourceDataExport.Focus()
                Exit Sub
            End If

            If btnExportToDataExport.Text.Trim = "" Then
                XtraMessageBox.Show(Me, Message("EJ5"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                btnExportToDataExport.Focus()
                Exit Sub
            End If

            objExp.JOBNAME = txtJobName.Text.Trim
            ' The source is taken from Tag, not Text; the Text check above only ensures something
            ' was chosen.
            objExp.SOURCE = CType(btnSourceDataExport.Tag, String)
            objExp.VERSIONING = CType(rdVersioning.SelectedIndex, DataExportVersioning)
            objExp.EXPORTTO = btnExportToDataExport.Text
            objExp.LASTFILEMODTIME = CType(dtLastModified.EditValue, Date)

            Select Case OpMode
                Case frmDataExportEntry.OpenMode.NewEntry
                    ' JOBID is read from objExp after the insert and passed to the trigger
                    ' creation together with the task name.
                    bResult = objExp.SaveExportDataJob(SaveMode.Insert, objExp)

                    If bResult Then
                        ' The task name is DataExportJobPrefix plus the trimmed job name; rename
                        ' and delete build the same name, so all three must agree.
                        CreateDataExportDailyTrigger(objExp.JOBID, DataExportJobPrefix & txtJobName.Text.Trim)
                    End If
                Case frmDataExportEntry.OpenMode.EditEntry
                    bResult = objExp.SaveExportDataJob(SaveMode.Update, objExp)

                    If bResult Then
                        ' The task is rebuilt only when the trimmed name differs from the name
                        ' loaded into Tag; other edits leave the scheduled task as it is.
                        If txtJobName.Text.Trim() <> Convert.ToString(txtJobName.Tag) Then
                            EditDataExportScheduleTask(objExp.JOBID, DataExportJobPrefix & txtJobName.Text.Trim(), DataExportJobPrefix & Convert.ToString(txtJobName.Tag))
                        End If
                    End If
            End Select

            ' OK closes the modal dialog only after a successful save; on failure the user stays
            ' on the form.
            If bResult Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Recreates the task under a new name. It copies the settings and supported triggers of the
    ''' old task, runs as SYSTEM at the highest run level and starts dvExport.exe with the job id.
    ''' It registers the new task, then removes the old one. If the old task is not found, nothing
    ''' is registered and only a log line is written.
    ''' </summary>
    Private Sub EditDataExportScheduleTask(ByVal JobId As Integer, newTaskName As String, oldTaskName As String)
        Try
            Using ts As New TaskService()
                Dim existingTask As Microsoft.Win32.TaskScheduler.Task = ts.GetTask(oldTaskName)

                If existingTask IsNot Nothing Then
                    Dim newTaskDef As TaskDefinition = ts.NewTask()
                    newTaskDef.RegistrationInfo.Description = newTaskName
                    newTaskDef.Principal.UserId = "SYSTEM"
                    newTaskDef.Principal.LogonType = TaskLogonType.S4U
                    newTaskDef.Principal.RunLevel = TaskRunLevel.Highest
                    With newTaskDef.Settings
                        .AllowDemandStart = existingTask.Definition.Settings.AllowDemandStart
                        .StartWhenAvailable = existingTask.Definition.Settings.StartWhenAvailable
                        .Enabled = existingTask.Definition.Settings.Enabled
                        .Hidden = existingTask.Definition.Settings.Hidden
                        .AllowHardTerminate = existingTask.Definition.Settings.AllowHardTerminate
                        .ExecutionTimeLimit = existingTask.Definition.Settings.ExecutionTimeLimit
                        .Priority = existingTask.Definition.Settings.Priority
                        .DisallowStartIfOnBatteries = existingTask.Definition.Settings.DisallowStartIfOnBatteries
                        .StopIfGoingOnBatteries = existingTask.Definition.Settings.StopIfGoingOnBatteries
                        .MultipleInstances = existingTask.Definition.Settings.MultipleInstances
                    End With

                    ' Each trigger is copied in its own Try, so one failing trigger does not stop
                    ' the rest. Trigger types not listed below are dropped from the new task, with
                    ' a log entry.
                    For Each existingTrigger As Trigger In existingTask.Definition.Triggers
                        Try
                            Select Case existingTrigger.TriggerType
                                Case TaskTriggerType.Time
                                    Dim newTimeTrigger As New TimeTrigger() With {
                                        .StartBoundary = existingTrigger.StartBoundary,
                                        .Repetition = existingTrigger.Repetition,
                                        .RandomDelay = DirectCast(existingTrigger, TimeTrigger).RandomDelay
                                    }
                                    newTaskDef.Triggers.Add(newTimeTrigger)
                                Case TaskTriggerType.Daily
                                    ' The constructor argument is only a starting value; the
                                    ' initializer replaces it with the copied DaysInterval.
                                    Dim newDailyTrigger As New DailyTrigger(1) With {
                                        .StartBoundary = existingTrigger.StartBoundary,
                                        .Repetition = existingTrigger.Repetition,
                                        .DaysInterval = DirectCast(existingTrigger, DailyTrigger).DaysInterval,
                                        .RandomDelay = DirectCast(existingTrigger, DailyTrigger).RandomDelay
                                    }
                                    newTaskDef.Triggers.Add(newDailyTrigger)

                                Case TaskTriggerType.Weekly
                                    ' Sunday and 1 are starting values, replaced by the copied
                                    ' DaysOfWeek and WeeksInterval.
                                    Dim newWeeklyTrigger As New WeeklyTrigger(DaysOfTheWeek.Sunday, 1) With {
                                        .StartBoundary = existingTrigger.StartBoundary,
                                        .Repetition = existingTrigger.Repetition,
                                        .DaysOfWeek = DirectCast(existingTrigger, WeeklyTrigger).DaysOfWeek,
                                        .WeeksInterval = DirectCast(existingTrigger, WeeklyTrigger).WeeksInterval
                                    }
                                    newTaskDef.Triggers.Add(newWeeklyTrigger)
                                Case TaskTriggerType.Monthly
                                    ' The constructor arguments are replaced by the copied
                                    ' DaysOfMonth and MonthsOfYear.
                                    Dim newMonthlyTrigger As New MonthlyTrigger(1, MonthsOfTheYear.AllMonths) With {
                                        .StartBoundary = existingTrigger.StartBoundary,
                                        .Repetition = existingTrigger.Repetition,
                                        .DaysOfMonth = DirectCast(existingTrigger, MonthlyTrigger).DaysOfMonth,
                                        .MonthsOfYear = DirectCast(existingTrigger, MonthlyTrigger).MonthsOfYear,
                                        .RunOnLastDayOfMonth = DirectCast(existingTrigger, MonthlyTrigger).RunOnLastDayOfMonth
                                    }
                                    newTaskDef.Triggers.Add(newMonthlyTrigger)

                                Case Else
                                    GalbeRio.WriteLogServer($"Unsupported trigger type: {existingTrigger.TriggerType}")
                            End Select
                        Catch ex As Exception
                            GalbeRio.WriteLogServer($"Error processing trigger '{existingTrigger.TriggerType}': {ex.Message}")
                        End Try
                    Next

                    ' The executable path is wrapped in quotes so a StartupPath with spaces still
                    ' runs; JobId is passed as the command-line argument.
                    newTaskDef.Actions.Add(New ExecAction("""" & Application.StartupPath & "\dvExport.exe""", JobId, Nothing))

                    ts.RootFolder.RegisterTaskDefinition(newTaskName, newTaskDef)
                    ' Task Scheduler names are not case-sensitive, so a rename that only changes
                    ' case refers to the task just registered and must not be deleted.
                    If Not String.Equals(newTaskName, oldTaskName, StringComparison.OrdinalIgnoreCase) Then
                        ts.RootFolder.DeleteTask(oldTaskName, True)
                    End If
                Else
                    GalbeRio.WriteLogServer($"Task '{oldTaskName}' not found.")
                End If
            End Using
        Catch ex As Exception
            GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Cancel event. It will close the form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Setting DialogResult closes the modal dialog without saving.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' It will check job name is duplicate or not
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsDuplicate() As Boolean
        Try
            ' When editing, the job's own current name (compared case-insensitively) is not a
            ' duplicate, so an unchanged name passes.
            If OpMode = OpenMode.EditEntry Then
                If txtJobName.Text.Trim.ToUpper(Cl_En) = objExp.JOBNAME.ToUpper(Cl_En) Then
                    Return False
                End If
            End If

            Dim str As String
            ' Single quotes are doubled to keep the literal intact and N marks it as Unicode; for
            ' example O'Neil becomes N'O''NEIL'.
            str = "SELECT COUNT(*) FROM EXP_DATAEXPORTJOBS WHERE UPPER(JOBNAME) = N'" & txtJobName.Text.Trim.ToUpper.Replace("'", "''") & "'"
            If objDB.cmdExecuteScalar(str, False) > 0 Then
                Return True
            End If

            Return False
        Catch ex As Exception
            GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
            ' A failed check counts as a duplicate, so Save is blocked rather than risking a
            ' second job with the same name.
            Return True
        End Try
    End Function

    ''' <summary>
    '''  It will delete the record from database
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnDeleteDataExport_Click(sender As Object, e As EventArgs) Handles btnDeleteDataExport.Click
        Try
            If (XtraMessageBox.Show(Me, Message("EJ3"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes) Then
                ' The record is deleted first; the task is then found by the name loaded into
                ' objExp, with the same prefix used when it was created.
                objExp.DeleteDataExportJob(objExp.JOBID)

                Using obj As New TaskService()

                    If obj.GetTask(DataExportJobPrefix & objExp.JOBNAME) IsNot Nothing Then
                        obj.RootFolder.DeleteTask(DataExportJobPrefix & objExp.JOBNAME, True)
                    End If
                End Using

                ' objExp must not be used after this; setting DialogResult to OK closes the form
                ' straight away.
                objExp.Dispose()
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
        Finally
            OptimizeMemory()
        End Try
    End Sub


    Private Sub btnExportToDataExport_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles btnExportToDataExport.ButtonClick
        Try
            Dim U As String
            Dim F As FolderBrowserDialog = New FolderBrowserDialog

            If F.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                btnExportToDataExport.Text = F.SelectedPath
                'Retrieves the drive type
                If CStr(GetDriveType(btnExportToDataExport.Text.Trim.Substring(0, 2))) = "4" Then
                    ' Example: "Z:\Exports" with Z: mapped to "\\host\share" becomes
                    ' "\\host\share\Exports", so the path does not depend on a drive mapping.
                    U = UNCPath(Mid(btnExportToDataExport.Text.Trim, 1, 2))
                    ' An empty result means no UNC path was found for the drive; the field is
                    ' cleared so Save's empty check blocks the job.
                    If U = "" Then

                        XtraMessageBox.Show(Message("SE24"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        btnExportToDataExport.Text = ""

                        Exit Sub
                    End If
                    btnExportToDataExport.Text = U & btnExportToDataExport.Text.Substring(2)
                End If

                ' A path that does not exist is cleared as well, which also stops Save.
                If Directory.Exists(btnExportToDataExport.Text.Trim) = False Then
                    XtraMessageBox.Show(Message("SE23"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    btnExportToDataExport.Text = ""
                End If
            End If

        Catch ex As Exception
            GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reads DriveType from the WMI Win32_LogicalDisk entry for the given DeviceID, such as "C:".
    ''' It logs the code with a description and returns the code as a number. The description is
    ''' used only in the log.
    ''' </summary>
    Public Function GetDriveType(ByVal DriveLetter As String) As Integer
        ' Any error skips to the next statement instead of throwing, so a failed lookup does not
        ' raise an exception to the caller.
        On Error Resume Next
        Dim IntDTyp As String, strDiskDesc As String
        Dim objDiskDrive As System.Management.ManagementObject
        'Connect to Win32_LogicalDisk which represents a Local disk drive
        objDiskDrive = New System.Management.ManagementObject("win32_logicaldisk.deviceid=""" & DriveLetter & """")
        objDiskDrive.Get()
        'DriveType is infact an enumerator, use a select case to process it
        IntDTyp = objDiskDrive("DriveType").ToString
        Select Case IntDTyp
            Case "0"
                strDiskDesc = "Unknown"
            Case "1"
                strDiskDesc = "No Root Directory"
            Case "2"
                strDiskDesc = "Removable Disk"
            Case "3"
                strDiskDesc = "Local Disk"
            Case "4"
                strDiskDesc = "Network Drive"
            Case "5"
                strDiskDesc = "Compact Disc"
            Case "6"
                strDiskDesc = "RAM Disk"
            Case Else
                strDiskDesc = "Unknown"
        End Select
        objDiskDrive = Nothing
        WriteLogServer("Disk drive type is " & IntDTyp & " and description is " & strDiskDesc)
        Return IntDTyp
    End Function

    Private Sub btnSourceDataExport_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles btnSourceDataExport.ButtonClick
        Try
            ' The vault browser returns the picked node's id path and display path in arrIDPath
            ' and arrNamePath.
            Dim objFrmOpenVault As New OpenVault.frmOpenvault(strUserId, "QSEARCH", "", False, "*.msg", "DV", False, OpenVault.frmOpenvault.OpenVaultCallFrom.ExportData)
            If objFrmOpenVault.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                ' "DV" means the vault root was picked, stored the same way Load expects it.
                If objFrmOpenVault.arrIDPath(0) = "DV" Then
                    btnSourceDataExport.Tag = "DV"
                    btnSourceDataExport.Text = openVaultMainNodeName
                Else
                    ' Only the last segment of the id path is kept as the source id; for example
                    ' an id path "a\b\c" stores "c", while the full name path is shown.
                    btnSourceDataExport.Tag = Path.GetFileName(objFrmOpenVault.arrIDPath(0))
                    btnSourceDataExport.Text = objFrmOpenVault.arrNamePath(0)
                End If
            End If


        Catch ex As Exception
            GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
        End Try
    End Sub


End Class
