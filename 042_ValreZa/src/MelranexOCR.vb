Option Compare Text
Imports Microsoft.VisualBasic.MsgBoxStyle
Imports System.Data.SqlClient
Imports System.IO
Imports System.ServiceProcess
Imports System.Configuration.Install
Imports System.ComponentModel
Imports System.Management
Imports System.Globalization
Imports System.Text
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.Data
Imports System.Threading
Imports System.Net
Imports GalbeRio
''' <summary>
''' One instance is built by Main and handed to the service controller; all worker state lives in
''' its instance fields, which only the worker thread and the OnStart/OnStop callbacks touch.
''' </summary>
Public Class MelranexOCR
    Inherits System.ServiceProcess.ServiceBase

    ' The main entry point for the process
    <MTAThread()> _
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ' A single service is registered, and Run blocks on this thread until the service
        ' controller stops it.
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New MelranexOCR()}

        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub
    Private outputpath As String
    Public strVersionNote As String
    Public intAction As Int16
    Private blnpdfoptimize As Boolean
    ''' <summary>
    ''' Used with ToUpper when checking a path for ".TIF", so that the check does not change with
    ''' the machine's culture.
    ''' </summary>
    Public Cl_En As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("en-US", True)
    ''' <summary>
    ''' Created by InitPDFControl on the worker thread, passed ByRef into every PDF-XChange
    ''' operation, and shut down in OnStop.
    ''' </summary>
    Private m_Inst As PDFXEdit.PXV_Inst = Nothing
    ''' <summary>
    ''' The PXC extension taken from m_Inst once it has been initialized.
    ''' </summary>
    Private m_pxcInst As PDFXEdit.IPXC_Inst = Nothing
    ''' <summary>
    ''' Extension, including the dot, of the row now being processed; StartInexing sets it before
    ''' DownloadFile, and DownloadFile, OCR_File, UpdateContainer and DelteFile all build the local
    ''' file name from it, so it must still belong to the current row when they run.
    ''' </summary>
    Dim strExt As String
    Dim blnFileVersion As Boolean
    Dim strIdxPath As String
    Dim VarExt(4) As String
    ''' <summary>
    ''' Working folder under common application data; every downloaded file is written here as
    ''' FILEID plus extension, and OnStart empties it first.
    ''' </summary>
    Dim strPhysicalLoc As String
    Dim strMode As String
    ''' <summary>
    ''' Set while a batch runs so that the polling loop does not start a second one; both the loop's
    ''' Finally and StartInexing's Finally clear it.
    ''' </summary>
    Private blnIndexingIsRunning As Boolean = False
    Private blnIndexFolder As Boolean
    Private strServerName As String = Dns.GetHostName()
    ''' <summary>
    ''' Built in OnStart and used by initilizeThread to create objDB.
    ''' </summary>
    Private connectionString As String
    ''' <summary>
    ''' Created on the worker thread; each batch opens its connection in the polling loop and closes
    ''' it at the end of StartInexing.
    ''' </summary>
    Public objDB As DBOperation.clsSQLDBOperation
    Private timerIndex As System.Threading.Timer
    ''' <summary>
    ''' Parameter name list, filled and cleared by InsertNewFile; arrValue is parallel to it, index
    ''' for index.
    ''' </summary>
    Public arrParam As ArrayList
    Public arrValue As ArrayList
    ''' <summary>
    ''' Shared imaging object; OCR_File and GetFileDPI read resolutions and build multipage TIFFs
    ''' through it.
    ''' </summary>
    Dim oGdPictureImaging As New GdPicture10.GdPictureImaging
    ''' <summary>
    ''' Shared PDF reader; it holds one open document at a time, so OCR_File, fileImage_Text and
    ''' ConvertPDFtoTif each close their document before another load, while GetFileDPI uses its own
    ''' reader.
    ''' </summary>
    Dim gdPicPdf As New GdPicture10.GdPicturePDF
    ''' <summary>
    ''' Decrypted in OnStart and handed to EZTwain before each EZTwain OCR run.
    ''' </summary>
    Dim OCR_key As String
    ''' <summary>
    ''' Holds the system volume's serial number returned by GetCpuid; IsRegister uses it to decrypt
    ''' the stored OCR key, so it must be filled before IsRegister runs.
    ''' </summary>
    Dim cpuID As String
    Dim iniThread As Thread
    ''' <summary>
    ''' True when the OCR licence is registered; while False, OCR_FileCount counts processed files
    ''' and StartInexing stops at 100.
    ''' </summary>
    Dim OCR_Register As Boolean
    ''' <summary>
    ''' Count of OCRed files while unregistered; it is saved encrypted under the Opcnt registry
    ''' value after each file and in OnStop, and IsRegister forces it to 100 to block processing.
    ''' </summary>
    Dim OCR_FileCount As Int16
    ''' <summary>
    ''' Holds the encrypted database password read from the registry, then its decrypted form, for
    ''' the connection string.
    ''' </summary>
    Dim DVsa As String
    Dim sqlInstanceName As String
    Dim dbName As String
    <Runtime.InteropServices.DllImport("kernel32.dll", SetLastError:=True)> _
    Private Shared Function SetProcessWorkingSetSize(procHandle As IntPtr, min As IntPtr, max As IntPtr) As Boolean
    End Function
    ''' <summary>
    ''' Values are stored as-is in CONTAINER.OCR_FLAG: StartInexing selects rows at 3, 1, 5 and 12
    ''' (and 2 for TIFFs), writes 10 while a file is worked on, and ends with 6, 7, 9, 11 or the
    ''' value OCR_File returned.
    ''' </summary>
    Public Enum OCR
        NotdoOCRScan = 0
        Scan = 1
        NotdoOCRImport = 2
        Import = 3
        TextBase = 4
        ReOCR = 5
        Failure = 6
        OCRed = 7
        Unavailable = 8
        OtherThanPDF = 9
        Processing = 10
        DigiSign = 11
        ImportfromNotMarkfromOCR = 12
    End Enum

    ''' <summary>
    ''' Created and disposed on each call to CPULoad; GetCurrentUsageValue reads it in between.
    ''' </summary>
    Dim pc As PerformanceCounter
    ''' <summary>
    ''' Size in bytes of the OCR output, set by OCR_File and OCR_File_Tif and written to FILESIZE by
    ''' UpdateContainer, UpdateContainerTiftTPdf and InsertNewFile; StartInexing resets it to 0
    ''' before each PDF.
    ''' </summary>
    Dim fleSize As Long


    ''' <summary>
    ''' Result of the last OCR_File or OCR_File_Tif call, which StartInexing maps to the row's new
    ''' OCR_FLAG.
    ''' </summary>
    Dim valOCR As OCR


#Region " Component Designer generated code "

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  Do not modify it
    ' using the code editor.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  Do not modify it
    ' using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        '
        'MelranexOCR
        '
        Me.ServiceName = "IndexingService"

    End Sub

#End Region

