' Runs the email alert work as a Windows service. OnStart reads culture and database settings from
' the local-machine registry, builds the connection string that mainMod shares with the worker
' classes, loads the SMTP settings, and then starts three threads that only create thread-pool
' timers. The timers drive five jobs: the alert queue every EMAILCHECKFREQ minutes, a service-down
' check every 30 seconds, an in-process check every hour, expired shared-space cleanup every 12
' hours and the immediate queue every 5 seconds. Each callback builds a fresh worker object, runs
' one pass and then disposes it. Four of the five callbacks skip a tick while their previous pass
' is still running.
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports DBOperation
Imports GalbeRio
Imports System.Globalization
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class Email
    Inherits System.ServiceProcess.ServiceBase

    ''' <summary>
    ''' The threads started in OnStart only create their timers and then end; the actual work runs
    ''' later on thread-pool threads through the timer callbacks.
    ''' </summary>
    Dim EmailThread As System.Threading.Thread
    Dim AutoWFActionThread As System.Threading.Thread
    Dim DeleteExpiredSharedSpace As System.Threading.Thread
    Dim EmailQueueImmediate As System.Threading.Thread

    Dim sqlInstanceName, saPwd As String
    Dim DBName As String
    Dim objDB As clsSQLDBOperation

    ''' <summary>
    ''' The timers are held in fields so they stay referenced for the life of the service object,
    ''' because a System.Threading.Timer with no live reference can be collected and stop firing.
    ''' </summary>
    Dim serviceDownTimer As System.Threading.Timer
    Dim RestartOCRTimer As System.Threading.Timer
    Dim timerAutoWFAction As System.Threading.Timer
    Dim timerDeletingExpiredSharedSpace As System.Threading.Timer
    Dim timerEmailQueueImmediate As System.Threading.Timer
    ''' <summary>
    ''' Each busy flag starts True and is set False while its callback runs a pass, so a tick that
    ''' arrives during that pass is skipped rather than starting a second pass of the same job.
    ''' </summary>
    Dim blnemailqueueimmediate As Boolean = True
    Dim blnReadEmailInQueue As Boolean = True
    Dim blnCheckdownService As Boolean = True
    ''' <summary>
    ''' Minutes between expired shared-space cleanups.
    ''' </summary>
    Dim DeletingSharedSpaceFreq As Integer = 720
    Dim docsSQL As System.ServiceProcess.ServiceController
    Dim dbUserName, DVsa As String

    Protected Overrides Sub OnStart(ByVal args() As String)
        ' A service has no desktop: its errors go to the log, no message box waits for an answer.
        GalbeRio.ModMain.show_error = False
        Try


            Dim strLN_CULTURE As String

            ' OpenSubKey returns Nothing for a missing key and GetValue returns Nothing for a
            ' missing value, so either case makes ToString throw. The Catch below logs it, and
            ' OnStart returns with no timers started while the service still reports as running.
            strLN_CULTURE = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("LNCULTURE").ToString

            ' Only Turkish and German change the culture of the thread running OnStart and the
            ' default culture of the other threads, timer callbacks included. Any other
            ' value keeps the default culture.
            Select Case strLN_CULTURE

                Case "tr-TR" '// TURKISH

                    ' Passing False ignores any user overrides of this culture's formats on the
                    ' machine, so the service gets the culture's standard settings.
                    Thread.CurrentThread.CurrentCulture = New CultureInfo("tr-TR", False)
                    Thread.CurrentThread.CurrentUICulture = New CultureInfo("tr-TR", False)
                    CultureInfo.DefaultThreadCurrentCulture = New CultureInfo("tr-TR", False)
                    CultureInfo.DefaultThreadCurrentUICulture = New CultureInfo("tr-TR", False)

                Case "de-DE" '// DEUTSCH

                    Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE", False)
                    Thread.CurrentThread.CurrentUICulture = New CultureInfo("de-DE", False)
                    CultureInfo.DefaultThreadCurrentCulture = New CultureInfo("de-DE", False)
                    CultureInfo.DefaultThreadCurrentUICulture = New CultureInfo("de-DE", False)

                Case Else 'ENGLISH

            End Select


            Dim sqlConnectionString As String


            sqlInstanceName = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("SQLInstanceName")
            ' The registry value converts implicitly to the Integer in mainMod.
            ' SetEmailAlertFlagsToRegistry may replace it with the database value before any timer
            ' reads it.
            EMAILCHECKFREQ = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("EMAILCHECKFREQ")
            DBName = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DBName")
            DVsa = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVSBSa")
            DVsa = GalbeRio.ModMain.DecryptString(DVsa, "", False)
            ' This string and the one built for sqlcon below differ only in the eighth argument:
            ' "0" here and "10" there.
            connectionString = GalbeRio.ModMain.GetSQLConnectionStringBuilder(sqlInstanceName, "DVSBSA", DVsa, DBName, "True", "True", Nothing, "0", "True")
            objDB = New clsSQLDBOperation(connectionString)

            ' On this path OnStart returns normally, so the service shows as started but no thread
            ' or timer is ever created.
            If objDB.blnDBpwd = True Then
                WriteLogServer("SA user password is not match")
                objDB = Nothing
                Exit Sub
            End If

            ' JalraVex is given the same connection, so SaveSharedSpace in EmailSharedSpace
            ' works on this database.
            JalraVex.mainmodule.ConnectionString = connectionString
            blnOCRservice = False
            blnDBservice = False
            blnFileServerService = False

            sqlConnectionString = GalbeRio.ModMain.GetSQLConnectionStringBuilder(sqlInstanceName, "DVSBSA", DVsa, DBName, "True", "True", Nothing, "10", "True")
            sqlcon = New SqlClient.SqlConnection(sqlConnectionString)
            DVSendEmail.clsSendEmail.SetChilkatLicense()
            ' Loading the SMTP settings before any timer exists means the first ticks already see
            ' them. A database EMAILCHECKFREQ also replaces the registry value before
            ' EmailThreading reads it; timerIndex is still Nothing at this point, so no reschedule
            ' happens.
            SetEmailAlertFlagsToRegistry()
            EmailThread = New System.Threading.Thread(AddressOf EmailThreading)
            EmailThread.Start()

            DeleteExpiredSharedSpace = New System.Threading.Thread(AddressOf DeletingExpiredSharedSpace)
            DeleteExpiredSharedSpace.Start()

            EmailQueueImmediate = New System.Threading.Thread(AddressOf SendEmailsImmediate)
            EmailQueueImmediate.Start()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        End Try

    End Sub

    Private Sub tmrEmail_TimerCallBack(state As Object)
        ' The Finally sets the flag back even when the pass throws, so one failing pass does not
        ' block later ticks.
        If blnReadEmailInQueue = True Then
            Try

                blnReadEmailInQueue = False
                ' A new EmailAlert per tick means no worker state carries over between passes.
                Dim objclass As New EmailAlert
                objclass.tmrEmail_TimerCallBack()
                objclass.Dispose()
            Catch ex As Exception
                WriteLogServer(ex.ToString)
            Finally
                blnReadEmailInQueue = True
            End Try
        End If


    End Sub

    Private Sub ServiceDown_TimerCallBack(state As Object)
        ' EnableEmailAlerts is reloaded on each immediate-queue pass that opens its connection, so
        ' switching alerts on or off in the database takes effect here within about five seconds.
        If SMTPSettings.EnableEmailAlerts = False Then Exit Sub
        If blnCheckdownService = True Then
            Try
                blnCheckdownService = False
                Dim objclass As New EmailAlert
                objclass.ServiceDown_TimerCallBack()
                objclass.Dispose()
            Catch ex As Exception
                WriteLogServer(ex.ToString)
            Finally
                blnCheckdownService = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other callbacks, this one has no busy flag; its passes are an hour apart.
    ''' </summary>
    Private Sub CheckOCRInProcess_TimerCallBack(state As Object)
        Try

            Dim objclass As New EmailAlert
            objclass.CheckOCRInProcess_TimerCallBack()
            objclass.Dispose()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        End Try
    End Sub

    Protected Overrides Sub OnStop()
        ' Add code here to perform any tear-down necessary to stop your service.
    End Sub

    Sub EmailThreading()
        Try


            ' The timer is created with due time -1 so no callback can fire before the field is
            ' assigned. Change then starts it with a due time of 0, which runs the first pass at
            ' once.
            timerIndex = New System.Threading.Timer(AddressOf tmrEmail_TimerCallBack, Nothing, -1, EMAILCHECKFREQ * 60000)

            ' With the default of 5 minutes, the period is 5 × 60000 = 300,000 ms.
            timerIndex.Change(0, EMAILCHECKFREQ * 60000)

            serviceDownTimer = New System.Threading.Timer(AddressOf ServiceDown_TimerCallBack, Nothing, -1, 30000)

            ' 30,000 ms, so the service-down check runs every 30 seconds.
            serviceDownTimer.Change(0, 30000)


            RestartOCRTimer = New System.Threading.Timer(AddressOf CheckOCRInProcess_TimerCallBack, Nothing, -1, 3600000)

            ' 3,600,000 ms, so the check runs once per hour.
            RestartOCRTimer.Change(0, 3600000)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        End Try
    End Sub

    Sub DeletingExpiredSharedSpace()
        Try
            timerDeletingExpiredSharedSpace = New System.Threading.Timer(AddressOf tmrDeletingExpiredSharedSpace_TimerCallBack, Nothing, -1, DeletingSharedSpaceFreq * 60000)

            ' With DeletingSharedSpaceFreq at 720, the period is 720 × 60000 = 43,200,000 ms, so
            ' cleanup runs at start and then every 12 hours.
            timerDeletingExpiredSharedSpace.Change(0, DeletingSharedSpaceFreq * 60000)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        End Try
    End Sub

    Private Sub tmrDeletingExpiredSharedSpace_TimerCallBack(state As Object)
        ' This busy flag lives in mainMod rather than in this class, but it is used the same way
        ' as the others.
        If blnDeletingExpiredSharedSpace = True Then
            Try

                blnDeletingExpiredSharedSpace = False
                Dim objclass As New EmailSharedSpace
                objclass.tmrDeletingExpiredSharedSpace_TimerCallBack()
                objclass.Dispose()
            Catch ex As Exception
                WriteLogServer(ex.ToString)
            Finally
                blnDeletingExpiredSharedSpace = True
            End Try
        End If
    End Sub

    Private Sub SendEmailsImmediate()
        Try
            timerEmailQueueImmediate = New System.Threading.Timer(AddressOf tmrEmailQueueImmediate_TimerCallBack, Nothing, -1, 5000)
            ' 5,000 ms, so the immediate queue is polled every five seconds, and each pass also
            ' reloads the SMTP settings.
            timerEmailQueueImmediate.Change(0, 5000)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        End Try
    End Sub

    Private Sub tmrEmailQueueImmediate_TimerCallBack(state As Object)
        If blnemailqueueimmediate = True Then
            Try

                blnemailqueueimmediate = False
                Dim objclass As New EmailQueueImmediate
                objclass.tmrEmailQueueImmediate_TimerCallBack()
                objclass.Dispose()
            Catch ex As Exception
                WriteLogServer(ex.ToString)
            Finally
                blnemailqueueimmediate = True
            End Try
        End If
    End Sub

    'UserService overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' The main entry point for the process
    <MTAThread()> _
    <System.Diagnostics.DebuggerNonUserCode()> _
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ' More than one NT Service may run within the same process. To add
        ' another service to this process, change the following line to
        ' create a second service object.
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New Email}

        ' Run blocks and hands the process to the service control manager until the listed
        ' services stop.
        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  Do not modify it
    ' using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Me.ServiceName = "Service1"
    End Sub

End Class
