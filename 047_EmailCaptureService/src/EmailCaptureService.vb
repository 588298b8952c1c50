Imports System.IO
Imports DBOperation
Imports GalbeRio
Imports Microsoft.Win32

''' <summary>
''' The e-mail capture service (dvemlcap.exe, MelranexEmailCapture): every minute each enabled capture job of the
''' Server Manager's E-mail Capture tab whose interval has passed since its last run is fetched by New EmailCapture
''' (its constructor reads the job's rules and captures the mails they select into the repository).
''' </summary>
Public Class EmailCaptureService
    Inherits System.ServiceProcess.ServiceBase

    Private captureTimer As System.Threading.Timer
    Private blnCapturing As Boolean = False

    Public Sub New()
        Me.ServiceName = "MelranexEmailCapture"
    End Sub

    Protected Overrides Sub OnStart(ByVal args() As String)
        ' A service has no desktop: its errors go to the log, no message box waits for an answer.
        show_error = False
        ServicesStop = False
        EmailCapLocation = Path.Combine(Path.GetTempPath(), "Melranex", "EmailCapture") & "\"
        ' The capture saves each mail there (SaveEml) before filing it, so the folder has to exist.
        Directory.CreateDirectory(EmailCapLocation)
        captureTimer = New System.Threading.Timer(AddressOf CaptureTimer_Callback, Nothing, 0, 60000)
    End Sub

    Protected Overrides Sub OnStop()
        ServicesStop = True
        captureTimer.Dispose()
    End Sub

    ''' <summary>Runs each enabled job whose EMAILINTERVALTIME (minutes) has passed since LASTRUNONLOCALMACHINE.</summary>
    Public Sub CaptureTimer_Callback(ByVal state As Object)
        If blnCapturing Then Exit Sub
        blnCapturing = True
        Try
            Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\TORRIVEL\Server")
            Dim connection As String = GetSQLConnectionStringBuilder(key.GetValue("SQLInstanceName"), "DVSBSA", DecryptString(key.GetValue("TORRIVELSa"), ""), key.GetValue("DBName"))
            Dim dtJobs As DataTable
            Using objDB As New clsSQLDBOperation(connection)
                objDB.OpenConnection()
                dtJobs = objDB.cmdDataTable("SELECT EMAILCAPTUREID, EMAILINTERVALTIME, LASTRUNONLOCALMACHINE FROM EMAILCAPTURE WHERE ISENABLE = 1")
            End Using
            For Each dr As DataRow In dtJobs.Rows
                If ServicesStop Then Exit For
                If Not IsDBNull(dr("LASTRUNONLOCALMACHINE")) AndAlso CDate(dr("LASTRUNONLOCALMACHINE")).AddMinutes(CInt(dr("EMAILINTERVALTIME"))) > Now Then Continue For
                Using job As New EmailCapture(CInt(dr("EMAILCAPTUREID")))
                End Using
            Next
        Catch ex As Exception
            WriteLogEmail(ex.ToString())
        Finally
            blnCapturing = False
        End Try
    End Sub

    <MTAThread()>
    Shared Sub Main()
        System.ServiceProcess.ServiceBase.Run(New System.ServiceProcess.ServiceBase() {New EmailCaptureService})
    End Sub
End Class