''' <summary>
''' Only prepares settings and hands the long work to a thread, so the start call returns quickly;
''' if any step fails the error is logged, the service stays started, and no worker runs.
''' </summary>
Protected Overrides Sub OnStart(ByVal args() As String)
        ' A service has no desktop: its errors go to the log, no message box waits for an answer.
        show_error = False
        Try
            ' The working folder is built from common application data plus a fixed subfolder, so
            ' it is the same for whatever account runs the service.
            strPhysicalLoc = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            strPhysicalLoc = strPhysicalLoc & "\Melranex\OCR"
            ' The OCR engine key is kept encrypted in the code and decrypted once here.
            OCR_key = DecryptString("ENCRYPTED_OCR_ENGINE_KEY")
            ' OpenSubKey returns Nothing when the key is missing, so GetValue then throws and the
            ' Catch logs the failure before any thread starts.
            sqlInstanceName = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("SQLInstanceName")
            dbName = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DBName")
            DVsa = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVSBSa")
            DVsa = DecryptString(DVsa)
            ' The stored password is decrypted on the line above before it goes into the
            ' connection string.
            connectionString = GetSQLConnectionStringBuilder(sqlInstanceName, "DVSBSA", DVsa, dbName, "True", "True")

            ' The licence is registered globally and on both shared GdPicture objects before any
            ' document is loaded.
            Dim licManager As GdPicture10.LicenseManager = New GdPicture10.LicenseManager()
            licManager.RegisterKEY("YOUR_GDPICTURE_LICENSE_KEY")
            oGdPictureImaging.SetLicenseNumber("YOUR_GDPICTURE_LICENSE_KEY")
            gdPicPdf.SetLicenseNumber("YOUR_GDPICTURE_LICENSE_KEY")

            ' EZTwain is set to write no log file and show no error dialogs, which suits a service
            ' with no desktop.
            EZTwain.SetAppTitle("Melranex")
            EZTwain.SetApplicationKey(0)
            EZTwain.LogFile(0) 'disable the log file
            EZTwain.SuppressErrorMessages(True)
            ' Engine 1 is selected only when OCR is available and that engine is present;
            ' otherwise EZTwain keeps its default engine choice.
            If (EZTwain.OCR_IsAvailable()) Then
                If (EZTwain.OCR_IsEngineAvailable(1)) Then
                    EZTwain.OCR_SelectEngine(1)
                End If
            End If
            ' Removes files and folders left by an earlier run before the worker starts
            ' downloading into the folder.
            CleanDirectory(strPhysicalLoc)
            iniThread = New Thread(AddressOf Me.initilizeThread)
            ' The worker is single-threaded apartment, so the COM objects InitPDFControl creates
            ' on it live in that apartment.
            iniThread.SetApartmentState(ApartmentState.STA)
            ' The worker loops for good: it ends with the service's program once the service has stopped.
            iniThread.IsBackground = True
            iniThread.Start()
        Catch ex As Exception
            WriteLogOCR(ex.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Deletes every file and subfolder under Location but keeps the folder itself; a missing
    ''' folder is a no-op, and the first failure stops the rest and is only logged.
    ''' </summary>
    Private Sub CleanDirectory(Location As String)
        Try
            If System.IO.Directory.Exists(Location) Then
                Dim di As New IO.DirectoryInfo(Location)
                Dim aryFi As IO.FileInfo() = di.GetFiles()
                Dim fi As IO.FileInfo
                For Each fi In aryFi
                    fi.Delete()
                Next

                Dim diR As IO.DirectoryInfo() = di.GetDirectories()
                Dim dirR As IO.DirectoryInfo
                For Each dirR In diR
                    dirR.Delete(True)
                Next
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Stops polling, shuts down PDF-XChange, saves the trial counter and closes the database, in
    ''' that order; failures in the first block are ignored so the counter is still saved in
    ''' Finally.
    ''' </summary>
    Protected Overrides Sub OnStop()
        Try
            ' Due time 0 with an infinite period disarms the timer before it is disposed.
            timerIndex.Change(0, Timeout.Infinite)
            timerIndex.Dispose()
            m_Inst.Shutdown(0)
        Catch ex As Exception

        Finally
            If OCR_Register = False Then
                ' The count is saved as encrypted text under Opcnt, the value IsRegister decrypts
                ' on the next start.
                Dim destrbuf As String = EncryptString(OCR_FileCount.ToString(), "ENCRYPTION_KEY")
                Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("Opcnt", destrbuf)
            End If
            Try
                ' objDB is Nothing when the worker failed before creating it; the resulting
                ' exception is logged here.
                objDB.closeConnection()
                objDB.Dispose()
            Catch ex As Exception
                WriteLogOCR(ex.ToString())
            End Try
        End Try

    End Sub
    ''' <summary>
    ''' Order matters: the PDF instance is built first, cpuID must be read before IsRegister
    ''' decrypts with it, and objDB must exist before the loop calls into it.
    ''' </summary>
    Public Sub initilizeThread()
        Try
            ' m_Inst and m_pxcInst are passed ByRef, so the fields receive the new instances.
            InitPDFControl(m_Inst, m_pxcInst)
            cpuID = GetCpuid()
            ' Registration is decided once per start; only OCR_TrialCompleted checks it again
            ' later.
            OCR_Register = IsRegister()
            objDB = New DBOperation.clsSQLDBOperation(connectionString)

            ' This call loops for good, so the method returns only if setup throws.
            tmrIndex_TimerCallBack()

        Catch ex As Exception
            WriteLogOCR(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the worker thread as an endless poll, not a timer callback; every pass reads
    ''' OCRRunMode again, so a change takes effect without a restart. Mode 1 runs at once, mode 2
    ''' runs inside a time window, mode 3 runs below a CPU threshold, and any other value does
    ''' nothing.
    ''' </summary>
    Private Sub tmrIndex_TimerCallBack()
        While True
            ' The flag is set before any work and cleared in Finally, so an exception never leaves
            ' it stuck at True.
            If blnIndexingIsRunning = False Then
                blnIndexingIsRunning = True
                Try
                    ' The registry object is compared with 1 through late-bound conversion; a
                    ' missing key or value throws and is logged by the Catch below.
                    If Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("OCRRunMode") = 1 Then
                        'Run Immediately
                        objDB.OpenConnection()
                        ' StartInexing runs only on an open connection and closes it when done, so
                        ' every batch opens a fresh one.
                        If objDB.blnConOpen Then
                            StartInexing()
                        End If
                    ElseIf Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("OCRRunMode") = 2 Then
                        'Run On Schedule
                        Dim strStartTime As String = CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("OCRStart"))
                        ' OCRStart and OCREnd are "HH:mm" text parsed with TimeSpan.Parse; a bad
                        ' value throws and that pass is skipped.
                        Dim strEndTime As String = CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("OCREnd"))
                        Dim blnOCRStatus As Boolean = False

                        ' Window inside one day: Compare returns 1 only for strictly greater, so
                        ' with start 08:00, end 18:00 and now 12:30 both tests hold and OCR runs,
                        ' while at exactly 08:00 or 18:00 it does not.
                        If TimeSpan.Compare(TimeSpan.Parse(Now.ToString("HH:mm")), TimeSpan.Parse(strStartTime)) = 1 And TimeSpan.Compare(TimeSpan.Parse(strEndTime), TimeSpan.Parse(Now.ToString("HH:mm"))) = 1 Then
                            blnOCRStatus = True
                        ElseIf TimeSpan.Compare(TimeSpan.Parse(strStartTime), TimeSpan.Parse(strEndTime)) = 1 AndAlso TimeSpan.Compare(TimeSpan.Parse(Now.ToString("HH:mm")), TimeSpan.Parse(strStartTime)) = 1 And DateTime.Compare(Now, NewDateAdd(strEndTime)) <= 0 Then
                            blnOCRStatus = True
                        ElseIf TimeSpan.Compare(TimeSpan.Parse(strStartTime), TimeSpan.Parse(strEndTime)) = 1 AndAlso TimeSpan.Compare(TimeSpan.Parse(strEndTime), TimeSpan.Parse(Now.ToString("HH:mm"))) = 1 And DateTime.Compare(NewDateSub(strStartTime), Now) <= 0 Then
                            blnOCRStatus = True
                        End If
                        If (blnOCRStatus) Then 'run indexing
                            objDB.OpenConnection()
                            If objDB.blnConOpen Then
                                StartInexing()
                            End If
                        End If
                        blnOCRStatus = False
                    ElseIf Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("OCRRunMode") = 3 Then
                        ' CPULoad takes about six seconds to sample; OCR runs only when the
                        ' reading is strictly below the OCRCPU percentage, e.g. a reading of 35
                        ' against 40 runs and 40 against 40 does not.
                        If CPULoad() < Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("OCRCPU") Then
                            objDB.OpenConnection()
                            If objDB.blnConOpen Then
                                StartInexing()
                            End If
                        End If
                    End If
                Catch ex As Exception
                    WriteLogOCR(ex.ToString())
                Finally
                    blnIndexingIsRunning = False
                End Try


            End If
            ' The 30-second pause comes after each check, and a batch runs inline, so the next
            ' check starts 30 seconds after the batch ends.
            System.Threading.Thread.Sleep(30000)
        End While
    End Sub

    ''' <summary>
    ''' Builds tomorrow's date at the hour in characters 0-1 and the minute in characters 3-4 of an
    ''' "HH:mm" text, e.g. "06:30" gives tomorrow at 06:30:00; text that does not parse gives Now.
    ''' </summary>
    Public Function NewDateAdd(ByVal time As String) As DateTime
        Dim dtNew As DateTime
        Try
            Dim dtNext As DateTime = Now.AddDays(1)
            dtNew = New DateTime(dtNext.Year, dtNext.Month, dtNext.Day, CInt(time.Substring(0, 2)), CInt(time.Substring(3, 2)), 0, DateTimeKind.Local)
        Catch ex As Exception
            dtNew = Now
        End Try
        Return dtNew
    End Function
    ''' <summary>
    ''' Same as NewDateAdd but for yesterday, e.g. "22:00" gives yesterday at 22:00:00; text that
    ''' does not parse gives Now.
    ''' </summary>
    Public Function NewDateSub(ByVal time As String) As DateTime
        Dim dtNew As DateTime
        Try
            Dim dtPrevious As DateTime = Now.AddDays(-1)
            dtNew = New DateTime(dtPrevious.Year, dtPrevious.Month, dtPrevious.Day, CInt(time.Substring(0, 2)), CInt(time.Substring(3, 2)), 0, DateTimeKind.Local)
        Catch ex As Exception
            dtNew = Now
        End Try
        Return dtNew
    End Function

    ''' <summary>
    ''' Samples the total processor counter four times, 1.5 seconds apart, and returns only the last
    ''' reading, not an average; if anything throws it logs and returns 0, which run mode 3 treats
    ''' as idle.
    ''' </summary>
    Public Function CPULoad() As Int16
        Dim iTimes As Int16 = 0
        Dim iWait As Int32 = 1500
        Dim iCtr As Int16
        Dim iTotal As Int16
        Try
            ' Counter for all processors combined, "% Processor Time" of the "_Total" instance.
            pc = New PerformanceCounter("Processor", "% Processor Time", "_Total")
            Dim lValue1 As Long
            ' A new counter's first NextValue is 0, so this reading only primes the counter and is
            ' never returned.
            lValue1 = GetCurrentUsageValue()
            Thread.Sleep(iWait)
            ' Three more readings; each is stored in iTotal, so after the loop it holds the third.
            For iCtr = 0 To 2
                Dim lValue2 As Long
                lValue2 = GetCurrentUsageValue()
                iTotal = lValue2
                Thread.Sleep(iWait)
                lValue1 = lValue2
            Next
            Return iTotal
        Catch ex As Exception
            WriteLogOCR(ex.ToString)
        Finally
            pc.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' CLng rounds the percentage half to even, e.g. 36.5 gives 36 and 37.5 gives 38; after an
    ''' exception the function returns its default 0.
    ''' </summary>
    Public Function GetCurrentUsageValue() As Long
        Try
            Return CLng(pc.NextValue())
        Catch ex As Exception
            WriteLogOCR(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Today's date at the "HH:mm" time of the text, e.g. "14:05" gives today at 14:05:00; text
    ''' that does not parse gives Now.
    ''' </summary>
    Public Function NewDate(ByVal time As String) As DateTime
        Dim dtNew As DateTime
        Try
            dtNew = New DateTime(Now.Year, Now.Month, Now.Day, CInt(time.Substring(0, 2)), CInt(time.Substring(3, 2)), 0, DateTimeKind.Local)
        Catch ex As Exception
            dtNew = Now
        End Try
        Return dtNew
    End Function
    ''' <summary>
    ''' dateCompare 1 uses the next day's date; any other value uses today's.
    ''' </summary>
    Public Function NewDate(ByVal time As String, ByVal dateCompare As Integer) As DateTime
        Dim dtNew As DateTime
        Try
            If (dateCompare = 1) Then
                Dim dtNext As DateTime = Now.AddDays(1)
                dtNew = New DateTime(dtNext.Year, dtNext.Month, dtNext.Day, CInt(time.Substring(0, 2)), CInt(time.Substring(3, 2)), 0, DateTimeKind.Local)
            Else
                dtNew = New DateTime(Now.Year, Now.Month, Now.AddDays(0).Day, CInt(time.Substring(0, 2)), CInt(time.Substring(3, 2)), 0, DateTimeKind.Local)
            End If
        Catch ex As Exception
            dtNew = Now
        End Try
        Return dtNew
    End Function
    ''' <summary>
    ''' Returns the serial number of the volume holding the system folder, through WMI, with up to
    ''' seven tries; with no As clause the result is typed Object.
    ''' </summary>
    Friend Function GetCpuid()
        Dim index As Int16
        Const maxWMIRetryCount As Int16 = 6
        Try
            ' Each failed try is dropped silently and retried at once, with no delay between
            ' tries.
            For index = 0 To maxWMIRetryCount Step 1
                Try
                    Const partialQuery As String = "win32_logicaldisk.deviceid="
                    ' Left of 2 keeps the drive letter and colon, e.g. "C:" from the system folder
                    ' path, which is the form the Win32_LogicalDisk DeviceID key takes.
                    Dim volumeLetter As String = Left(Environment.GetFolderPath(Environment.SpecialFolder.System), 2)
                    Dim d As ManagementObject = New ManagementObject(partialQuery & "'" & volumeLetter & "'")
                    d.Get()
                    Return d("VolumeSerialNumber").ToString()
                Catch ex As Exception

                End Try
            Next
            ' The loop variable ends at 7 after all tries fail, so this branch runs whenever no
            ' try returned; End then stops the whole service process.
            If index > maxWMIRetryCount Then
                WriteLogOCR("Windows Management Instrumentation service is either not running or is not responding. This operating system service is required by Melranex andit needs to be running properly before startup can proceed. Please start this service and try again. Startup will now be terminated.")
                End
            End If

        Catch ex As Exception
            WriteLogOCR(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Runs the ABSOLUTENAMEPATH procedure for the first ten characters of the id, with the state
    ''' flag (default "N"), and returns its scalar result; any failure returns the text
    ''' "False&gt;False".
    ''' </summary>
    Public Function GetPath(ByVal filefolderid As String, Optional ByVal stateDelete As String = "N") As String
        GetPath = String.Empty
        Dim arrParams As ArrayList
        Dim arrvalue As ArrayList
        Try
            arrParams = New ArrayList()
            arrvalue = New ArrayList()
            Dim arrSqlDbType As ArrayList = New ArrayList()
            Dim arrLength As ArrayList = New ArrayList()
            Dim arrReturn As New ArrayList
            Dim arrDataType As New ArrayList

            arrParams.Add("ID")
            ' An id shorter than ten characters makes Substring throw, which ends in the
            ' "False>False" result.
            arrvalue.Add(filefolderid.Substring(0, 10))
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.Char)
            arrLength.Add(10)

            arrParams.Add("STATE")
            arrvalue.Add(stateDelete)
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.Char)
            arrLength.Add(1)

            ' Each ArrayList describes the same parameter at the same index, so entries must be
            ' added in step; the value 1 here equals ParameterDirection.Input.
            GetPath = objDB.storeProcedureScalar("DBO." & "[ABSOLUTENAMEPATH]", arrParams, arrvalue, arrSqlDbType, arrReturn, arrDataType, arrLength)
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            Return "False>False"
        Finally
            arrParams = Nothing
            arrvalue = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns an OCR enum value as Int16; the engine is chosen per call by a SERVERSETTINGS flag.
    ''' The valOCR, m_Inst and m_pxcInst parameters hide the fields of the same names, and reOCR
    ''' True makes pages that already carry text get rendered and recognized again.
    ''' </summary>
    Public Function OCR_File(ByVal path As String, ByVal valOCR As OCR, ByVal fleId As String, ByVal reOCR As Boolean, ByRef m_Inst As PDFXEdit.PXV_Inst, ByRef m_pxcInst As PDFXEdit.IPXC_Inst) As Int16
        ' Read on every call, so a settings change applies to the next file; this read is outside
        ' the Try blocks, so a failure here goes back to StartInexing.
        Dim blnpdfexchangeforocr As Boolean = CType(objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='PDFXCHANGE_FOROCR'"), Boolean)
        WriteLogOCR("blnpdfexchangeforocr=" & blnpdfexchangeforocr)
        If blnpdfexchangeforocr = True Then
            Dim bolInvalid As Boolean = False
            Try
                WriteLogOCR("**********************************************************************")
                WriteLogOCR("PDFX:OCR File Start: " & path)

                ' The OCR operation is looked up by its string id, which the OCR plugin loaded in
                ' InitPDFControl registers.
                Const OCROP1 = "op.document.OCRPages"
                Dim OCRopID = m_Inst.Str2ID(OCROP1)
                Dim pOp As PDFXEdit.IOperation
                pOp = m_Inst.CreateOp(OCRopID)
                Dim pInput As PDFXEdit.CoAUX_Cab
                pInput = pOp.Params.Root.Item("Input")
                Dim pPDFNam As PDFXEdit.IAFS_Name
                ' One name object is used both to open the document and later to write it back, so
                ' the downloaded file is replaced in place.
                pPDFNam = DirectCast(m_Inst.GetExtension("AFS"), PDFXEdit.IAFS_Inst).DefaultFileSys.StringToName(path, 0, Nothing)
                Dim pPDFDoc As PDFXEdit.IPXC_Document
                pPDFDoc = DirectCast(m_Inst.GetExtension("PXC"), PDFXEdit.IPXC_Inst).OpenDocumentFrom(pPDFNam)

                WriteLogOCR("PDFX:OCR File loaded")

                pInput.v = pPDFDoc
                Dim pOptions As PDFXEdit.CoAUX_Cab
                pOptions = pOp.Params.Root.Item("Options")
                ' OCRNoTextPagesOnly makes the engine recognize only pages without text.
                pOptions.Item("OutputType").v = (0)
                pOptions.Item("OCRNoTextPagesOnly").v = (True)
                WriteLogOCR("PDFX:OutputType=0")
                Try
                    ' If the operation fails, the document is closed without saving, the
                    ' downloaded file stays as it was, and the call returns Failure.
                    pOp.Do()
                Catch ex As Exception
                    bolInvalid = True
                    WriteLogOCR("PDFX:blnpdfxocrfailed=" & bolInvalid)
                    pPDFDoc.Close(0&)
                End Try

                If bolInvalid = False Then
                    WriteLogOCR("PDFX:OCR operation done.")
                    ' The OCRed document overwrites the downloaded file, which UpdateContainer
                    ' later reads by FILEID and strExt.
                    pPDFDoc.WriteTo(pPDFNam)
                    pPDFDoc.Close()
                    ' Files are counted only while unregistered, toward the 100-file limit
                    ' StartInexing enforces.
                    If OCR_Register = False Then
                        OCR_FileCount += 1S
                    End If
                    WriteLogOCR("PDFX: Done successfully")
                    fleSize = My.Computer.FileSystem.GetFileInfo(path).Length
                    ' When OCRVerNot is False, a new version record is made for Import and ReOCR
                    ' callers before UpdateContainer replaces the stored document.
                    If Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("OCRVerNot") = False Then
                        If valOCR = OCR.Import OrElse valOCR = OCR.ReOCR Then
                            Addversion4(fleId)
                        End If
                    End If
                    OCR_File = OCR.OCRed
                Else
                    OCR_File = OCR.Failure
                End If
            Catch ex As Exception
                WriteLogOCR(ex.ToString())
                OCR_File = OCR.Failure
                Dim auxInst As PDFXEdit.IAUX_Inst
                ' The AUX extension turns the exception's HRESULT into readable text for the log.
                auxInst = DirectCast(m_Inst.GetExtension("AUX"), PDFXEdit.IAUX_Inst)
                WriteLogOCR("auxInst created")

                Dim bsMsg As String
                bsMsg = auxInst.FormatHRESULT(ex.HResult, 0)
                WriteLogOCR("aux msg:" & bsMsg)
                OCR_File = OCR.Failure
            Finally
                ' The working set is trimmed after every file, whether it succeeded or not.
                OptimizeMemory()
            End Try
        Else
            Try
                WriteLogOCR("**********************************************************************")
                WriteLogOCR("OCR File Start: " & path)
                Dim intimage As Integer
                Dim intDPI As Integer
                ' The page-retry flag is a field, so it must be cleared here before the first page
                ' of each file.
                blnExceptionOccur = False
                ' A return of 0 means the load succeeded; any other status goes to the Failure
                ' branch below.
                If gdPicPdf.LoadFromFile(path, False) = 0 Then 'Load PDF document from local path
                    ' A PDF with any digital signature is left untouched; StartInexing then sets
                    ' flag 11 and DIGISIGN=1.
                    If gdPicPdf.GetSignatureCount() > 0 Then
                        gdPicPdf.CloseDocument()
                        Return OCR.DigiSign
                    End If
                    ' Swaps the last three characters for "tif", e.g. "...\F000000001.pdf" becomes
                    ' "...\F000000001.tif", so it expects a three-letter extension.
                    Dim PDF_path As String = Mid(path, 1, Len(path) - 3) + "tif"
                    ' Pages are numbered from 1; each page is rasterized and added to one
                    ' multipage TIFF at PDF_path.
                    For pdfPageNumber As Integer = 1 To gdPicPdf.GetPageCount() 'Browses the PDF pages and check if one of them have a text or not
                        Try
                            gdPicPdf.SelectPage(pdfPageNumber)
                            ' For callers other than Scan and ReOCR, the first page found with
                            ' text makes the whole file TextBase, and the partly written TIFF is
                            ' closed when pages were already added.
                            If reOCR = False And valOCR <> OCR.Scan Then
                                If gdPicPdf.PageHasText() = True Then
                                    WriteLogOCR(path & " File is text-base")
                                    If pdfPageNumber <> 1 Then
                                        oGdPictureImaging.TiffCloseMultiPageFile(intimage)
                                        oGdPictureImaging.ReleaseGdPictureImage(intimage)
                                    End If
                                    gdPicPdf.CloseDocument()
                                    Return OCR.TextBase
                                End If
                            End If
                            ' A page with vector shapes ends the file as NotdoOCRImport unless the
                            ' caller is Scan; the And evaluates both operands.
                            If gdPicPdf.PageHasShape() And valOCR <> OCR.Scan Then
                                WriteLogOCR(path & " File is vector base")
                                If pdfPageNumber <> 1 Then
                                    oGdPictureImaging.TiffCloseMultiPageFile(intimage)
                                    oGdPictureImaging.ReleaseGdPictureImage(intimage)
                                End If
                                gdPicPdf.CloseDocument()
                                Return OCR.NotdoOCRImport
                            Else
                                Dim intImageHandle As Integer
                                ' How a page becomes an image: shapes or annotations render at 300
                                ' dpi; with reOCR, a text page renders at its image DPI with a
                                ' floor of 200; a page with exactly one image is re-rendered at
                                ' that image's DPI and bit depth; a page with no image ends the
                                ' file as NotdoOCRImport; anything else renders at the image DPI
                                ' with a floor of 200.
                                If reOCR = True Then
                                    If gdPicPdf.PageHasShape() OrElse gdPicPdf.GetAnnotationCount() > 0 Then
                                        ' The second argument is True for every page, since
                                        ' numbering starts at 1.
                                        intImageHandle = gdPicPdf.RenderPageToGdPictureImage(300, pdfPageNumber <> 0)
                                    Else
                                        If gdPicPdf.PageHasText() = True Then
                                            intDPI = GetFileDPI(path, pdfPageNumber)
                                            ' Sets a floor of 200 dpi, e.g. a page whose images
                                            ' are 150 dpi renders at 200, and one at 300 stays at
                                            ' 300.
                                            intDPI = IIf(intDPI < 200, 200, intDPI)
                                            intImageHandle = gdPicPdf.RenderPageToGdPictureImage(intDPI, pdfPageNumber <> 0)
                                        Else
                                            ' The single-image shortcut is skipped on a retry, so
                                            ' a page that failed here is rendered by DPI the
                                            ' second time.
                                            If (blnExceptionOccur = False) AndAlso gdPicPdf.GetPageImageCount() = 1 Then
                                                intImageHandle = gdPicPdf.ExtractPageImage(1)
                                                Dim dpi As Single = oGdPictureImaging.GetVerticalResolution(intImageHandle)
                                                Dim BitDepth As Integer = oGdPictureImaging.GetBitDepth(intImageHandle)
                                                oGdPictureImaging.ReleaseGdPictureImage(intImageHandle)
                                                ' Renders the whole page at the embedded image's
                                                ' vertical DPI, so the TIFF page keeps the source
                                                ' resolution, while the conversion below restores
                                                ' its bit depth.
                                                intImageHandle = gdPicPdf.RenderPageToGdPictureImageEx(dpi, False)
                                                ' Depths other than 1, 4, 8 and 24 keep whatever
                                                ' format the render produced.
                                                Select Case BitDepth
                                                    Case 1
                                                        oGdPictureImaging.ConvertTo1Bpp(intImageHandle)
                                                    Case 4
                                                        oGdPictureImaging.ConvertTo4BppQ(intImageHandle)
                                                    Case 8
                                                        oGdPictureImaging.ConvertTo8BppGrayScale(intImageHandle)
                                                    Case 24
                                                        oGdPictureImaging.ConvertTo24BppRGB(intImageHandle)
                                                End Select
                                            ElseIf (blnExceptionOccur = False) AndAlso (gdPicPdf.GetPageImageCount() = 0) Then
                                                WriteLogOCR(path & " File image count is 0")
                                                If pdfPageNumber <> 1 Then
                                                    oGdPictureImaging.TiffCloseMultiPageFile(intimage)
                                                    oGdPictureImaging.ReleaseGdPictureImage(intimage)
                                                End If
                                                gdPicPdf.CloseDocument()
                                                Return OCR.NotdoOCRImport
                                            Else
                                                intDPI = GetFileDPI(path, pdfPageNumber)
                                                intDPI = IIf(intDPI < 200, 200, intDPI)
                                                intImageHandle = gdPicPdf.RenderPageToGdPictureImage(intDPI, pdfPageNumber <> 0)
                                            End If
                                        End If
                                    End If
                                Else
                                    ' Without reOCR, the same choice is made except that text
                                    ' pages are not handled here, since pages with text already
                                    ' returned TextBase above.
                                    If gdPicPdf.PageHasShape() OrElse gdPicPdf.GetAnnotationCount() > 0 Then
                                        intImageHandle = gdPicPdf.RenderPageToGdPictureImage(300, pdfPageNumber <> 0)
                                    Else
                                        ' As in the reOCR branch, a retry skips the single-image
                                        ' and no-image shortcuts.
                                        If (blnExceptionOccur = False) AndAlso gdPicPdf.GetPageImageCount() = 1 Then
                                            intImageHandle = gdPicPdf.ExtractPageImage(1)
                                            Dim dpi As Single = oGdPictureImaging.GetVerticalResolution(intImageHandle)
                                            Dim BitDepth As Integer = oGdPictureImaging.GetBitDepth(intImageHandle)
                                            oGdPictureImaging.ReleaseGdPictureImage(intImageHandle)
                                            intImageHandle = gdPicPdf.RenderPageToGdPictureImageEx(dpi, False)
                                            Select Case BitDepth
                                                Case 1
                                                    oGdPictureImaging.ConvertTo1Bpp(intImageHandle)
                                                Case 4
                                                    oGdPictureImaging.ConvertTo4BppQ(intImageHandle)
                                                Case 8
                                                    oGdPictureImaging.ConvertTo8BppGrayScale(intImageHandle)
                                                Case 24
                                                    oGdPictureImaging.ConvertTo24BppRGB(intImageHandle)
                                            End Select
                                        ElseIf (blnExceptionOccur = False) AndAlso (gdPicPdf.GetPageImageCount() = 0) Then
                                            WriteLogOCR(path & " File image count is 0")
                                            If pdfPageNumber <> 1 Then
                                                oGdPictureImaging.TiffCloseMultiPageFile(intimage)
                                                oGdPictureImaging.ReleaseGdPictureImage(intimage)
                                            End If
                                            gdPicPdf.CloseDocument()
                                            Return OCR.NotdoOCRImport
                                        Else
                                            intDPI = GetFileDPI(path, pdfPageNumber)
                                            intDPI = IIf(intDPI < 200, 200, intDPI)
                                            intImageHandle = gdPicPdf.RenderPageToGdPictureImage(intDPI, pdfPageNumber <> 0)
                                        End If
                                    End If
                                End If
                                ' The page 1 image becomes the handle that owns the multipage
                                ' TIFF; later pages are appended to it and their own handles
                                ' released at once.
                                If (pdfPageNumber = 1) Then
                                    intimage = intImageHandle
                                    oGdPictureImaging.TiffSaveAsMultiPageFile(intimage, PDF_path, GdPicture10.TiffCompression.TiffCompressionAUTO)
                                Else
                                    oGdPictureImaging.TiffAddToMultiPageFile(intimage, intImageHandle)
                                    oGdPictureImaging.ReleaseGdPictureImage(intImageHandle)
                                End If
                                ' A page that succeeds clears the retry flag, so each page gets
                                ' its own single retry.
                                blnExceptionOccur = False


                            End If
                        Catch
                            ' A second failure in a row on the same page deletes the partial TIFF
                            ' and fails the file.
                            If (blnExceptionOccur = True) Then
                                If pdfPageNumber <> 1 Then
                                    oGdPictureImaging.TiffCloseMultiPageFile(intimage)
                                    oGdPictureImaging.ReleaseGdPictureImage(intimage)
                                End If
                                gdPicPdf.CloseDocument()
                                File.Delete(Mid(path, 1, Len(path) - 3) + "tif")
                                Return OCR.Failure
                            Else
                                blnExceptionOccur = True
                                ' Lowering the loop variable makes Next return to the same page,
                                ' e.g. a failure on page 3 sets it to 2 and Next retries 3 with
                                ' the retry flag set.
                                pdfPageNumber = pdfPageNumber - 1
                            End If
                        End Try
                    Next pdfPageNumber
                    ' Closing the owner handle finishes the TIFF file on disk before EZTwain reads
                    ' it.
                    oGdPictureImaging.TiffCloseMultiPageFile(intimage)
                    oGdPictureImaging.ReleaseGdPictureImage(intimage)
                Else
                    ' CloseDocument is called even when the load failed.
                    WriteLogOCR(path & " is not open by GDPicture")
                    gdPicPdf.CloseDocument()
                    Return OCR.Failure
                End If

                gdPicPdf.CloseDocument()

                Dim pg As Integer = 0
                EZTwain.LogFile(0) 'disable the log file
                ' The extension is taken from the strExt field, not from path; StartInexing calls
                ' this only for ".pdf", and any other value would return the default 0.
                If (strExt.EndsWith(".pdf", StringComparison.OrdinalIgnoreCase)) Then
                    ' From here path names the TIFF written above.
                    path = Mid(path, 1, Len(path) - 3) + "tif"
                    ' One fixed temporary PDF is reused for every file, so only one EZTwain OCR
                    ' can run at a time in this process.
                    Dim strDestTempMultiTiffile As String = System.IO.Path.GetTempPath() & "Melranex_Temp.pdf"
                    If File.Exists(strDestTempMultiTiffile) Then
                        Try
                            File.Delete(strDestTempMultiTiffile)
                        Catch ex As Exception
                            WriteLogOCR(ex.ToString())
                            ' When the delete fails with the message held in the ErrMessage1
                            ' resource, an EZTwain multipage file still open from before is ended
                            ' and the delete is tried again.
                            If ex.Message.Contains(My.Resources.ErrMessage1) Then
                                EZTwain.EndMultipageFile()
                                File.Delete(strDestTempMultiTiffile)
                            End If
                        End Try
                    End If

                    ' The engine key is set before every run, not only at start.
                    EZTwain.OCR_SetEngineKey(OCR_key)
                    Dim blnError As Boolean = False
                    ' A count of 0 or less skips OCR and returns Failure.
                    Dim iPages As Integer = EZTwain.PagesInFile(path)
                    Dim hDib As IntPtr
                    If (iPages > 0) Then
                        Try
                            ' The output file name ends in ".pdf", so EZTwain writes the
                            ' recognized pages as a PDF.
                            EZTwain.SetFileAppendFlag(True)
                            EZTwain.SetPdfCreator("Melranex OCR Server")
                            EZTwain.BeginMultipageFile(strDestTempMultiTiffile)

                            Try
                                While (pg < iPages)
                                    ' Pages are indexed from 0 here, unlike GdPicture's numbering
                                    ' from 1; a zero handle stops the loop and marks the file
                                    ' failed.
                                    hDib = EZTwain.DIB_LoadPage(path, pg)
                                    ' Pumps the thread's message queue between pages.
                                    System.Windows.Forms.Application.DoEvents()
                                    If (hDib = IntPtr.Zero) Then
                                        blnError = True
                                        Exit While
                                    Else
                                        ' A positive result means text was recognized, and the
                                        ' text layer is queued for the page; either way the page
                                        ' image is written, so the output keeps the same page
                                        ' count.
                                        If (EZTwain.OCR_RecognizeDib(hDib) > 0) Then
                                            EZTwain.OCR_WriteTextToPDF()
                                            EZTwain.DibWritePage(hDib)
                                        Else
                                            EZTwain.DibWritePage(hDib)
                                        End If
                                    End If
                                    pg = pg + 1
                                    ' Each DIB is freed after writing; the zero-handle exit leaves
                                    ' the loop before this line.
                                    EZTwain.DIB_Free(hDib)
                                End While
                            Catch ex As Exception
                                blnError = True
                                WriteLogOCR(ex.ToString())
                            End Try
                            ' Always ends the multipage file, even after an error, so the
                            ' temporary PDF is closed before the optimizer opens it.
                            EZTwain.EndMultipageFile()
                            blnpdfoptimize = True
                            If (blnpdfoptimize = True) Then
                                ' Optimizes the temporary PDF in place; a failure there is logged
                                ' inside PDFOptimize and does not fail the file.
                                PDFOptimize(strDestTempMultiTiffile, m_Inst, m_pxcInst)
                            End If

                            If (blnError = True) Then
                                ' Only a path ending in ".TIF" is deleted, which keeps the
                                ' downloaded source PDF on disk when an error occurs.
                                If (IO.File.Exists(path) And path.ToUpper(Cl_En).EndsWith(".TIF")) Then IO.File.Delete(path)
                                Return OCR.Failure
                            Else
                                If OCR_Register = False Then
                                    OCR_FileCount += 1S
                                End If
                                ' Turns the TIFF name back into the PDF name, e.g. "...\F1.tif"
                                ' becomes "...\F1.PDF"; Windows file names are case-insensitive,
                                ' so this matches the downloaded ".pdf".
                                path = Mid(path, 1, Len(path) - 3) + "PDF"
                                fleSize = My.Computer.FileSystem.GetFileInfo(strDestTempMultiTiffile).Length

                                ' The version record is made before the file on disk is replaced.
                                If Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("OCRVerNot") = False Then
                                    If valOCR = OCR.Import OrElse valOCR = OCR.ReOCR Then
                                        Addversion4(fleId)
                                    End If
                                End If

                                ' Swap: the original is renamed to "_old.PDF", e.g. "...\F1.PDF"
                                ' becomes "...\F1_old.PDF", and the temporary OCR output is copied
                                ' into its place, with short pauses between file operations.
                                File.Move(path, String.Format("{0}_old.PDF", Mid(path, 1, Len(path) - 4)))
                                System.Threading.Thread.Sleep(10)
                                File.Copy(strDestTempMultiTiffile, path, True)
                                System.Threading.Thread.Sleep(10)

                                ' Both the renamed original and the intermediate TIFF are removed
                                ' once the new PDF is in place.
                                IO.File.Delete(String.Format("{0}_old.PDF", Mid(path, 1, Len(path) - 4)))
                                IO.File.Delete(Mid(path, 1, Len(path) - 3) + "tif")

                                WriteLogOCR("Done successfully")

                                OCR_File = OCR.OCRed
                            End If
                        Catch ex As Exception
                            WriteLogOCR(ex.ToString)
                            OCR_File = OCR.Failure
                        End Try
                    Else
                        WriteLogOCR("File pagecount is zero")
                        OCR_File = OCR.Failure
                    End If
                End If
            Catch ex As Exception
                WriteLogOCR(ex.ToString)
                OCR_File = OCR.Failure
            Finally
                OptimizeMemory()
            End Try
        End If
    End Function
    ''' <summary>
    ''' Reduces image data in a PDF file in place with the optimizer plugin's operation. With no As
    ''' clause it returns Object: Nothing on success and OCR.Failure boxed on failure, and no caller
    ''' in this class uses the result.
    ''' </summary>
    Function PDFOptimize(ByVal strfilepath As String, ByRef m_Inst As PDFXEdit.PXV_Inst, ByRef m_pxcInst As PDFXEdit.IPXC_Inst)
        PDFOptimize = Nothing
        Dim IniPath As String = Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) + "\Melranex\settings.dat"
        Try

            ' The optimize operation id comes from the PDFOptimizer plugin loaded in
            ' InitPDFControl.
            Const OCROP1 = "op.document.optimize"
            Dim OCRopID = m_Inst.Str2ID(OCROP1)
            Dim pOp As PDFXEdit.IOperation
            pOp = m_Inst.CreateOp(OCRopID)
            Dim pInput As PDFXEdit.CoAUX_Cab
            pInput = pOp.Params.Root.Item("Input")
            Dim pPDFNam As PDFXEdit.IAFS_Name
            pPDFNam = DirectCast(m_Inst.GetExtension("AFS"), PDFXEdit.IAFS_Inst).DefaultFileSys.StringToName(strfilepath, 0, Nothing)
            Dim pPDFDoc As PDFXEdit.IPXC_Document
            pPDFDoc = DirectCast(m_Inst.GetExtension("PXC"), PDFXEdit.IPXC_Inst).OpenDocumentFrom(pPDFNam)
            Dim pNode As PDFXEdit.ICabNode
            pNode = pInput
            ' This operation takes its input as a list, so the document is added as a child node
            ' instead of being set as a single value.
            pNode.Add().v = pPDFDoc
            Dim pImages As PDFXEdit.CoAUX_Cab
            pImages = pOp.Params.Root.Item("Options").Item("Images")
            ' Image processing is enabled, and ReducedOnly is set alongside it.
            pImages.Item("Enabled").v = True
            pImages.Item("ReducedOnly").v = True
            Dim pComp As PDFXEdit.CoAUX_Cab
            pComp = pImages.Item("Comp")
            ' The colour and greyscale JPEG quality settings are given as numbers.
            pComp.Item("Color.JPEGQuality").v = 3
            pComp.Item("Grayscale.JPEGQuality").v = 0
            ' The document is closed before rethrowing, so the Catch below only logs and does not
            ' leave the file open.
            Try
                pOp.Do()
            Catch
                pPDFDoc.Close(0&)
                Throw
            End Try
            ' Writes the optimized document over the same file it was opened from.
            pPDFDoc.WriteTo(pPDFNam)
            pPDFDoc.Close(0&)
        Catch ex As Exception
            WriteLogOCR(ex.ToString())
            WriteLogOCR("Optimize failed")
            Dim auxInst As PDFXEdit.IAUX_Inst
            auxInst = DirectCast(m_Inst.GetExtension("AUX"), PDFXEdit.IAUX_Inst)
            WriteLogOCR("auxInst created")

            Dim bsMsg As String
            bsMsg = auxInst.FormatHRESULT(ex.HResult, 0)
            WriteLogOCR("aux msg:" & bsMsg)
            ' Callers ignore this value, so an optimize failure never changes an OCR result.
            Return OCR.Failure
        Finally
            ' The working set is trimmed whether the optimization succeeded or failed.
            OptimizeMemory()
        End Try
    End Function
    ''' <summary>
    ''' OCRs a TIFF into a PDF saved next to it, with the same base name, and deletes the TIFF on
    ''' success; a path not ending in .tif or .tiff returns the default 0.
    ''' </summary>
    Public Function OCR_File_Tif(ByVal path As String, ByVal fleId As String, ByRef m_Inst As PDFXEdit.PXV_Inst, ByRef m_pxcInst As PDFXEdit.IPXC_Inst) As Int16

        ' The same engine choice as OCR_File, read per call.
        Dim blnpdfexchangeforocr As Boolean = CType(objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='PDFXCHANGE_FOROCR'"), Boolean)
        WriteLogOCR("blnpdfexchangeforocr(OCR_File_Tif)=" & blnpdfexchangeforocr)
        If blnpdfexchangeforocr = True Then
            Try
                If (path.EndsWith(".tif", StringComparison.OrdinalIgnoreCase) OrElse path.EndsWith(".tiff", StringComparison.OrdinalIgnoreCase)) Then
                    WriteLogOCR("PDFX:OCR File Start: " & path)

                    ' E.g. "D:\work\F1.tiff" gives "D:\work\F1.pdf"; UpdateContainerTiftTPdf opens
                    ' FILEID plus ".Pdf", which matches on a case-insensitive file system.
                    Dim pdfpath As String = IO.Path.GetDirectoryName(path) & "\" & IO.Path.GetFileNameWithoutExtension(path) & ".pdf"
                    ' The image-to-document operation first turns every TIFF page into a PDF page.
                    Dim ImgOpID = m_Inst.Str2ID("op.imagesToDoc")
                    Dim pOp1 As PDFXEdit.IOperation
                    pOp1 = m_Inst.CreateOp(ImgOpID)
                    Dim pInput1 As PDFXEdit.CoAUX_Cab
                    pInput1 = pOp1.Params.Root.Item("Input")
                    Dim pImageNam As PDFXEdit.IAFS_Name
                    pImageNam = DirectCast(m_Inst.GetExtension("AFS"), PDFXEdit.IAFS_Inst).DefaultFileSys.StringToName(path, 0, Nothing)
                    Dim pNode As PDFXEdit.ICabNode
                    pNode = pInput1
                    pNode.Add().v = pImageNam
                    Dim pOptions1 As PDFXEdit.CoAUX_Cab
                    pOptions1 = pOp1.Params.Root.Item("Options")
                    pOp1.Do()
                    Dim pDoc As PDFXEdit.IPXC_Document
                    ' The first output item is the new document, cast from its Unknown interface.
                    pDoc = DirectCast(pOp1.Params.Root.Item("Output").Item(CType(0, Object)).Unknown, PDFXEdit.IPXC_Document)
                    pDoc.WriteToFile(pdfpath)
                    WriteLogOCR("file converted to pdf")
                    pDoc.Close()

                    ' OCRPages is run here without OCRNoTextPagesOnly, on a PDF built only from
                    ' images.
                    Const OCROP1 = "op.document.OCRPages"
                    Dim OCRopID = m_Inst.Str2ID(OCROP1)
                    Dim pOp As PDFXEdit.IOperation
                    pOp = m_Inst.CreateOp(OCRopID)
                    Dim pInput As PDFXEdit.CoAUX_Cab
                    pInput = pOp.Params.Root.Item("Input")
                    Dim pPDFNam As PDFXEdit.IAFS_Name
                    pPDFNam = DirectCast(m_Inst.GetExtension("AFS"), PDFXEdit.IAFS_Inst).DefaultFileSys.StringToName(pdfpath, 0, Nothing)
                    Dim pPDFDoc As PDFXEdit.IPXC_Document
                    pPDFDoc = DirectCast(m_Inst.GetExtension("PXC"), PDFXEdit.IPXC_Inst).OpenDocumentFrom(pPDFNam)
                    WriteLogOCR("pdf file loaded")
                    pInput.v = pPDFDoc
                    Dim pOptions As PDFXEdit.CoAUX_Cab
                    pOptions = pOp.Params.Root.Item("Options")
                    pOptions.Item("OutputType").v = (0)
                    Try
                        pOp.Do()
                    Catch
                        pPDFDoc.Close(0&)
                        Throw
                    End Try
                    WriteLogOCR("OCR operation done")
                    pPDFDoc.WriteTo(pPDFNam)
                    pPDFDoc.Close()
                    blnpdfoptimize = True
                    If (blnpdfoptimize = True) Then
                        WriteLogOCR("Optimization operation start")
                        PDFOptimize(pdfpath, m_Inst, m_pxcInst)
                        WriteLogOCR("Optimization operation done")
                    End If

                    ' Counted toward the trial limit only while unregistered.
                    If OCR_Register = False Then
                        OCR_FileCount += 1S
                    End If
                    fleSize = My.Computer.FileSystem.GetFileInfo(pdfpath).Length
                    WriteLogOCR("PDFX: Done successfully")
                    Try
                        ' A failed delete of the TIFF is logged but does not fail the conversion.
                        IO.File.Delete(path)
                        WriteLogOCR("PDFX: tiff file deleted successfully")
                    Catch ex As Exception
                        WriteLogOCR("PDFX: tiff file not deleted due to:" & ex.ToString())
                    End Try

                    OCR_File_Tif = OCR.OCRed
                End If
            Catch ex As Exception
                WriteLogOCR(ex.ToString)
                OCR_File_Tif = OCR.Failure
                ' The HRESULT is formatted through the AUX extension for the log; the result stays
                ' Failure.
                WriteLogOCR(CType(m_Inst.GetExtension("AUX"), PDFXEdit.IAUX_Inst).FormatHRESULT(ex.HResult, 0))
                OCR_File_Tif = OCR.Failure
            End Try
        Else
            Try
                Dim hDib As IntPtr
                Dim pg As Integer = 0
                ' This EZTwain path mirrors the one in OCR_File but reads the downloaded TIFF
                ' directly, with no GdPicture rendering.
                EZTwain.LogFile(0) 'disable the log file
                If (path.EndsWith(".tif", StringComparison.OrdinalIgnoreCase) OrElse path.EndsWith(".tiff", StringComparison.OrdinalIgnoreCase)) Then
                    WriteLogOCR("OCR File Start: " & path)

                    ' Kept so the source TIFF can be deleted after path is rewritten to the PDF
                    ' name.
                    Dim strDestMultiTiffile As String = path
                    ' The same fixed temporary PDF as OCR_File uses, with the same
                    ' one-run-at-a-time effect.
                    Dim strDestTempMultiTiffile As String = System.IO.Path.GetTempPath() & "Melranex_Temp.pdf"
                    If File.Exists(strDestTempMultiTiffile) Then
                        Try
                            File.Delete(strDestTempMultiTiffile)
                        Catch ex As Exception
                            WriteLogOCR(ex.ToString())
                            If ex.Message.Contains(My.Resources.ErrMessage1) Then
                                EZTwain.EndMultipageFile()
                                File.Delete(strDestTempMultiTiffile)
                            End If
                        End Try
                    End If

                    EZTwain.OCR_SetEngineKey(OCR_key)
                    Dim blnError As Boolean = False
                    ' A count of 0 or less fails the file without OCR.
                    Dim iPages As Integer = EZTwain.PagesInFile(path)
                    If (iPages > 0) Then
                        Try
                            EZTwain.SetFileAppendFlag(True)
                            EZTwain.SetPdfCreator("Melranex ezOCR")
                            EZTwain.BeginMultipageFile(strDestTempMultiTiffile)

                            Try
                                While (pg < iPages)
                                    hDib = EZTwain.DIB_LoadPage(path, pg)
                                    System.Windows.Forms.Application.DoEvents()
                                    If (hDib = IntPtr.Zero) Then
                                        blnError = True
                                        Exit While
                                    Else
                                        If (EZTwain.OCR_RecognizeDib(hDib) > 0) Then
                                            EZTwain.OCR_WriteTextToPDF()
                                            EZTwain.DibWritePage(hDib)
                                        Else
                                            EZTwain.DibWritePage(hDib)
                                        End If
                                    End If
                                    pg = pg + 1
                                    EZTwain.DIB_Free(hDib)
                                End While
                            Catch ex As Exception
                                blnError = True
                                WriteLogOCR(ex.ToString())
                            End Try
                            ' Ended even after an error, so the temporary file is closed before
                            ' optimizing.
                            EZTwain.EndMultipageFile()
                            blnpdfoptimize = True
                            If (blnpdfoptimize = True) Then
                                PDFOptimize(strDestTempMultiTiffile, m_Inst, m_pxcInst)
                            End If

                            If (blnError = True) Then
                                ' On error the downloaded TIFF copy is deleted; StartInexing then
                                ' marks the row Failure.
                                If (IO.File.Exists(path)) Then IO.File.Delete(path)
                                Return OCR.Failure
                            Else
                                If OCR_Register = False Then
                                    OCR_FileCount += 1S
                                End If
                                fleSize = My.Computer.FileSystem.GetFileInfo(strDestTempMultiTiffile).Length
                                ' ".tif" drops three characters and ".tiff" drops four, e.g.
                                ' "F1.tiff" becomes "F1.PDF"; ".tiff" does not end in ".tif", so
                                ' it reaches the second test.
                                If path.EndsWith(".tif", StringComparison.OrdinalIgnoreCase) Then
                                    path = Mid(path, 1, Len(path) - 3) + "PDF"
                                ElseIf path.EndsWith(".tiff", StringComparison.OrdinalIgnoreCase) Then
                                    path = Mid(path, 1, Len(path) - 4) + "PDF"
                                End If

                                ' Any PDF already at that name is removed before the temporary
                                ' output is copied there.
                                If (IO.File.Exists(path)) Then
                                    IO.File.Delete(path)
                                End If
                                File.Copy(strDestTempMultiTiffile, path, True)
                                ' The source TIFF is deleted once its PDF exists.
                                If File.Exists(strDestMultiTiffile) Then
                                    File.Delete(strDestMultiTiffile)
                                End If
                                WriteLogOCR("Done successfully")
                                OCR_File_Tif = OCR.OCRed
                            End If
                        Catch ex As Exception
                            WriteLogOCR(ex.ToString)
                            OCR_File_Tif = OCR.Failure
                        End Try
                    Else
                        WriteLogOCR("File pagecount is zero")
                        OCR_File_Tif = OCR.Failure
                    End If
                End If
            Catch ex As Exception
                WriteLogOCR(ex.ToString)
                OCR_File_Tif = OCR.Failure
            Finally
                OptimizeMemory()
            End Try
        End If
    End Function
    ''' <summary>
    ''' True when any page has non-blank text; False when none has or the load fails; after an
    ''' exception it logs and returns the default False.
    ''' </summary>
    Public Function fileImage_Text(ByVal path As String) As Boolean
        Dim intimage As Integer
        Try
            If gdPicPdf.LoadFromFile(path, False) = 0 Then 'Load PDF document from local path
                For pdfPageNumber As Integer = 1 To gdPicPdf.GetPageCount() 'Browses the PDF pages and check if one of them have a text or not
                    gdPicPdf.SelectPage(pdfPageNumber)
                    ' Stops at the first page with text, closing the document before returning.
                    If gdPicPdf.GetPageText().Trim <> "" Then
                        gdPicPdf.CloseDocument()
                        Return True
                    End If
                Next pdfPageNumber
            End If
            ' Also reached after a failed load, so CloseDocument runs in that case too.
            gdPicPdf.CloseDocument()
            Return False
        Catch ex As Exception
            WriteLogOCR(ex.ToString())
        End Try
    End Function
    ''' <summary>
    ''' Returns the highest resolution among the page's embedded images, taking the larger of each image's
    ''' horizontal and vertical value. For example, images at 300x300 and 200x400 give 400. Returns
    ''' 0 when there are no images or after an exception. A separate GdPicturePDF is used, so the
    ''' document open in gdPicPdf and its selected page stay as they are.
    ''' </summary>
    Public Function GetFileDPI(ByVal path As String, ByVal page As Int16) As Integer
        Dim dpiRes As Single = 0
        Dim horizontalDPI As Single
        Dim verticalDPI As Single
        Dim hPDF1 As New GdPicture10.GdPicturePDF

        Try
            hPDF1.LoadFromFile(path, False)
            hPDF1.SelectPage(page)

            For nodePos As Integer = 1 To hPDF1.GetPageImageCount()

                Dim intImage As Integer = hPDF1.ExtractPageImage(nodePos)
                If intImage <> 0 Then
                    horizontalDPI = oGdPictureImaging.GetHorizontalResolution(intImage)
                    verticalDPI = oGdPictureImaging.GetVerticalResolution(intImage)
                    If horizontalDPI >= verticalDPI Then
                        If horizontalDPI > dpiRes Then dpiRes = horizontalDPI
                    Else
                        If verticalDPI > dpiRes Then dpiRes = verticalDPI
                    End If
                    oGdPictureImaging.ReleaseGdPictureImage(intImage)
                End If
            Next
            hPDF1.CloseDocument()
            hPDF1.Dispose()
            ' CInt rounds the Single, e.g. 299.7 gives 300; both documents' resources are released
            ' before returning.
            Return CInt(dpiRes)
        Catch ex As Exception
            WriteLogOCR(ex.ToString())
            hPDF1.CloseDocument()
            hPDF1.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Writes a multipage TIFF next to the PDF, with the last three characters replaced by "tif";
    ''' it returns True once every page has been tried, False when the PDF does not load, and the
    ''' default False after an exception.
    ''' </summary>
    Public Function ConvertPDFtoTif(ByVal Path As String, ByVal reOCR As Boolean) As Boolean
        ' A local imaging object hides the shared field and is licensed on its own below.
        Dim oGdPictureImaging As New GdPicture10.GdPictureImaging()
        Dim intNewImage As Integer
        '' version 4 code start
        Dim intimage As Integer
        Dim intDPI As Integer
        Dim status As GdPicture10.GdPictureStatus = 0

        Try
            Dim originalfilepath As String = Path
            ' E.g. "...\F1.pdf" gives "...\F1.tif".
            Dim strDestMultiTiffile As String = Mid(originalfilepath, 1, Len(originalfilepath) - 3) + "tif"
            oGdPictureImaging.SetLicenseNumber("YOUR_GDPICTURE_LICENSE_KEY")

            If (gdPicPdf.LoadFromFile(originalfilepath, False) = 0) Then
                For intPage As Integer = 1 To gdPicPdf.GetPageCount
                    ' Once any TIFF call returns a non-zero status, the remaining pages are
                    ' skipped but the method still returns True; a page that cannot be selected is
                    ' skipped too.
                    If status = 0 AndAlso gdPicPdf.SelectPage(intPage) = 0 Then
                        ' With reOCR, a page with text renders at its image DPI with a floor of
                        ' 200, e.g. 150 becomes 200; otherwise the image count decides.
                        If reOCR Then
                            If gdPicPdf.GetPageText().Trim <> "" Then
                                intDPI = GetFileDPI(Path, intPage)
                                intDPI = IIf(intDPI < 200, 200, intDPI)
                                intNewImage = gdPicPdf.RenderPageToGdPictureImage(intDPI, intPage <> 0)
                            Else
                                If gdPicPdf.GetPageImageCount() = 1 Then
                                    intNewImage = gdPicPdf.ExtractPageImage(1)
                                ElseIf gdPicPdf.GetPageImageCount() = 0 Then

                                    intNewImage = gdPicPdf.RenderPageToGdPictureImage(300, intPage <> 0)
                                Else
                                    intDPI = GetFileDPI(Path, intPage)
                                    intDPI = IIf(intDPI < 200, 200, intDPI)
                                    intNewImage = gdPicPdf.RenderPageToGdPictureImage(intDPI, intPage <> 0)
                                End If
                            End If
                        Else
                            ' One image is taken as-is without rendering, no image renders at 300
                            ' dpi, and several images render at the image DPI with a floor of 200.
                            If gdPicPdf.GetPageImageCount() = 1 Then
                                intNewImage = gdPicPdf.ExtractPageImage(1)
                            ElseIf gdPicPdf.GetPageImageCount() = 0 Then
                                intNewImage = gdPicPdf.RenderPageToGdPictureImage(300, intPage <> 0)
                            Else
                                intDPI = GetFileDPI(Path, intPage)
                                intDPI = IIf(intDPI < 200, 200, intDPI)
                                intNewImage = gdPicPdf.RenderPageToGdPictureImage(intDPI, intPage <> 0)
                            End If
                        End If
                        ' The first page's image owns the multipage TIFF; later pages are appended
                        ' and released at once.
                        If (intPage = 1) Then
                            intimage = intNewImage
                            status = oGdPictureImaging.TiffSaveAsMultiPageFile(intimage, strDestMultiTiffile, GdPicture10.TiffCompression.TiffCompressionAUTO)
                        Else
                            status = oGdPictureImaging.TiffAddToMultiPageFile(intimage, intNewImage)
                            oGdPictureImaging.ReleaseGdPictureImage(intNewImage)
                        End If
                    End If
                Next intPage
                ' Closing the owner handle finishes the TIFF file before the PDF is closed.
                oGdPictureImaging.TiffCloseMultiPageFile(intimage)
                oGdPictureImaging.ReleaseGdPictureImage(intimage)
                gdPicPdf.CloseDocument()
                Return True
            Else
                ' The load status was non-zero, so no TIFF was started.
                WriteLogOCR("Convert PDFto Tiff: .DisplayFromPDFHandle(hPDF) return false : " & Path)
                Return False
            End If
        Catch ex As Exception
            ' An exception logs and returns the default False; the PDF is not closed on this path.
            WriteLogOCR(ex.ToString())
        End Try
        '' version 4 code end
    End Function
    ''' <summary>
    ''' Decides the licence state from the decrypted OFLAG value and sets OCR_FileCount to match;
    ''' comparisons are case-insensitive under Option Compare Text. E.g. "ONE" with Opcnt decrypting
    ''' to "42" returns False with 58 files left, while "TWO", an unknown value or any exception
    ''' returns False with the count at 100, which blocks processing.
    ''' </summary>
    Public Function IsRegister() As Boolean
        Try
            ' OFLAG is read from a separate registry key, not the server key used elsewhere.
            Dim OCR_TYPE As String = CType(Registry.LocalMachine.OpenSubKey("Software\SYSDSBK").GetValue("OFLAG"), String)
            Dim ofalg As String = DecryptString(OCR_TYPE)
            ' Only this branch falls through to load the saved count below; the return value is
            ' already set to False.
            If ofalg = "ONE" Then
                IsRegister = False
            ElseIf ofalg = "TWO" Then
                ' A count of 100 blocks StartInexing at once.
                OCR_FileCount = 100
                Return False
            ElseIf ofalg = "THREE" Then
                Dim destrbuf As String = CType(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("OCRKey"), String)
                ' The stored OCR key is decrypted with the volume serial from GetCpuid; any
                ' non-blank result counts as registered.
                destrbuf = DecryptString(destrbuf, cpuID)
                If destrbuf IsNot Nothing AndAlso Trim(destrbuf) <> "" Then
                    Return True
                Else
                    OCR_FileCount = 100
                    Return False
                End If
            Else
                OCR_FileCount = 100
                Return False
            End If

            ' A missing Opcnt value or text that does not decrypt to a number throws and lands in
            ' the Catch, which sets the count to 100.
            OCR_FileCount = CType(DecryptString(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("Opcnt").ToString), Int16)
        Catch ex As Exception
            WriteLogOCR(ex.ToString())
            ' A count of 100 on any failure means a broken licence state blocks processing instead
            ' of allowing it.
            OCR_FileCount = 100
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Calls the NEWFILEVERSION procedure for the file, with operation "OCR", status "NEWVERSION"
    ''' and user "UR0000". OCR_File calls it before the OCRed bytes replace the document; failures
    ''' are only logged, so OCR continues either way.
    ''' </summary>
    Public Sub Addversion4(ByVal destFileid As String)
        Dim arrParams As New ArrayList
        Dim arrvalue As New ArrayList
        Dim arrSqlDbType As New ArrayList
        Dim arrLengths As New ArrayList
        Dim arrReturn As New ArrayList
        Dim arrDataType As New ArrayList
        Try

            ' An empty source id is sent; only the destination id comes from the caller.
            Dim strSrcFileID As String = ""

            arrParams.Add("OPERATION")
            arrvalue.Add("OCR")
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.Char)
            arrLengths.Add(10)

            arrParams.Add("FILE_STATUS")
            arrvalue.Add("NEWVERSION")
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.Char)
            arrLengths.Add(10)

            arrParams.Add("SRCFILEID")
            arrvalue.Add(strSrcFileID)
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.Char)
            arrLengths.Add(15)


            arrParams.Add("DESTFILEID")
            arrvalue.Add(destFileid)
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.Char)
            arrLengths.Add(10)

            arrParams.Add("CURRENTUSER")
            arrvalue.Add("UR0000")
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.Char)
            arrLengths.Add(6)


            arrParams.Add("SAVEASEXTNAME")
            arrvalue.Add(DBNull.Value)
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.NVarChar)
            arrLengths.Add(0)

            arrParams.Add("SAVEASDOCUMENT")
            arrvalue.Add(DBNull.Value)
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.VarBinary)
            arrLengths.Add(0)

            arrParams.Add("UPDATEDDOCUMENT")
            arrvalue.Add(DBNull.Value)
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.VarBinary)
            arrLengths.Add(0)


            ' The six ArrayLists are parallel, so index i in each describes the same parameter,
            ' and entries must be added in the same order.
            objDB.storeProcedureNonQuery("NEWFILEVERSION", arrParams, arrvalue, arrSqlDbType, arrReturn, arrDataType, arrLengths)

            arrParams.Clear()
            arrvalue.Clear()
            arrSqlDbType.Clear()
            arrDataType.Clear()
            arrLengths.Clear()
            arrReturn.Clear()
        Catch ex As Exception
            WriteLogOCR(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Builds and initializes the PDF-XChange instance, takes its PXC extension and loads the two
    ''' plugins the OCR and optimize operations come from; on failure it logs the exception and its
    ''' formatted HRESULT.
    ''' </summary>
    Private Sub InitPDFControl(ByRef m_Inst As PDFXEdit.PXV_Inst, ByRef m_pxcInst As PDFXEdit.IPXC_Inst)
        Try
            Dim pIni As PDFXEdit.IString = Nothing

            Dim bsLicense As String = "YOUR_PDFXCHANGE_LICENSE_KEY"
            Dim IniPath As String = Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) + "\Melranex\settings.dat"
            ' The instance must be created on the worker thread, which OnStart set to
            ' single-threaded apartment.
            m_Inst = New PDFXEdit.PXV_Inst
            If IniPath.Length <> 0 Then
                pIni = m_Inst.CreateString(IniPath)
            End If
            ' Initialized with the licence text and the settings file path as a PDF-XChange
            ' string.
            m_Inst.Init(Nothing, bsLicense, pIni)

            m_pxcInst = DirectCast(m_Inst.GetExtension("PXC"), PDFXEdit.IPXC_Inst)
            WriteLogOCR("Plugin start loading -OCRPlugin")
            ' Plugins are added between StartLoadingPlugins and FinishLoadingPlugins, from
            ' Common\Plugins.x86 under the executable's folder.
            m_Inst.StartLoadingPlugins()
            m_Inst.AddPluginFromFile(System.Windows.Forms.Application.StartupPath & "\Common\Plugins.x86\OCRPlugin.pvp")
            WriteLogOCR("plugin finished loading -OCRPlugin")
            WriteLogOCR("Plugin start loading -PDFOptimizer")
            m_Inst.AddPluginFromFile(System.Windows.Forms.Application.StartupPath & "\Common\Plugins.x86\PDFOptimizer.pvp")
            m_Inst.FinishLoadingPlugins()
            WriteLogOCR("plugin finished loading  -PDFOptimizer")

        Catch ex As Exception
            WriteLogOCR(ex.ToString)
            WriteLogOCR(CType(m_Inst.GetExtension("AUX"), PDFXEdit.IAUX_Inst).FormatHRESULT(ex.HResult, 0))

        End Try
    End Sub
    ''' <summary>
    ''' Runs one batch on an open connection: up to four passes of 25 PDF rows each, then an
    ''' optional pass of 25 TIFF rows; it closes the connection and clears the running flag when
    ''' done.
    ''' </summary>
    Private Sub StartInexing()
        Dim ds As New DataSet
        Try
            ' Runs only while registered or under 100 counted files; otherwise the
            ' trial-completion step runs and nothing is processed.
            If OCR_Register = True OrElse (OCR_Register = False AndAlso OCR_FileCount < 100) Then
                ' Pass j selects OCR_FLAG 3, 1, 5 and 12 in turn; each pass has its own Try, so an
                ' error drops the rest of that pass and the loop moves on to the next.
                For j As Int16 = 0 To 3
                    Try
                        ' When OCRPDFImports is False, only the pass for flag 3 is skipped.
                        If Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("OCRPDFImports") = False AndAlso j = 0 Then Continue For
                        ds.Clear()
                        Select Case j
                            Case 0
                                ' The Convert/CInt wrapper just puts the number into the query
                                ' text, e.g. "OCR_FLAG=3".
                                objDB.cmdDataset("SELECT TOP 25 FILEID,FILENAME FROM CONTAINER WHERE OCR_FLAG=" & CInt(Convert.ToInt16(3)) & " AND  UPPER(DBO.GETFILEEXTENSION(FILENAME,0))='PDF'  AND FILEDELETEFLAG != 'Y' ", ds, "OCR")
                            Case 1
                                objDB.cmdDataset("SELECT TOP 25 FILEID,FILENAME FROM CONTAINER WHERE OCR_FLAG=" & CInt(Convert.ToInt16(1)) & " AND  UPPER(DBO.GETFILEEXTENSION(FILENAME,0))='PDF' AND FILEDELETEFLAG != 'Y' ", ds, "OCR")
                            Case 2
                                objDB.cmdDataset("SELECT TOP 25 FILEID,FILENAME FROM CONTAINER WHERE OCR_FLAG=" & CInt(Convert.ToInt16(5)) & " AND  UPPER(DBO.GETFILEEXTENSION(FILENAME,0))='PDF' AND FILEDELETEFLAG != 'Y' ", ds, "OCR")
                            Case 3
                                objDB.cmdDataset("SELECT TOP 25 FILEID,FILENAME FROM CONTAINER WHERE OCR_FLAG=" & CInt(Convert.ToInt16(12)) & " AND  UPPER(DBO.GETFILEEXTENSION(FILENAME,0))='PDF' AND FILEDELETEFLAG != 'Y' ", ds, "OCR")
                        End Select
                        ' ds is cleared before each pass, so the table holds only that pass's
                        ' rows.
                        For Each dr As DataRow In ds.Tables("OCR").Rows

                            ' Once the limit is reached partway through a batch, every remaining
                            ' row is skipped, and the trial step runs again for each one.
                            If OCR_Register = False AndAlso OCR_FileCount >= 100 Then
                                OCR_TrialCompleted()
                                Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("Opcnt", EncryptString(100, "ENCRYPTION_KEY"))
                                Continue For
                            End If

                            If (dr("FILEID") IsNot DBNull.Value) Then
                                ' OCRINPROCESS records the FILEID now being worked on; it is
                                ' cleared after each row, even when the download fails.
                                objDB.cmdExecuteNonQuery(String.Format("UPDATE SERVERSETTINGS SET TAGVAL='TRUE',TAGPARAM='{0}' WHERE TAGNAME='OCRINPROCESS'", dr("FILEID")))
                                ' Set to 10 before any work; a row left at 10 after a failure is
                                ' not picked up again by these queries, which only select 3, 1, 5
                                ' and 12.
                                objDB.cmdExecuteNonQuery(String.Format("UPDATE CONTAINER SET OCR_FLAG={0} WHERE FILEID ='{1}'", Convert.ToInt16(10), dr("FILEID")))
                                ' strExt must be set before DownloadFile and the calls after it,
                                ' which build the local name from it.
                                strExt = Path.GetExtension(CStr(dr("FILENAME")))
                                ' The local file is "working folder\FILEID" plus strExt, e.g.
                                ' "...\F000000001.pdf".
                                If DownloadFile(CStr(dr("FILEID"))) Then
                                    ' The query already filters on a PDF extension, but a row
                                    ' whose name does not end in ".pdf" is marked 9 without OCR.
                                    If (strExt.EndsWith(".pdf", StringComparison.OrdinalIgnoreCase)) Then
                                        fleSize = 0
                                        ' Passes 0 and 3 run as Import (3), pass 1 as Scan (1),
                                        ' and pass 2 as ReOCR (5) with reOCR True.
                                        Select Case j
                                            Case 0, 3
                                                valOCR = OCR_File(String.Format("{0}\{1}{2}", strPhysicalLoc, dr("FILEID"), strExt), Convert.ToInt16(3), CType(dr("FILEID"), String), False, m_Inst, m_pxcInst)
                                            Case 1
                                                valOCR = OCR_File(String.Format("{0}\{1}{2}", strPhysicalLoc, dr("FILEID"), strExt), Convert.ToInt16(1), CType(dr("FILEID"), String), False, m_Inst, m_pxcInst)
                                            Case 2
                                                valOCR = OCR_File(String.Format("{0}\{1}{2}", strPhysicalLoc, dr("FILEID"), strExt), Convert.ToInt16(5), CType(dr("FILEID"), String), True, m_Inst, m_pxcInst)
                                        End Select

                                        ' Outcome mapping: DigiSign sets flag 11, Failure sets 6,
                                        ' OCRed stores the new document, and any other result,
                                        ' such as TextBase or NotdoOCRImport, is written as the
                                        ' flag itself.
                                        If valOCR = OCR.DigiSign Then
                                            objDB.cmdExecuteNonQuery(String.Format("UPDATE CONTAINER SET OCR_FLAG={0},DIGISIGN={1} WHERE FILEID ='{2}'", Convert.ToInt16(11), 1, dr("FILEID")))
                                        ElseIf valOCR = OCR.Failure Then
                                            objDB.cmdExecuteNonQuery(String.Format("UPDATE CONTAINER SET OCR_FLAG={0} WHERE FILEID ='{1}'", Convert.ToInt16(6), dr("FILEID")))
                                        Else
                                            ' In passes 0, 2 and 3 the stored document gets the
                                            ' automatic version note; a Scan result in pass 1 is
                                            ' stored without it.
                                            If (j = 0 OrElse j = 2 OrElse j = 3) AndAlso valOCR = OCR.OCRed Then
                                                UpdateContainer(CType(dr("FILEID"), String), False)
                                            Else
                                                If valOCR = OCR.OCRed Then
                                                    UpdateContainer(CType(dr("FILEID"), String), True)
                                                Else
                                                    objDB.cmdExecuteNonQuery(String.Format("UPDATE CONTAINER SET OCR_FLAG={0} WHERE FILEID ='{1}'", Convert.ToInt16(valOCR), dr("FILEID")))
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' Any extension other than PDF ends as OtherThanPDF (9).
                                        objDB.cmdExecuteNonQuery(String.Format("UPDATE CONTAINER SET OCR_FLAG={0} WHERE FILEID ='{1}'", Convert.ToInt16(9), dr("FILEID")))
                                    End If

                                    WriteLogOCR("before delete :" & dr("FILEID"))
                                    ' The local copy is deleted after UpdateContainer has read it;
                                    ' DelteFile also uses strExt, which still belongs to this row.
                                    DelteFile(CType(dr("FILEID"), String))
                                    ' Saving after each file means a crash loses at most the
                                    ' current file's count.
                                    If OCR_Register = False Then Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("Opcnt", EncryptString(CInt(OCR_FileCount), "ENCRYPTION_KEY"))
                                End If
                                ' Runs whether or not the download succeeded.
                                objDB.cmdExecuteNonQuery("UPDATE SERVERSETTINGS SET TAGVAL='FALSE',TAGPARAM=NULL WHERE TAGNAME='OCRINPROCESS'")
                            End If
                        Next
                    Catch ex As Exception
                        WriteLogOCR(ex.ToString())

                    End Try
                Next
                ' The TIFF pass runs only when the TIFFTOPDF registry value is True.
                If Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("TIFFTOPDF") = True Then
                    Dim ds1 As New DataSet

                    ' Picks TIFF rows at flag 2 (NotdoOCRImport); FOLDERID is fetched for the
                    ' renamed file.
                    objDB.cmdDataset("SELECT TOP 25 FILEID,FILENAME,FOLDERID FROM CONTAINER WHERE (OCR_FLAG=" & CInt(Convert.ToInt16(2)) & " ) AND (UPPER(DBO.GETFILEEXTENSION(FILENAME,0))='TIFF' OR UPPER(DBO.GETFILEEXTENSION(FILENAME,0))='TIF')", ds1, "TIFOCR")
                    For Each dr As DataRow In ds1.Tables("TIFOCR").Rows

                        If OCR_Register = False AndAlso OCR_FileCount >= 100 Then
                            OCR_TrialCompleted()
                            Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("Opcnt", EncryptString(100, "ENCRYPTION_KEY"))
                            Continue For
                        End If
                        If dr("FILEID") IsNot DBNull.Value Then
                            objDB.cmdExecuteNonQuery(String.Format("UPDATE SERVERSETTINGS SET TAGVAL='TRUE',TAGPARAM='{0}' WHERE TAGNAME='OCRINPROCESS'", dr("FILEID")))
                            objDB.cmdExecuteNonQuery(String.Format("UPDATE CONTAINER SET OCR_FLAG={0} WHERE FILEID ='{1}'", Convert.ToInt16(10), dr("FILEID")))
                            strExt = Path.GetExtension(CStr(dr("FILENAME")))
                            If DownloadFile(CStr(dr("FILEID"))) Then

                                ' OCR_File_Tif deletes the TIFF itself, so this pass does not call
                                ' DelteFile.
                                valOCR = OCR_File_Tif(String.Format("{0}\{1}{2}", strPhysicalLoc, dr("FILEID"), strExt), CType(dr("FILEID"), String), m_Inst, m_pxcInst)
                                If valOCR = OCR.Failure Then
                                    objDB.cmdExecuteNonQuery(String.Format("UPDATE CONTAINER SET OCR_FLAG={0} WHERE FILEID ='{1}'", Convert.ToInt16(6), dr("FILEID")))
                                Else
                                    If valOCR = OCR.OCRed Then
                                        ' The stored name becomes the original base name plus
                                        ' ".Pdf", e.g. "scan.tif" becomes "scan.Pdf", and its
                                        ' uniqueness is checked against FOLDERID in
                                        ' UpdateContainerTiftTPdf.
                                        UpdateContainerTiftTPdf(CType(dr("FILEID"), String), Path.GetFileNameWithoutExtension(CStr(dr("FILENAME"))) & ".Pdf", CType(dr("FOLDERID"), String))
                                    End If

                                End If
                                If OCR_Register = False Then Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("Opcnt", EncryptString(CInt(OCR_FileCount), "ENCRYPTION_KEY"))
                            End If
                            objDB.cmdExecuteNonQuery("UPDATE SERVERSETTINGS SET TAGVAL='FALSE',TAGPARAM=NULL WHERE TAGNAME='OCRINPROCESS'")
                        End If
                    Next
                    ds1.Dispose()

                End If
                objDB.MemoryRefresh()
            Else
                OCR_TrialCompleted()
            End If
            ds.Dispose()

            OptimizeMemory()
            ' Closed after every batch; the polling loop opens it again before the next batch.
            objDB.closeConnection()

        Catch ex As Exception
            WriteLogOCR(ex.ToString())
        Finally
            blnIndexingIsRunning = False
        End Try
    End Sub
    ''' <summary>
    ''' Per-page retry flag used by OCR_File: set by the first failure on a page and cleared when a
    ''' page succeeds.
    ''' </summary>
    Dim blnExceptionOccur As Boolean
    ''' <summary>
    ''' Deletes "working folder\FILEID" plus strExt, so strExt must still be the extension of the
    ''' row being finished; a failure is only logged.
    ''' </summary>
    Public Sub DelteFile(ByVal strFileID As String)
        Try
            System.IO.File.Delete(strPhysicalLoc & "\" & strFileID & strExt)
        Catch ex As Exception
            WriteLogOCR(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Stores the PDF produced by OCR_File_Tif in the row and renames it to the PDF name; the local
    ''' PDF is deleted after a successful update.
    ''' </summary>
    Public Sub UpdateContainerTiftTPdf(ByVal strFileID As String, ByVal strDBFileName As String, ByVal ParentID As String)
        Try
            Dim bitFile As Byte() = GetBytesFromFile(strPhysicalLoc & "\" & strFileID & ".Pdf")
            If bitFile IsNot Nothing Then
                Dim arrParams As New ArrayList
                Dim arrvalue As New ArrayList
                Dim arrSqlDbType As ArrayList = New ArrayList()
                Dim arrLength As ArrayList = New ArrayList()
                Dim strQuery As String
                ' FILESIZE comes from the fleSize field, set by OCR_File_Tif, and DBO.FILEMAXNAME
                ' receives the new name, the folder id and '1' to derive the stored FILENAME.
                strQuery = "UPDATE CONTAINER SET OCR_FLAG=" & CInt(OCR.OCRed) & ",FILESIZE=" & Me.fleSize.ToString() & ",DOCUMENT=@1,FILENAME= DBO.FILEMAXNAME(@2,@3,'1'),DOCUMENTEXTENSION='Pdf'  WHERE FILEID =@4"
                ' Parameter names "1" to "4" match @1 to @4 in the query, and the four lists are
                ' kept in step.
                arrParams.Add("1")
                arrvalue.Add(bitFile)
                arrSqlDbType.Add(SqlDbType.VarBinary)
                arrLength.Add(bitFile.Length)

                arrParams.Add("2")
                arrvalue.Add(strDBFileName)
                arrSqlDbType.Add(SqlDbType.NVarChar)
                arrLength.Add(strDBFileName.Length)

                arrParams.Add("3")
                arrvalue.Add(ParentID)
                arrSqlDbType.Add(SqlDbType.Char)
                arrLength.Add(ParentID.Length)

                arrParams.Add("4")
                arrvalue.Add(strFileID)
                arrSqlDbType.Add(SqlDbType.Char)
                arrLength.Add(strFileID.Length)

                objDB.cmdExecuteNonQuery(strQuery, arrParams, arrvalue, arrSqlDbType, arrLength)
                arrParams.Clear()
                arrvalue.Clear()
                arrSqlDbType.Clear()
                arrLength.Clear()
                ' Deleted only after the update has run.
                IO.File.Delete(strPhysicalLoc & "\" & strFileID & ".Pdf")
            End If
        Catch ex As Exception
            WriteLogOCR(ex.ToString())
        End Try
    End Sub


    ''' <summary>
    ''' Creates a new CONTAINER row with NEWFILE, status "KEEPBOTH", copying the existing file's
    ''' metadata and properties, with the local OCRed PDF as its document and the name changed to
    ''' ".Pdf". The source row must exist, or Rows(0) throws and the error is only logged.
    ''' </summary>
    Public Sub InsertNewFile(ByVal strFileID As String)
        Try
            Dim dsDest As New DataSet
            Dim dsProperties As New DataSet
            ' The file id is put straight into the query text.
            objDB.cmdDataset("SELECT FILENAME,FILEDESC,FOLDERID,VERSIONNOTE,THUMBNAIL,NOTES,LINKTO,PAGECOUNT,SECTIONID,SECURITYID,AUDITID,PROFID,FILECREATEDDATE,FILEMODIFIEDDATE,FILEACCESSEDDATE FROM CONTAINER WHERE FILEID='" & strFileID & "'", dsDest)
            objDB.cmdDataset("SELECT PROPERTYID,PROPERTYVALUE FROM FILEPROPERTIES WHERE FILEID='" & strFileID & "'", dsProperties)
            Dim ds As New DataSet

            arrParam = New ArrayList
            arrValue = New ArrayList

            Dim arrSqlDbType As New ArrayList
            Dim arrLengths As New ArrayList
            Dim arrReturn As New ArrayList
            Dim arrDataType As New ArrayList

            arrParam.Add("OPERATION")
            arrValue.Add("IMPORT")
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.VarChar)
            arrLengths.Add(10)

            arrParam.Add("FILE_STATUS")
            arrValue.Add("KEEPBOTH")
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.VarChar)
            arrLengths.Add(10)

            arrParam.Add("SRCFLID")
            arrValue.Add(DBNull.Value)
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.Char)
            arrLengths.Add(15)

            arrParam.Add("FID")
            ' Every metadata value comes from the first row of the source query.
            arrValue.Add(dsDest.Tables(0).Rows(0)("FOLDERID"))
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.Char)
            arrLengths.Add(10)

            arrParam.Add("FNAME")
            ' E.g. "report.tif" becomes "report.Pdf".
            arrValue.Add(Path.GetFileNameWithoutExtension(CStr(dsDest.Tables(0).Rows(0)("FILENAME"))) & ".Pdf")
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.NVarChar)
            arrLengths.Add(255)

            arrParam.Add("FDESC")
            Dim strfledesc As String = String.Empty
            arrValue.Add(dsDest.Tables(0).Rows(0)("FILEDESC"))
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.NVarChar)
            arrLengths.Add(500)

            arrParam.Add("FSIZE")
            arrValue.Add(fleSize)
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.Float)
            arrLengths.Add(8)

            arrParam.Add("UID")
            arrValue.Add("UR0000")
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.Char)
            arrLengths.Add(6)

            arrParam.Add("VERNOTE")
            arrValue.Add(dsDest.Tables(0).Rows(0)("VERSIONNOTE"))
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.NVarChar)
            arrLengths.Add(255)

            arrParam.Add("THUMBNAIL")
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.VarBinary)
            arrValue.Add(dsDest.Tables(0).Rows(0)("THUMBNAIL"))
            ' The length is read by casting the thumbnail to a byte array.
            arrLengths.Add(DirectCast(dsDest.Tables(0).Rows(0)("THUMBNAIL"), Byte()).Length)

            arrParam.Add("NOTES")
            arrValue.Add(dsDest.Tables(0).Rows(0)("NOTES"))
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.NVarChar)
            If (IsDBNull(dsDest.Tables(0).Rows(0)("NOTES"))) Then
                arrLengths.Add(0)
            Else
                arrLengths.Add(dsDest.Tables(0).Rows(0)("NOTES").ToString().Length)
            End If

            arrParam.Add("LINKTO")
            arrValue.Add(dsDest.Tables(0).Rows(0)("LINKTO"))
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.Char)
            arrLengths.Add(10)

            arrParam.Add("PAGECOUNT")
            arrValue.Add(dsDest.Tables(0).Rows(0)("PAGECOUNT"))
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.Int)
            arrLengths.Add(4)

            arrParam.Add("OCRFLAG")
            arrValue.Add(OCR.OCRed)
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.SmallInt)
            arrLengths.Add(2)

            arrParam.Add("SECTIONID")
            arrValue.Add(dsDest.Tables(0).Rows(0)("SECTIONID"))
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.Char)
            arrLengths.Add(10)

            arrParam.Add("SEID")
            arrValue.Add(dsDest.Tables(0).Rows(0)("SECURITYID"))
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.Char)
            arrLengths.Add(10)

            arrParam.Add("ATID")
            arrValue.Add(dsDest.Tables(0).Rows(0)("AUDITID"))
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.Char)
            arrLengths.Add(10)

            arrParam.Add("USERPROFILEDECISION")
            arrValue.Add("1")
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.Char)
            arrLengths.Add(10)

            arrParam.Add("PROFILEID")
            arrValue.Add(dsDest.Tables(0).Rows(0)("PROFID"))
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.Char)
            arrLengths.Add(6)

            arrParam.Add("PROPERTYIDS")
            ' Property ids are joined, each followed by a comma, e.g. P1 and P2 give "P1,P2,".
            If dsProperties.Tables(0).Rows.Count > 0 Then
                Dim strProperties As String = String.Empty

                For Each dr As Data.DataRow In dsProperties.Tables(0).Rows
                    strProperties = strProperties & dr("PROPERTYID") & ","
                Next
                arrValue.Add(strProperties)
            Else
                arrValue.Add(DBNull.Value)
            End If

            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.VarChar)
            arrLengths.Add(1000)


            arrParam.Add("PROPERTYVALS")

            If dsProperties.Tables(0).Rows.Count > 0 Then
                Dim strPropValPass As String = String.Empty
                Dim strPropValuesBlank As String = String.Empty

                For Each dr As Data.DataRow In dsProperties.Tables(0).Rows
                    ' Values are trimmed and each followed by "♠", e.g. "A" and "B" give "A♠B♠".
                    strPropValPass = strPropValPass & dr("PROPERTYVALUE").ToString().Trim() & "♠"
                    strPropValuesBlank = strPropValuesBlank & "♠"
                Next
                ' When every value is blank, the joined text equals the run of separators, e.g.
                ' "♠♠" for two properties, and DBNull is sent instead.
                If strPropValuesBlank = strPropValPass Then
                    arrValue.Add(DBNull.Value)
                Else
                    arrValue.Add(strPropValPass)
                End If
            Else
                arrValue.Add(DBNull.Value)
            End If


            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.NVarChar)
            arrLengths.Add(1000)

            arrParam.Add("CREATEDDATE")
            arrValue.Add(dsDest.Tables(0).Rows(0)("FILECREATEDDATE"))
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.DateTime)
            arrLengths.Add(8)

            arrParam.Add("MODIFIEDDATE")
            arrValue.Add(dsDest.Tables(0).Rows(0)("FILEMODIFIEDDATE"))
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.DateTime)
            arrLengths.Add(8)

            arrParam.Add("ACCESSEDDATE")
            arrValue.Add(dsDest.Tables(0).Rows(0)("FILEACCESSEDDATE"))
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.DateTime)
            arrLengths.Add(8)

            arrParam.Add("FILEID")
            arrValue.Add(DBNull.Value)
            ' Direction 3 equals ParameterDirection.InputOutput; the value produced for this
            ' parameter is read back from arrReturn(0) below.
            arrSqlDbType.Add(3)
            arrDataType.Add(SqlDbType.Char)
            arrLengths.Add(10)

            arrParam.Add("DOCUMENT")
            Dim bitFile As Byte() = GetBytesFromFile(strPhysicalLoc & "\" & strFileID & ".Pdf")
            arrValue.Add(bitFile)
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.VarBinary)
            arrLengths.Add(bitFile.Length)

            arrParam.Add("DOCUMENTTYPE")
            arrValue.Add("0")
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.Char)
            arrLengths.Add(1)

            arrParam.Add("BASEDATE")
            arrValue.Add(DBNull.Value)
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.DateTime)
            arrLengths.Add(8)

            arrParam.Add("DISPOSITIONDATE")
            arrValue.Add(DBNull.Value)
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.DateTime)
            arrLengths.Add(8)

            arrParam.Add("SERIESID")
            arrValue.Add(DBNull.Value)
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.Char)
            arrLengths.Add(10)

            arrParam.Add("CUSTFIELDIDS")
            arrValue.Add(DBNull.Value)
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.VarChar)
            arrLengths.Add(0)

            arrParam.Add("CUSTFIElDVALUES")
            arrValue.Add(DBNull.Value)
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.NVarChar)
            arrLengths.Add(0)

            arrParam.Add("HOLDTYPE")
            arrValue.Add(DBNull.Value)
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.VarChar)
            arrLengths.Add(0)

            arrParam.Add("HOLDREASON")
            arrValue.Add(DBNull.Value)
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.NVarChar)
            arrLengths.Add(0)

            arrParam.Add("VOLUME")
            arrValue.Add(DBNull.Value)
            arrSqlDbType.Add(1)
            arrDataType.Add(SqlDbType.Float)
            arrLengths.Add(0)

            objDB.storeProcedureNonQuery("NEWFILE", arrParam, arrValue, arrSqlDbType, arrReturn, arrDataType, arrLengths)


            ' The new row's id is the first entry the procedure call put in arrReturn.
            Dim newFileID As String = arrReturn(0).ToString()

            dsDest.Dispose()
            dsProperties.Dispose()
            arrParam.Clear()
            arrValue.Clear()
            arrSqlDbType.Clear()
            arrReturn.Clear()
            arrDataType.Clear()
            arrLengths.Clear()
            ' The local PDF is removed after its bytes were sent.
            If IO.File.Exists(strPhysicalLoc & "\" & strFileID & ".Pdf") Then
                IO.File.Delete(strPhysicalLoc & "\" & strFileID & ".Pdf")
            End If
        Catch ex As Exception
            WriteLogOCR(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the stored document with the local OCRed file and sets flag 7, VERSIONOWNER
    ''' "UR0000" and FILESIZE from fleSize; when no bytes are read it sets Failure instead.
    ''' </summary>
    Public Sub UpdateContainer(ByVal strFileID As String, ByVal blnScan As Boolean)
        Dim strVernote As String
        strVernote = "Automatic version created by OCR process"

        Try
            Dim bitFile As Byte() = GetBytesFromFile(strPhysicalLoc & "\" & strFileID & strExt)
            If bitFile IsNot Nothing Then
                Dim arrParams As New ArrayList
                Dim arrvalue As New ArrayList
                Dim arrSqlDbType As ArrayList = New ArrayList()
                Dim arrLength As ArrayList = New ArrayList()
                Dim strQuery As String
                ' blnScan False also writes the automatic version note; a Scan result leaves
                ' VERSIONNOTE unchanged.
                If (blnScan = False) Then
                    strQuery = "UPDATE CONTAINER SET OCR_FLAG=" & CInt(OCR.OCRed) & ",VERSIONOWNER='UR0000', VERSIONNOTE='" & strVernote & "',FILESIZE=" & Me.fleSize.ToString() & ",DOCUMENT=@1 WHERE FILEID =@2"
                Else
                    strQuery = "UPDATE CONTAINER SET OCR_FLAG=" & CInt(OCR.OCRed) & ",VERSIONOWNER='UR0000', FILESIZE=" & Me.fleSize.ToString() & ",DOCUMENT=@1 WHERE FILEID =@2"
                End If
                arrParams.Add("1")
                arrvalue.Add(bitFile)
                arrSqlDbType.Add(SqlDbType.VarBinary)
                arrLength.Add(bitFile.Length)

                arrParams.Add("2")
                arrvalue.Add(strFileID)
                arrSqlDbType.Add(SqlDbType.Char)
                arrLength.Add(strFileID.Length)

                objDB.cmdExecuteNonQuery(strQuery, arrParams, arrvalue, arrSqlDbType, arrLength)
                arrParams.Clear()
                arrvalue.Clear()
                arrSqlDbType.Clear()
                arrLength.Clear()

            Else
                ' Reached only when GetBytesFromFile returns Nothing.
                objDB.cmdExecuteNonQuery(String.Format("UPDATE CONTAINER SET OCR_FLAG={0} WHERE FILEID ='{1}'", CInt(OCR.Failure), strFileID))
            End If
        Catch ex As Exception
            WriteLogOCR(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Writes the stored document for the id to "working folder\id" plus strExt and returns whether
    ''' it succeeded; the folder is created when missing.
    ''' </summary>
    Public Function DownloadFile(ByVal strFileName As String) As Boolean
        Try
            If Not Directory.Exists(strPhysicalLoc.ToString()) Then
                System.IO.Directory.CreateDirectory(strPhysicalLoc.ToString())
            End If
            ' A leftover file has its attributes cleared so a read-only flag cannot block the
            ' delete before the new file is created.
            If System.IO.File.Exists(strPhysicalLoc & "\" & strFileName.ToString() & strExt) Then
                File.SetAttributes(strPhysicalLoc.ToString() & "\" & strFileName.ToString() & strExt, FileAttributes.Normal)
                File.Delete(strPhysicalLoc.ToString() & "\" & strFileName.ToString() & strExt)
            End If
            ' CreateNew fails if the file still exists, so the delete above must succeed first.
            Dim fileDownload As FileStream = New FileStream(strPhysicalLoc.ToString() & "\" & strFileName.ToString() & strExt, FileMode.CreateNew, FileAccess.Write)

            ' ReadFromFileStream closes and disposes the stream in all cases, so it is not closed
            ' here.
            DownloadFile = ReadFromFileStream(fileDownload, strFileName, "0")

        Catch excPath As Exception
            WriteLogOCR(excPath.ToString())
            DownloadFile = False
        End Try

    End Function
    ''' <summary>
    ''' Copies a stored document into the open stream and returns True on success; small files come
    ''' in one read, larger ones in 1 MiB chunks, and the stream is disposed in Finally on every
    ''' path.
    ''' </summary>
    Public Function ReadFromFileStream(ByRef FileDownload As FileStream, ByVal strFileID As String, ByVal INIT As String) As Boolean
        Dim MAXBUFFERSIZE As Long = 1024 * 1024
        Dim ds As New DataSet
        Dim streamlength As Long
        Dim blob() As Byte
        Dim arrParams As New ArrayList
        Dim arrvalue As New ArrayList
        Dim arrSqlDbType As New ArrayList
        Dim arrReturn As New ArrayList
        Dim arrLength As New ArrayList
        Dim strQuery As String = String.Empty
        Try
            WriteLogOCR("Reading fileid:" & strFileID)

            ' The size comes from DBO.GET_FILESIZE with INIT and the id put straight into the
            ' query text.
            streamlength = CType(objDB.cmdExecuteScalar("SELECT DBO.GET_FILESIZE('" & INIT & "','" & strFileID & "')"), Long)
            WriteLogOCR("File size:" & streamlength)
            ' A zero-length document returns True with an empty file on disk.
            If streamlength = 0 Then
                Return True
            End If
            ' 104857600 bytes is 100 MiB; at or under that size the whole document is read in one
            ' call.
            If streamlength <= 104857600 Then
                arrParams.Add("INIT")
                ' The single-read path sends INIT plus 6, e.g. "0" becomes "6", while the chunked
                ' path sends INIT unchanged.
                arrvalue.Add((CDbl(INIT) + 6.0).ToString())
                arrSqlDbType.Add(1)
                arrReturn.Add(SqlDbType.Char)
                arrLength.Add(1)

                arrParams.Add("FID")
                arrvalue.Add(strFileID)
                arrSqlDbType.Add(1)
                arrReturn.Add(SqlDbType.VarChar)
                arrLength.Add(strFileID.Length)

                arrParams.Add("FILEOFFSET")
                arrvalue.Add(0)
                arrSqlDbType.Add(1)
                arrReturn.Add(SqlDbType.BigInt)
                arrLength.Add(1)

                arrParams.Add("LENGTHOFDATA")
                arrvalue.Add(streamlength)
                arrSqlDbType.Add(1)
                arrReturn.Add(SqlDbType.Int)
                arrLength.Add(streamlength)

                ds = objDB.storeProcedureDataset("READFROMFILESTREAM", arrParams, arrvalue, Nothing, arrSqlDbType, arrReturn, arrLength)
                blob = DirectCast(ds.Tables(0).Rows(0)(0), Byte())
                FileDownload.Write(blob, 0, blob.Length)
                FileDownload.Close()
                arrParams.Clear()
                arrvalue.Clear()
                arrSqlDbType.Clear()
                arrReturn.Clear()
                arrLength.Clear()
                ds.Clear()
            Else
                ' Offsets start at 1, e.g. for 104857700 bytes there are 100 full chunks starting
                ' at 1, 1048577 and so on, then a last chunk at 104857601.
                For start As Long = 1 To streamlength Step MAXBUFFERSIZE

                    ' A full chunk is used while start plus 1 MiB does not go past the length;
                    ' otherwise the remainder is read.
                    If start + MAXBUFFERSIZE <= streamlength Then
                        arrParams.Add("INIT")
                        arrvalue.Add(INIT.ToString())
                        arrSqlDbType.Add(1)
                        arrReturn.Add(SqlDbType.Char)
                        arrLength.Add(1)

                        arrParams.Add("FID")
                        arrvalue.Add(strFileID)
                        arrSqlDbType.Add(1)
                        arrReturn.Add(SqlDbType.VarChar)
                        arrLength.Add(strFileID.Length)

                        arrParams.Add("FILEOFFSET")
                        arrvalue.Add(start)
                        arrSqlDbType.Add(1)
                        arrReturn.Add(SqlDbType.BigInt)
                        arrLength.Add(start)

                        arrParams.Add("LENGTHOFDATA")
                        arrvalue.Add(MAXBUFFERSIZE)
                        arrSqlDbType.Add(1)
                        arrReturn.Add(SqlDbType.Int)
                        arrLength.Add(MAXBUFFERSIZE)

                        ds = objDB.storeProcedureDataset("READFROMFILESTREAM", arrParams, arrvalue, Nothing, arrSqlDbType, arrReturn, arrLength)
                        blob = DirectCast(ds.Tables(0).Rows(0)(0), Byte())
                        FileDownload.Write(blob, 0, blob.Length)
                        arrParams.Clear()
                        arrvalue.Clear()
                        arrSqlDbType.Clear()
                        arrReturn.Clear()
                        arrLength.Clear()
                        ds.Clear()
                    Else
                        arrParams.Add("INIT")
                        arrvalue.Add(INIT.ToString())
                        arrSqlDbType.Add(1)
                        arrReturn.Add(SqlDbType.Char)
                        arrLength.Add(1)

                        arrParams.Add("FID")
                        arrvalue.Add(strFileID)
                        arrSqlDbType.Add(1)
                        arrReturn.Add(SqlDbType.VarChar)
                        arrLength.Add(strFileID.Length)

                        arrParams.Add("FILEOFFSET")
                        arrvalue.Add(start)
                        arrSqlDbType.Add(1)
                        arrReturn.Add(SqlDbType.BigInt)
                        arrLength.Add(0)

                        arrParams.Add("LENGTHOFDATA")
                        ' The last chunk's length is length minus start plus 1, e.g. 104857700 -
                        ' 104857601 + 1 = 100 bytes.
                        arrvalue.Add(streamlength - start + 1)
                        arrSqlDbType.Add(1)
                        arrReturn.Add(SqlDbType.Int)
                        arrLength.Add(0)

                        ds = objDB.storeProcedureDataset("READFROMFILESTREAM", arrParams, arrvalue, Nothing, arrSqlDbType, arrReturn, arrLength)
                        blob = DirectCast(ds.Tables(0).Rows(0)(0), Byte())
                        FileDownload.Write(blob, 0, blob.Length)
                        ' The stream is closed after the last chunk; Finally disposes it again on
                        ' every path.
                        FileDownload.Close()
                        arrParams.Clear()
                        arrvalue.Clear()
                        arrSqlDbType.Clear()
                        arrReturn.Clear()
                        arrLength.Clear()
                        ds.Clear()
                    End If
                Next
            End If
            Return True

        Catch excPath As UnauthorizedAccessException
            WriteLogOCR(excPath.ToString)
            ' In the service, show_error is False, so no message box is shown.
            If show_error Then MsgBox(excPath.ToString)
            Return False
        Catch ex As Exception
            WriteLogOCR(ex.ToString)
            WriteLogOCR("Exception thrown in fileid:" & strFileID)
            Return False
        Finally
            ' Finally releases the dataset and the file handle even after a failure, so a later
            ' DownloadFile can delete the file.
            ds.Dispose()
            blob = Nothing


            FileDownload.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Reads a whole file into an array sized to its length; File.OpenRead throws for a missing
    ''' file, and the caller's Catch handles that.
    ''' </summary>
    Public Shared Function GetBytesFromFile(ByVal fullFilePath As String) As Byte()
        Dim fs As FileStream = File.OpenRead(fullFilePath)
        Try

            ' New Byte(n - 1) makes an array of exactly n bytes, e.g. a 1000-byte file gives
            ' indices 0 to 999.
            Dim bytes As Byte() = New Byte(fs.Length - 1) {}
            fs.Read(bytes, 0, System.Convert.ToInt64(fs.Length))
            fs.Close()
            Return bytes

        Finally
            fs.Close()
        End Try
    End Function
    ''' <summary>
    ''' Called when the trial limit is reached: with OFLAG "THREE" it checks registration again, so
    ''' a key entered after start is used; otherwise it moves the flag to "TWO". An unregistered
    ''' result sets the count to 100 and saves it, and sets OCRENABLE to 2 in the SETTING table.
    ''' </summary>
    Public Sub OCR_TrialCompleted()

        Try
            Dim OCR_TYPE As String = CType(Registry.LocalMachine.OpenSubKey("Software\SYSDSBK").GetValue("OFLAG"), String)
            Dim ofalg As String = DecryptString(OCR_TYPE)
            ' Case-insensitive under Option Compare Text.
            If ofalg = "THREE" Then
                ' Updates the shared registration flag, so the next row in StartInexing sees a
                ' newly registered key.
                OCR_Register = IsRegister()
                If OCR_Register = False Then
                    OCR_FileCount = 100
                    Dim destrbuf As String = EncryptString("100", "ENCRYPTION_KEY")
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("Opcnt", destrbuf)
                    objDB.cmdExecuteNonQuery("UPDATE SETTING SET OCRENABLE = 2")
                End If
            Else
                ' Any value other than "THREE" becomes "TWO", which IsRegister later treats as
                ' unregistered with the count at 100.
                OCR_TYPE = EncryptString("TWO", "ENCRYPTION_KEY")
                Registry.LocalMachine.OpenSubKey("Software\SYSDSBK", True).SetValue("OFLAG", OCR_TYPE)
                OCR_FileCount = 100
                Dim destrbuf As String = EncryptString("100", "ENCRYPTION_KEY")
                Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("Opcnt", destrbuf)
                objDB.cmdExecuteNonQuery("UPDATE SETTING SET OCRENABLE = 2")

            End If
        Catch ex As Exception
            WriteLogOCR(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Asks Windows to trim the process's working set after each file; failures are ignored.
    ''' </summary>
    Public Sub OptimizeMemory()
        Try
            ' Passing -1 for both the minimum and the maximum tells SetProcessWorkingSetSize to
            ' remove as many pages as possible from the working set.
            SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess.Handle, New IntPtr(-1), New IntPtr(-1))
        Catch ex As Exception
        End Try
    End Sub
End Class
