' Runs as a Windows service that reads database connection details from the server registry key,
' opens the database and loads mail server settings from the SERVERSETTINGS table into
' SMTPSettings. It then starts System.Threading timers for watch-folder processing, automatic
' workflow actions, workflow export and user-status reset, plus a daily archive run in the
' enterprise edition. Each timer callback guards itself with its own Boolean flag, so a tick that
' arrives while the previous run is still busy is skipped rather than overlapping. The flag is
' restored in a Finally block so that a failed run does not block later ticks. The connection
' string built in OnStart is shared with the worker classes through mainMod and
' JalraVex.mainmodule. Helpers for unique file names, recursive folder listing and mapped-drive
' lookup, and a small IndexDetails holder, complete the file.
Option Explicit On


Imports System.Data.SqlClient
Imports DBOperation
Imports System.IO
Imports System.Runtime
Imports System.Threading
Imports GdPicture10
Imports System.Text.RegularExpressions
Imports MsgReader
Imports DevExpress.Pdf
Imports System.Globalization
Imports System.ServiceProcess
Imports Microsoft.Win32
Imports GalbeRio


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class WF_Email
    Inherits System.ServiceProcess.ServiceBase

    Public blnAdvancedCapture As Boolean = ModMain.ShowAdvanceImport

    ''' <summary>
    ''' The values follow the Win32 SHFileOperation function codes and FOF_ flag bits; each flag is
    ''' a distinct bit, so several can be combined with Or into a single fFlags value.
    ''' </summary>
    Private Enum FO_Func As Short
        FO_COPY = &H2
        FO_DELETE = &H3
        FO_MOVE = &H1
        FO_SILENT = &H4   ' don't create progress/report

        FOF_NOCONFIRMATION = &H10
        FOF_NOCONFIRMMKDIR = &H200        ' don't confirm making any needed dirs
        FOF_ALLOWUNDO = &H40
        FOF_NOERRORUI = &H400         ' don't put up error UI
    End Enum

    ''' <summary>
    ''' The field order mirrors the Win32 SHFILEOPSTRUCT layout, because marshalling depends on
    ''' order; in that API, pFrom and pTo hold lists that end in a double null.
    ''' </summary>
    Private Structure SHFILEOPSTRUCT
        Public hwnd As IntPtr
        Public wFunc As IntPtr
        Public pFrom As String
        Public pTo As String
        Public fFlags As Integer

        Public fAnyOperationsAborted As Boolean
        Public hNameMappings As IntPtr
        Public lpszProgressTitle As String
    End Structure

    ''' <summary>
    ''' The default width and height come from CONSTWIDTH and CONSTHEIGHT, so they start at 180 by
    ''' 250.
    ''' </summary>
    Public WT As Single = CONSTWIDTH, HT As Single = CONSTHEIGHT
    Dim oGdPictureImaging As New GdPictureImaging()
    Dim m_main_Img As Integer
    Dim ThumbnailID As Integer

    Public Const CONSTWIDTH As Integer = 180
    Public Const CONSTHEIGHT As Integer = 250

    Dim WFThread As System.Threading.Thread
    Dim AutoWFActionThread As System.Threading.Thread
    Dim WFExportThread As System.Threading.Thread
    Dim UserResetThread As System.Threading.Thread
    Dim ArchiveThread As System.Threading.Thread
    Dim strDocsPath As String
    Dim sqlInstanceName As String
    Dim DBName As String
    Dim objDB As DBOperation.clsSQLDBOperation
    Dim dsFF As New DataSet
    Dim dtTable As New DataTable
    ''' <summary>
    ''' The timers are kept in fields so that a live reference exists; a System.Threading.Timer with
    ''' no reference left can be garbage-collected and stop firing.
    ''' </summary>
    Dim timerIndex As System.Threading.Timer
    Dim serviceDownTimer As System.Threading.Timer

    Dim WatchTimer As System.Threading.Timer

    Dim timerAutoWFAction As System.Threading.Timer
    Dim timerAutoWFExport As System.Threading.Timer

    Dim timerUserReset As System.Threading.Timer
    Dim timerArchive As System.Threading.Timer
    Dim ArchiveTime As String = ""
    Dim sqlcon As SqlConnection
    ''' <summary>
    ''' Each flag is True while its job is idle; the matching callback sets it to False for the
    ''' length of one run and back to True in Finally.
    ''' </summary>
    Dim blnCheckdownService As Boolean = True
    Dim blnWatchFolder As Boolean = True
    Dim blnAutoWFActionCheck As Boolean = True
    Dim blnWFExport As Boolean = True
    Dim blnUserReset As Boolean = True
    Dim blnArchiveReset As Boolean = True
    Dim dbUserName, DVsa As String
    Dim docsFileServer, docsOCR, docsSQL As ServiceController
    Dim blnOCRservice, blnDBservice, blnFileServerService As Boolean
    Dim Cl As New CultureInfo("en-US", True)

    Private Property saPwd As Object

    Protected Overrides Sub OnStart(ByVal args() As String)
        ' A service has no desktop: its errors go to the log, no message box waits for an answer.
        GalbeRio.ModMain.show_error = False
        Try

            strDocsPath = "C:\"
            ' If the registry key is missing, OpenSubKey returns Nothing and this call throws, so
            ' control jumps to the Catch below and no worker timers are started.
            sqlInstanceName = CStr([Microsoft].Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("SQLInstanceName"))
            DBName = CStr([Microsoft].Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DBName"))
            DVsa = CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVSBSa"))
            ' The stored password is decrypted here before it is placed in the connection string.
            Me.DVsa = DecryptString(DVsa, "", False)
            dbUserName = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DBUser")
            mainMod.connectionString = GetSQLConnectionStringBuilder(sqlInstanceName, "DVSBSA", DVsa, DBName, "True", "True", Nothing, "0", "True")

            objDB = New DBOperation.clsSQLDBOperation(mainMod.connectionString)

            'chk sa user login
            If objDB.blnDBpwd = True Then
                ModMain.WriteLogServer("SA user password is not match")

                objDB = Nothing
                Exit Sub
            End If

            ' The same connection string is copied so that code reading JalraVex.mainmodule
            ' reaches the same database.
            JalraVex.mainmodule.ConnectionString = mainMod.connectionString

            blnOCRservice = False
            blnDBservice = False
            blnFileServerService = False

            sqlcon = New SqlConnection(mainMod.connectionString)

            ' The imaging, PDF and viewer components are licensed before any worker thread starts.
            Call oGdPictureImaging.SetLicenseNumber("YOUR-GDPICTURE-LICENSE-KEY")
            gdpicpdf.SetLicenseNumber("YOUR-GDPICTURE-LICENSE-KEY")
            oGDPViewver.SetLicenseNumber("YOUR-GDPICTURE-LICENSE-KEY")
            DVSendEmail.clsSendEmail.SetChilkatLicense() 'chilkat  license set
            ' The SMTP settings must be loaded before the timers start, so that the first ticks
            ' already see them.
            SetEmailAlertFlagsToRegistry()

            ' Each thread only creates and starts its timer and then ends; the callbacks
            ' afterwards run on thread-pool threads.
            WFThread = New Thread(AddressOf WFThreading)

            WFThread.Start()

            AutoWFActionThread = New System.Threading.Thread(AddressOf AutoWFActionThreading)
            AutoWFActionThread.Start()

            WFExportThread = New System.Threading.Thread(AddressOf WFExportThreading)
            WFExportThread.Start()

            UserResetThread = New System.Threading.Thread(AddressOf UserResetThreading)
            UserResetThread.Start()

            ' The archive timer exists only in the enterprise edition, so tmrArchive_TimerCallBack
            ' never runs otherwise.
            If blnEnterpriseEdition Then
                ArchiveThread = New System.Threading.Thread(AddressOf ArchiveThreading)
                ArchiveThread.Start()
            End If

        Catch ex As Exception
            ' Any exception here also prevents the threads after the failing step from being
            ' started.
            ModMain.WriteLogServer(ex.ToString())
        End Try
    End Sub

    Protected Overrides Sub OnStop()
        Try

            ' The alert flag is written only when Windows itself is shutting down; a normal
            ' service stop leaves the registry value unchanged, and any error, such as a missing
            ' key, is ignored.
            If System.Environment.HasShutdownStarted Then
                Dim reg As Microsoft.Win32.RegistryKey
                reg = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True)
                reg.SetValue("SendServiceAlert", "FALSE")
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetEmailAlertFlagsToRegistry()
        Dim dtMelranex As New DataTable
        Try
            dtMelranex.Rows.Clear()
            ' Category 0 rows hold the mail settings as TAGNAME/TAGVAL pairs.
            dtMelranex = objDB.cmdDataTable("SELECT * FROM SERVERSETTINGS WHERE TAGCATEGORY=0")
            If dtMelranex.Rows.Count > 0 Then

                ' Each lookup takes the first row whose TAGNAME matches. A missing tag makes
                ' Select return an empty array, so (0) throws, the error is logged, and the
                ' settings after that point stay unassigned while earlier ones keep their new
                ' values.
                SMTPSettings.SMTPHost = dtMelranex.Select("TAGNAME ='SMTPHOST'")(0)("TAGVAL").ToString()
                SMTPSettings.PortNo = dtMelranex.Select("TAGNAME ='SMTPPORTNO'")(0)("TAGVAL").ToString()
                SMTPSettings.UserName = dtMelranex.Select("TAGNAME ='SMTPUSERNAME'")(0)("TAGVAL").ToString()
                ' An empty stored password stays empty, so DecryptString is called only on a
                ' non-empty value.
                SMTPSettings.Pwd = If(dtMelranex.Select("TAGNAME ='SMTPPWD'")(0)("TAGVAL").ToString() = "", "", DecryptString(dtMelranex.Select("TAGNAME ='SMTPPWD'")(0)("TAGVAL").ToString(), "", False))
                ' Convert.ToBoolean parses a string TAGVAL, so only "True" or "False" (in any
                ' case) is accepted; anything else throws FormatException.
                SMTPSettings.EnabledSSL = Convert.ToBoolean(dtMelranex.Select("TAGNAME ='ENABLEDSSL'")(0)("TAGVAL"))

                SMTPSettings.SenderEmail = dtMelranex.Select("TAGNAME ='SENDEREMAIL'")(0)("TAGVAL").ToString()
                SMTPSettings.SenderName = dtMelranex.Select("TAGNAME ='SENDERNAME'")(0)("TAGVAL").ToString()
                SMTPSettings.RecepientEmail = dtMelranex.Select("TAGNAME ='EMAILTO'")(0)("TAGVAL").ToString()

                'fetching flag settings from db
                SMTPSettings.EnableEmailAlerts = Convert.ToBoolean(dtMelranex.Select("TAGNAME ='ENABLEEMAILALERT'")(0)("TAGVAL"))
                SMTPSettings.SMTPDisplayname = dtMelranex.Select("TAGNAME = 'SMTPDISPLAYNAME'")(0)("TAGVAL").ToString()
                SMTPSettings.EMAILCHECKFREQ = dtMelranex.Select("TAGNAME ='EMAILCHECKFREQ'")(0)("TAGVAL").ToString() ' Email Recieve Frequency 
                SMTPSettings.DisableOnBehalf = Convert.ToBoolean(dtMelranex.Select("TAGNAME ='DISABLEONBEHALF'")(0)("TAGVAL")) 'disableonbehalf
                ' The stored value must be an integer between -32768 and 32767, or the conversion
                ' throws.
                SMTPSettings.MailServerType = Convert.ToInt16(dtMelranex.Select("TAGNAME ='MAILSERVERTYPE'")(0)("TAGVAL"))
                SMTPSettings.OAuth2Data = dtMelranex.Select("TAGNAME ='OAUTH2DATA'")(0)("TAGVAL").ToString()
                ' Unlike Convert.ToBoolean above, CBool also accepts numeric strings, so "1" gives
                ' True and "0" gives False.
                SMTPSettings.OAuth2Connected = CBool(dtMelranex.Select("TAGNAME ='OAUTH2CONNECTED'")(0)("TAGVAL").ToString())
                SMTPSettings.AppClientID = If(dtMelranex.Select("TAGNAME='APPCLIENTID'")(0)("TAGVAL").ToString() = "", "", GalbeRio.ModMain.DecryptString(dtMelranex.Select("TAGNAME='APPCLIENTID'")(0)("TAGVAL").ToString(), "", False))
                SMTPSettings.AppClientPswd = If(dtMelranex.Select("TAGNAME='APPCLIENTPSWD'")(0)("TAGVAL").ToString() = "", "", GalbeRio.ModMain.DecryptString(dtMelranex.Select("TAGNAME='APPCLIENTPSWD'")(0)("TAGVAL").ToString(), "", False))

            End If
        Catch ex As Exception
            ModMain.WriteLogServer(ex.ToString())
        Finally
            ' The table is disposed even when a lookup fails part way through.
            dtMelranex.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' WF Threads
    ''' </summary>
    ''' <remarks></remarks>
    Sub WFThreading()
        Try

            ' The timer is created without starting (due time Infinite), and then Change(0, 60000)
            ' fires it at once and every 60 seconds after that.
            WatchTimer = New System.Threading.Timer(AddressOf CallWatchfolderThread, Nothing, Timeout.Infinite, 60000) 'One minutes
            WatchTimer.Change(0, 60000) 'One minutes

        Catch ex As Exception
            ModMain.WriteLogServer(ex.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' AutoWFActionThreading
    ''' </summary>
    ''' <remarks></remarks>    
    Sub AutoWFActionThreading()
        Try

            timerAutoWFAction = New System.Threading.Timer(AddressOf tmrAutoWFAction_TimerCallBack, Nothing, Timeout.Infinite, 60000) 'One minutes
            timerAutoWFAction.Change(0, 60000) 'One minutes

        Catch ex As Exception
            ModMain.WriteLogServer(ex.ToString())
        End Try
    End Sub

    Private Sub tmrAutoWFAction_TimerCallBack(ByVal state As Object)
        ' When the previous run has not finished, this tick is simply dropped, not queued.
        If blnAutoWFActionCheck = True Then

            Try

                blnAutoWFActionCheck = False
                ' A new WFEmail is created for each tick and disposed after the run, so no state
                ' carries from one run to the next.
                Dim objAutoAction As New WFEmail
                objAutoAction.tmrAutoWFAction_TimerCallBack()
                objAutoAction.Dispose()


            Catch ex As Exception
                ModMain.WriteLogServer(ex.ToString())
            Finally
                blnAutoWFActionCheck = True
            End Try

        End If
    End Sub

    ''' <summary>
    ''' WFExportThreading
    ''' </summary>
    ''' <remarks></remarks>    
    Sub WFExportThreading()
        Try

            ' Export ticks every 30 seconds, twice as often as the other workflow jobs.
            timerAutoWFExport = New System.Threading.Timer(AddressOf tmrWFExport_TimerCallBack, Nothing, Timeout.Infinite, 30000) 'Thirty seconds
            timerAutoWFExport.Change(0, 30000) 'Thirty seconds

        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
        End Try
    End Sub

    Private Sub tmrWFExport_TimerCallBack(ByVal state As Object)
        If blnWFExport = True Then 'added boolean variable to check exception while printing
            Try
                blnWFExport = False
                Dim objExport As New WFExport
                objExport.Workflow_Export()
                objExport.Dispose()
            Catch ex As Exception
                ModMain.WriteLogServer(ex.ToString())
            Finally
                blnWFExport = True
            End Try

        End If

    End Sub

    ''' <summary>
    ''' UserResetThreading
    ''' </summary>
    ''' <remarks></remarks>    
    Sub UserResetThreading()
        Try

            timerUserReset = New System.Threading.Timer(AddressOf tmrUserReset_TimerCallBack, Nothing, Timeout.Infinite, 300000) 'Five minutes
            timerUserReset.Change(0, 300000) 'Five minutes

        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
        End Try
    End Sub

    ''' <summary>
    ''' ArchiveThreading
    ''' </summary>
    ''' <remarks></remarks>   
    Sub ArchiveThreading()
        Try
            ' The archive time is read once at start; tmrArchive_TimerCallBack re-reads it
            ' whenever it is empty or "-1".
            ArchiveTime = objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='ARCHIVETIME'", False)
            timerArchive = New System.Threading.Timer(AddressOf tmrArchive_TimerCallBack, Nothing, Timeout.Infinite, 1800000) 'Half hour
            ' Change(0, 60000) replaces the half-hour period given above, so the callback actually
            ' runs at once and then every minute.
            timerArchive.Change(0, 60000)
        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
        End Try
    End Sub

    Private Sub tmrArchive_TimerCallBack(ByVal state As Object)
        If blnArchiveReset = True Then
            Try
                blnArchiveReset = False

                ' An empty value or "-1" means no time is set; after a re-read from the database,
                ' "03:00" is used as the fallback.
                If ArchiveTime = "" Or ArchiveTime = "-1" Or ArchiveTime = "" Or ArchiveTime Is String.Empty Then
                    ArchiveTime = objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='ARCHIVETIME'", False)
                    If ArchiveTime = "-1" Or ArchiveTime = "" Or ArchiveTime Is String.Empty Then
                        ArchiveTime = "03:00"
                    End If
                End If

                Dim dt As Date = Date.Now

                ' The stored time is parsed as a TimeSpan. For example, "22:30" gives Hours 22 and
                ' Minutes 30, so the archive runs only in the tick that falls at 22:30 local time.
                ' A value that cannot be parsed throws on every tick and is logged.
                If dt.Hour = TimeSpan.Parse(ArchiveTime).Hours Then
                    If dt.Minute = TimeSpan.Parse(ArchiveTime).Minutes Then
                        Dim objArchive As New Archive
                        objArchive.ArchiveProcess()
                        objArchive.Dispose()
                        ' The time is re-read after each run, so a changed setting takes effect
                        ' from the next day.
                        ArchiveTime = objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='ARCHIVETIME'", False)
                        If ArchiveTime = "" Or ArchiveTime = "-1" Or ArchiveTime = "" Or ArchiveTime Is String.Empty Then
                            ArchiveTime = "03:00"
                        End If
                        ' The next tick is pushed back by 86400000 ms (24 hours), which stops a
                        ' second run within the same matching minute; after that, ticks return to
                        ' every minute.
                        timerArchive.Change(86400000, 60000)
                    End If
                End If
            Catch ex As Exception
                ModMain.WriteLogServer(ex.ToString())
            Finally
                blnArchiveReset = True
            End Try
        End If
    End Sub

    Private Sub tmrUserReset_TimerCallBack(ByVal state As Object)
        If blnUserReset = True Then
            Try
                blnUserReset = False
                ' A new UserReset is created for each five-minute tick and disposed after its run.
                Dim objUR As New UserReset
                objUR.UserResestStatus()
                objUR.Dispose()

            Catch ex As Exception
                ModMain.WriteLogServer(ex.ToString())
            Finally
                blnUserReset = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Watch folder thread function implemented to separate thread function
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub CallWatchfolderThread(ByVal state As Object)
        If blnWatchFolder = True Then
            Try
                blnWatchFolder = False
                ' The watch-folder worker receives the connection string directly instead of
                ' reading it from shared state.
                Dim objWF As New watchfolder(mainMod.connectionString)
                objWF.GetDet()
                objWF.Dispose()

            Catch ex As Exception
                ModMain.WriteLogServer(ex.ToString())
            Finally
                blnWatchFolder = True
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Returns the given path unchanged if no file exists there; otherwise it appends "-n" to the
    ''' base name until it finds a free name. On an exception, the function returns Nothing.
    ''' </summary>
    Private Function chkFileExists(ByVal str As String) As String

        Dim bname As String
        Dim i As Integer
        Dim fn, ck As String

        Try

            fn = Path.GetFileNameWithoutExtension(str)
            bname = str
            ' An empty base name skips the Substring call below, which would fail on an empty
            ' string.
            If fn = "" Then
                i = 1
            Else
                ' A name ending in a digit starts the counter at that digit. For example,
                ' "scan5.pdf" tries "scan5-5.pdf" first, while "scan.pdf" tries "scan-1.pdf", then
                ' "scan-2.pdf". IIf evaluates both branches, which is why the empty case is
                ' handled separately above.
                i = IIf(IsNumeric(fn.Substring(fn.Length - 1)), fn.Substring(fn.Length - 1), 1)
            End If

            Do While File.Exists(bname)

                ' The suffix is always added to the original base name fn, so the result is
                ' "scan-2" and not "scan-1-2".
                ck = fn + "-" + CStr(i)
                bname = Path.GetDirectoryName(str) + "\" + ck + Path.GetExtension(str)

                i = i + 1
            Loop

            chkFileExists = bname

        Catch ex As Exception
            ModMain.WriteLogServer(ex.ToString())
        End Try

    End Function

    ''' <summary>
    ''' Appends one row per file (TAG "C") and one per folder (TAG "B") to dtTable, recursing into
    ''' each folder right after its own row, so the listing is depth-first. dtTable must already
    ''' have the named columns; any error ends the walk silently at the empty Catch.
    ''' </summary>
    Private Sub GetDirWithFile(ByVal strPath As String)
        Dim dr As DataRow
        Try


            For Each strx As String In IO.Directory.GetFileSystemEntries(strPath)

                ' DirectoryInfo is used for both files and folders, because the timestamps and
                ' Name come from the shared FileSystemInfo base.
                Dim itm As New DirectoryInfo(strx)

                If System.IO.File.Exists(strx) = True Then

                    dr = dtTable.NewRow
                    dr("NAME") = itm.Name
                    dr("CREATED DATE") = itm.CreationTime
                    dr("MODIFIED DATE") = itm.LastWriteTime
                    dr("ACCESSED DATE") = itm.LastAccessTime
                    dr("PATH") = strx.Replace("\\", "\")
                    ' Only file rows get a SIZE value; folder rows leave it unset.
                    dr("SIZE") = FileLen(strx.Replace("\\", "\"))
                    dr("ICON") = 0
                    dr("TAG") = "C"
                    dr("ID") = itm.Name
                    dr("PICTURE") = 1
                    dr("FLAGICON") = -1
                    dtTable.Rows.Add(dr)
                ElseIf System.IO.Directory.Exists(strx) = True Then

                    dr = dtTable.NewRow
                    dr("NAME") = itm.Name
                    dr("CREATED DATE") = itm.CreationTime
                    dr("MODIFIED DATE") = itm.LastWriteTime
                    dr("ACCESSED DATE") = itm.LastAccessTime
                    dr("PATH") = strx.Replace("\\", "\")
                    dr("ICON") = 0
                    dr("TAG") = "B"
                    dr("ID") = itm.Name

                    dr("PICTURE") = 1
                    dr("FLAGICON") = -1

                    dtTable.Rows.Add(dr)
                    GetDirWithFile(strx)

                End If
            Next
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Takes the first two characters of the path as a drive such as "Z:" and asks
    ''' WNetGetConnection for the network name that drive is mapped to. Only that name is returned,
    ''' without the rest of the path.
    ''' </summary>
    Public Function UNCPath(ByVal strPath As String) As String

        Dim lngResult As Long
        Try

            ' The capacity is passed by reference as the buffer size, so the API can report the
            ' size it needs.
            Dim intSize As Integer = 255
            Dim sb As New System.Text.StringBuilder(intSize)
            Dim strdriveLetter As String = Left(strPath, 2)
            lngResult = WNetGetConnection(strdriveLetter, sb, intSize)

            Select Case CStr(lngResult)
                Case CStr(ERROR_BAD_DEVICE)
                Case CStr(ERROR_CONNECTION_UNAVAIL)
                Case CStr(ERROR_EXTENDED_ERROR)
                Case CStr(ERROR_MORE_DATA)
                Case CStr(ERROR_NOT_SUPPORTED)
                Case CStr(ERROR_NO_NET_OR_BAD_PATH)
                Case CStr(ERROR_NO_NETWORK)
                Case CStr(ERROR_NOT_CONNECTED)
                Case CStr(NO_ERROR)
                Case Else
            End Select

            ' The buffer contents are returned in both branches; an empty result only adds a log
            ' entry showing strDocsPath.
            If sb.ToString.Trim <> "" Then
                UNCPath = sb.ToString
                Exit Function
            Else
                ModMain.WriteLogServer("Docs Path is :" + strDocsPath)
                UNCPath = sb.ToString
                Exit Function
            End If

        Catch ex As Exception
            ModMain.WriteLogServer(ex.ToString())
        End Try

    End Function

#Region "Network Error Codes"

    Private Const ERROR_BAD_DEVICE As Long = 1200&
    Private Const ERROR_CONNECTION_UNAVAIL As Long = 1201&
    Private Const ERROR_EXTENDED_ERROR As Long = 1208&
    Private Const ERROR_MORE_DATA As Integer = 234
    Private Const ERROR_NOT_SUPPORTED As Long = 50&
    Private Const ERROR_NO_NET_OR_BAD_PATH As Long = 1203&
    Private Const ERROR_NO_NETWORK As Long = 1222&
    Private Const ERROR_NOT_CONNECTED As Long = 2250&
    Private Const NO_ERROR As Integer = 0

#End Region

    ''' <summary>
    ''' This calls the ANSI entry point; the remote name is written into the StringBuilder, and
    ''' cbRemoteName is both the buffer size passed in and the size reported back.
    ''' </summary>
    Private Declare Function WNetGetConnection Lib "mpr.dll" Alias _
     "WNetGetConnectionA" (ByVal lpszLocalName As String, _
     ByVal lpszRemoteName As System.Text.StringBuilder, _
     ByRef cbRemoteName As Integer) As Integer

    ''' <summary>
    ''' The viewer and PDF objects are created with the service instance and licensed in OnStart.
    ''' </summary>
    Dim oGDPViewver As New GdViewer
    Dim gdpicpdf As New GdPicturePDF

    'UserService overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The designer container is disposed only on an explicit Dispose, not during
            ' finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' The main entry point for the process
    <MTAThread()> _
    <System.Diagnostics.DebuggerNonUserCode()> _
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ' Exactly one WF_Email instance is registered; ServiceBase.Run blocks until the service
        ' control manager stops the service.
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New WF_Email}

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

''' <summary>
''' Pairs an index file name with its DataTable; the constructor keeps references to the values
''' passed in.
''' </summary>
Public Class IndexDetails
    Public strindexfilename As String
    Public dtindex As DataTable

    Public Sub New(ByVal strflnm As String, ByVal dt As DataTable)

        Try

            strindexfilename = strflnm
            dtindex = dt

        Catch ex As Exception

        End Try

    End Sub
End Class
