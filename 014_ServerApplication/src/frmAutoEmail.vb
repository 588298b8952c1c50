' A wizard form that hosts the ObveFen1 control and reacts to its events to register or remove a
' Windows scheduled task for an email job. On CreateScheduler it copies the control's
' ObjWindowScheduler values into a WindowsTaskScheduler and passes it to setEmailSchedule. That
' registers a task that runs dvAutoEml.exe with the job id. DeleteScheduler removes the task with
' the same name. Both build the task name from one fixed prefix plus the job name, so the two
' strings must stay identical or deletion will miss tasks created here.
Imports DevExpress.Utils.Frames
Imports DevExpress.XtraEditors
Imports GalbeRio
Imports OpenVault
Imports Microsoft.Win32.TaskScheduler
Imports obveFen
Public Class frmAutoEmail
    Dim mode As EmailFileOpenMode
    Dim cId As Integer
    Dim folderName, folderId, attachmentName, attachmentId As String
    Dim dtFolder, dtDoc As New DataTable
    Dim emailjobconfig As EmailJobConfig.EmailJobConfig
    Private WithEvents objOpenVault As frmOpenvault
    Private WithEvents imgflagVgd As New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    Dim connWait As DevExpress.Utils.WaitDialogForm
    Dim userName, password As String
    Dim iconCounter As Integer
    Dim setSchedule As Boolean = False
    Dim blnEditValue As Boolean = False
    Dim blnLoad As Boolean = True
    Dim previousTaskname As String
    Dim previousFocus As Control
    Dim bold As Integer = 0
    Dim italic As Integer = 0
    Dim line As Integer = 0
    Dim checkPassword As Boolean = False
    Dim dtProfile As DataTable
    Dim EventRemoveDocList As New ArrayList
    Dim jName, strdatatype As String
    ''' <summary>
    ''' Errors from icon loading or title setup are swallowed so the form still opens; the title
    ''' becomes the server title, a dash, then the designer caption.
    ''' </summary>
    Private Sub FrmAutoEmail_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
            Me.Text = strDVTitleServer & " - " & Me.Text
        Catch exc As Exception

        End Try

    End Sub
    ''' <summary>Escape closes the wizard without saving (KeyPreview is on, so it reaches the form from any box).</summary>
    Private Sub frmAutoEmail_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
    ''' <summary>
    ''' The mode, the job id (0 when omitted), the user id and the connection string are pushed into
    ''' ObveFen1 before the form is shown. The control's DeleteScheduler event is wired by hand
    ''' here, while its other events use Handles clauses.
    ''' </summary>
    Public Sub New(Filemode As EmailFileOpenMode, Optional ByVal jobId As Integer = 0)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        mode = Filemode
        cId = jobId
        ObveFen1.strUserID = strUserId
        ObveFen1.ConnectionString = connectionString
        ObveFen1.Mode = mode
        ObveFen1.cId = cId
        AddHandler ObveFen1.DeleteScheduler, AddressOf deleteEmailScheduler
    End Sub
    ''' <summary>
    ''' Every value is read through ToString and converted, so a non-numeric JobId, RunJob, WeekDay
    ''' or MonthDay makes CInt throw here, before any task work starts.
    ''' </summary>
    Public Sub CreateScheduler() Handles ObveFen1.CreateScheduler
        Dim TaskSchedulerWindow As New WindowsTaskScheduler
        TaskSchedulerWindow.TaskName = ObveFen1.ObjWindowScheduler.TaskName.ToString
        TaskSchedulerWindow.JobId = CInt(ObveFen1.ObjWindowScheduler.JobId.ToString)
        TaskSchedulerWindow.JobName = ObveFen1.ObjWindowScheduler.JobName.ToString
        TaskSchedulerWindow.RunJob = CInt(ObveFen1.ObjWindowScheduler.RunJob.ToString)
        ' Only the exact string "AM" maps to AM; any other text, including "am", becomes PM.
        TaskSchedulerWindow.TimeFormat = IIf(ObveFen1.ObjWindowScheduler.TimeFormat.ToString = "AM", obveFen.DayTimeformat.AM, obveFen.DayTimeformat.PM)
        TaskSchedulerWindow.WeekDay = CInt(ObveFen1.ObjWindowScheduler.WeekDay.ToString)
        TaskSchedulerWindow.MonthDay = CInt(ObveFen1.ObjWindowScheduler.MonthDay.ToString)
        ' The comparison ignores case, and any value other than DAYS or WEEKS falls through to
        ' Months.
        If ObveFen1.ObjWindowScheduler.SendEmailInterval.ToString.ToUpper = "DAYS" Then
            TaskSchedulerWindow.SendEmailInterval = EmailInterval.Days
        ElseIf ObveFen1.ObjWindowScheduler.SendEmailInterval.ToString.ToUpper = "WEEKS" Then
            TaskSchedulerWindow.SendEmailInterval = EmailInterval.Weeks
        Else
            TaskSchedulerWindow.SendEmailInterval = EmailInterval.Months
        End If
        TaskSchedulerWindow.EmailResendTime = ObveFen1.ObjWindowScheduler.EmailResendTime.ToString
        TaskSchedulerWindow.blnCreateSchedule = CBool(ObveFen1.ObjWindowScheduler.blnCreateSchedule.ToString)
        TaskSchedulerWindow.OpenMode = CBool(ObveFen1.ObjWindowScheduler.OpenMode.ToString)
        WriteLogServer("Creating Schedule")
        ' setEmailSchedule returns -1 on success, which converts to True here, and False (0) on
        ' failure, so only a failed registration shows the retry message.
        Dim _ret As Boolean = setEmailSchedule(TaskSchedulerWindow)
        WriteLogServer("Creation of Schedule Done")
        If Not _ret Then 'Not getting created then show message to user and they can try again
            XtraMessageBox.Show("Not able to create windows scheduler. Please try again.", strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    Public Sub DisplayErrorMessage(ByVal str As String) Handles ObveFen1.DisplayErrorMessage
        XtraMessageBox.Show(Message(str), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
    Public Sub CloseForm() Handles ObveFen1.CloseForm
        Me.Close()
    End Sub

#Region "Create Event in Window Scheduler"


    ''' <summary>
    ''' The task runs as SYSTEM with the highest run level. The start time is built from
    ''' EmailResendTime plus TimeFormat, and RunJob picks one trigger: 0 for daily, 1 for weekly,
    ''' anything else for monthly.
    ''' </summary>
    Private Function setEmailSchedule(ByVal windowsTaskScheduler As WindowsTaskScheduler) As Integer
        Try
            Using ts As New TaskService
            ' Any task already registered under this job name is removed first, so saving again
            ' replaces the schedule instead of adding a second task.
            If ts.GetTask("Melranex Email Job - " & windowsTaskScheduler.JobName) IsNot Nothing Then
                ts.RootFolder.DeleteTask("Melranex Email Job - " & windowsTaskScheduler.JobName, True)
            End If
            ' Create a new task definition and assign properties
            Dim td As TaskDefinition = ts.NewTask
            td.RegistrationInfo.Description = "Melranex Email Job - " & windowsTaskScheduler.JobName
            td.Principal.UserId = "SYSTEM"
            td.Principal.LogonType = TaskLogonType.S4U
            td.Principal.RunLevel = TaskRunLevel.Highest
            '12 hours format
            Dim sTime As TimeSpan = TimeSpan.Parse(windowsTaskScheduler.EmailResendTime.ToString)
            Dim st As String = ""
            ' The 12-hour input becomes a 24-hour string. With TimeFormat 0, 12:30 becomes
            ' "00:30:00" and 7:05 stays "7:5:00". Otherwise 12:30 stays "12:30:00" and 7:05
            ' becomes 19 hours, giving "19:5:00". Minutes are not zero-padded.
            If windowsTaskScheduler.TimeFormat = 0 Then
                If sTime.Hours = 12 Then
                    st = "00" & ":" & sTime.Minutes & ":00"
                Else
                    st = sTime.Hours & ":" & sTime.Minutes & ":00"
                End If
            Else
                If sTime.Hours = 12 Then
                    st = "12" & ":" & sTime.Minutes & ":00"
                Else
                    Dim i As Integer = sTime.Hours + 12
                    st = i & ":" & sTime.Minutes & ":00"
                End If

            End If
            If windowsTaskScheduler.RunJob = 0 Then
                Dim DailyTrigger As New DailyTrigger(1) 'every day.
                ' The start boundary is today at the computed time; the trigger then repeats every
                ' day.
                DailyTrigger.StartBoundary = (Convert.ToDateTime(Date.Today.ToShortDateString() & " " & st.ToString))
                DailyTrigger.DaysInterval = 1
                td.Triggers.Add(DailyTrigger)

            ElseIf windowsTaskScheduler.RunJob = 1 Then

                Dim WeeklyTrigger As New WeeklyTrigger(DaysOfTheWeek.Sunday, 1)
                WeeklyTrigger.StartBoundary = Convert.ToDateTime(Date.Today.ToShortDateString & " " & st.ToString)
                WeeklyTrigger.WeeksInterval = 1
                ' WeekDay is used as a bit index into DaysOfTheWeek. For example 0 gives 1
                ' (Sunday) and 3 gives 8 (Wednesday), which replaces the Sunday set in the
                ' constructor.
                WeeklyTrigger.DaysOfWeek = Math.Pow(2, windowsTaskScheduler.WeekDay)
                td.Triggers.Add(WeeklyTrigger)
            Else
                Dim mTrigger As New MonthlyTrigger(1, MonthsOfTheYear.AllMonths)
                mTrigger.StartBoundary = Convert.ToDateTime(Date.Today.ToShortDateString & " " & st.ToString)
                mTrigger.MonthsOfYear = MonthsOfTheYear.AllMonths
                ' Only the single day of the month in MonthDay is set, across all months.
                mTrigger.DaysOfMonth = New Integer() {windowsTaskScheduler.MonthDay}
                td.Triggers.Add(mTrigger)
            End If
            ' Parallel lets a new run start even while an earlier run of the same job is still
            ' working.
            td.Settings.MultipleInstances = TaskInstancesPolicy.Parallel
            ' The executable path is quoted so a startup folder with spaces still resolves, and
            ' the job id is the only argument.
            td.Actions.Add(New ExecAction("" & """" & Application.StartupPath & "\dvAutoEml.exe" & """" & "", windowsTaskScheduler.JobId.ToString, Nothing))
            ts.RootFolder.RegisterTaskDefinition("Melranex Email Job - " & windowsTaskScheduler.JobName, td, TaskCreation.CreateOrUpdate, "SYSTEM", Nothing, TaskLogonType.ServiceAccount)
            Return -1
            End Using
        Catch exp As Exception
            ' When OpenMode is False, a failed registration also sets ISENABLE to 0 for this job,
            ' so the stored configuration does not stay enabled without a task behind it.
            If windowsTaskScheduler.OpenMode = False Then
                objDB.cmdExecuteNonQuery("UPDATE EMAILJOBCONFIGURATION SET ISENABLE= 0 WHERE JOBID=" & windowsTaskScheduler.JobId, Nothing, Nothing, Nothing, Nothing)
            End If
            WriteLogServer("ERROR WHILE CREATING EMAIL SCHEDULE, SO DELETING TASK: " & exp.ToString)
            Return False
        End Try
    End Function
#End Region
#Region "Delete Event in Window Scheduler"

    ''' <summary>
    ''' Uses the same prefixed name as setEmailSchedule and returns True whether or not a task
    ''' existed.
    ''' </summary>
    Private Function deleteEmailScheduler(ByVal JobName As String) As Boolean
        Dim ts As New TaskService
        If ts.GetTask("Melranex Email Job - " & JobName) IsNot Nothing Then
            ts.RootFolder.DeleteTask("Melranex Email Job - " & JobName, True)
        End If
        Return True
    End Function
#End Region

End Class
