' Holds program-wide state and helpers shared by the rest of the program. These cover edition and
' reseller flags that pick window titles and feature switches, size-rotated text logs, routing of
' file extensions to viewers, string and date cleanup, AES and PBKDF2 helpers, a license-date
' check, and an XML list of read-only files queued for deletion. All state lives in module fields,
' so every caller sees the same flags. setEnterpriseSB, NFR and blnUltimate decide what the title
' properties return, and FillGDPictureSupoortedExtensions must run before the extension checks can
' classify anything. Many helpers catch their own exceptions, log them, show them while show_error
' is True, and return Nothing, False or a default value instead of throwing. EncryptString picks a
' fixed IV for its default IV text, and the decrypt functions pick the same IV for an empty one,
' so both sides must use matching IV text.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Security.Cryptography
Imports DevExpress.Utils.Helpers
Imports System.Data.SqlClient

Public Module ModMain
    ''' <summary>
    ''' Culture that CanConvertPDFWhileCheckIn uses to upper-case extensions, fixed to en-US so
    ''' casing does not follow the user's regional settings. lnCulture is a constant, so using it
    ''' above its declaration is fine.
    ''' </summary>
    Public Cl_En As New CultureInfo(lnCulture, True)
    ''' <summary>
    ''' Switch read by many catch blocks here: while True, a caught exception is also shown to the
    ''' user in a message box after it is logged.
    ''' </summary>
    Public show_error As Boolean = True
    Public Const lnCulture As String = "en-US"
    ''' <summary>
    ''' Title texts returned by the title properties below. Each has a plain form and a reseller
    ''' (_NFR) form, and the client texts append the localized client resource text.
    ''' </summary>
    Private _strDVTitleClient As String = "Melranex SB " & My.Resources.Client
    Private _strDVTitleClient_NFR As String = "Melranex SB " & My.Resources.Client & " – NOT FOR SALE"
    Private _strdvTitleClientEnt As String = "Melranex Ent. " & My.Resources.Client
    Private _strDVTitleClientEnt_NFR As String = "Melranex Ent. " & My.Resources.Client & " – NOT FOR SALE"
    Private _strDVTitleLongClient As String = "Melranex Small Business " & My.Resources.Client
    Private _strDVTitleLongClient_NFR As String = "Melranex Small Business " & My.Resources.Client & ": RESELLER COPY – NOT FOR SALE"
    Private _strDVTitleLongClientEnt As String = "Melranex Enterprise " & My.Resources.Client
    Private _strDVTitleLongClientEnt_NFR As String = "Melranex Enterprise " & My.Resources.Client & ": RESELLER COPY – NOT FOR SALE"
    Private _strDVTitleUltimateClient As String = "Melranex Ultimate " & My.Resources.Client
    Private _strDVTitleUltimateClient_NFR As String = "Melranex Ultimate " & My.Resources.Client & ": RESELLER COPY – NOT FOR SALE"
    Private _strDVTitleServer As String = "Melranex SB"
    Private _strDVTitleServer_NFR As String = "Melranex SB: RESELLER COPY – NOT FOR SALE"
    Private _strDVTitleServerEnt As String = "Melranex Ent."
    Private _strDVTitleServerEnt_NFR As String = "Melranex Ent.: RESELLER COPY – NOT FOR SALE"
    Private _strDVTitleLongServer As String = "Melranex Small Business - " & My.Resources.Server_Manager
    Private _strDVTitleLongServer_NFR As String = "Melranex Small Business - " & My.Resources.Server_Manager & ": RESELLER COPY – NOT FOR SALE"
    Private _strDVTitleLongServerEnt As String = "Melranex Enterprise - " & My.Resources.Server_Manager
    Private _strDVTitleLongServerEnt_NFR As String = "Melranex Enterprise - " & My.Resources.Server_Manager & ": RESELLER COPY – NOT FOR SALE"
    Private _strDVTitleUltimateServer As String = "Melranex Ultimate - " & My.Resources.Server_Manager
    Private _strDVTitleUltimateServer_NFR As String = "Melranex Ultimate - " & My.Resources.Server_Manager & ": RESELLER COPY – NOT FOR SALE"
    Private _strGalbeRioTitle As String = "Melranex SB"
    Private _strGalbeRioTitle_NFR As String = "Melranex SB – NOT FOR SALE"
    Private _strGalbeRioTitleEnt As String = "Melranex Ent."
    Private _strGalbeRioTitleEnt_NFR As String = "Melranex Ent. – NOT FOR SALE"
    Private _strGalbeRioTitleUltimate As String = "Melranex Ultimate"
    Private _strGalbeRioTitleUltimate_NFR As String = "Melranex Ultimate – NOT FOR SALE"
    Private _strDVTitleRetnetion As String = "Melranex " & My.Resources.Rentention
    Private _strDVTitleRetnetion_NFR As String = "Melranex " & My.Resources.Rentention & " – NOT FOR SALE"
    Public strDVTitleWeb As String = "Melranex Web"
    ''' <summary>
    ''' Reseller-copy flag behind NFR. When True, every title property returns its _NFR text. It
    ''' starts False.
    ''' </summary>
    Private blnNFR As Boolean = False
    ''' <summary>
    ''' Only the reseller flag matters for this title; the edition flags do not change it. The
    ''' property has no declared type, so it returns an Object.
    ''' </summary>
    Public ReadOnly Property strDVTitleRetnetion
        Get
            If blnNFR = False Then
                Return _strDVTitleRetnetion
            Else
                Return _strDVTitleRetnetion_NFR
            End If
        End Get
    End Property
    ''' <summary>
    ''' Choice order: blnUltimate wins over blnEnterpriseEdition, and blnNFR then picks the reseller
    ''' text within the chosen edition. For example, Ultimate False, Enterprise True and NFR True
    ''' return _strGalbeRioTitleEnt_NFR.
    ''' </summary>
    Public ReadOnly Property strGalbeRioTitle
        Get
            If blnUltimate = True Then
                If blnNFR = False Then
                    Return _strGalbeRioTitleUltimate
                Else
                    Return _strGalbeRioTitleUltimate_NFR
                End If
            Else
                If blnNFR = False Then
                    ' IIf evaluates both branches before choosing, which costs nothing here
                    ' because both are plain fields.
                    Return IIf(blnEnterpriseEdition = True, _strGalbeRioTitleEnt, _strGalbeRioTitle)
                Else
                    Return IIf(blnEnterpriseEdition = True, _strGalbeRioTitleEnt_NFR, _strGalbeRioTitle_NFR)
                End If
            End If
        End Get
    End Property
    ''' <summary>
    ''' Uses the same choice order as strGalbeRioTitle. This property is typed String, so callers
    ''' get a String without any conversion.
    ''' </summary>
    Public ReadOnly Property strDVTitleClient As String
        Get
            If blnUltimate = True Then
                If blnNFR = False Then
                    Return _strDVTitleUltimateClient
                Else
                    Return _strDVTitleUltimateClient_NFR
                End If
            Else
                If blnNFR = False Then
                    Return IIf(blnEnterpriseEdition = True, _strdvTitleClientEnt, _strDVTitleClient)
                Else
                    Return IIf(blnEnterpriseEdition = True, _strDVTitleClientEnt_NFR, _strDVTitleClient_NFR)
                End If
            End If
        End Get
    End Property
    ''' <summary>
    ''' Long client title. Under Ultimate it returns the same texts as strDVTitleClient; only the
    ''' Small Business and Enterprise editions have separate long client forms.
    ''' </summary>
    Public ReadOnly Property strDVTitleLongClient
        Get
            If blnUltimate = True Then
                If blnNFR = False Then
                    Return _strDVTitleUltimateClient
                Else
                    Return _strDVTitleUltimateClient_NFR
                End If
            Else
                If blnNFR = False Then
                    Return IIf(blnEnterpriseEdition = True, _strDVTitleLongClientEnt, _strDVTitleLongClient)
                Else
                    Return IIf(blnEnterpriseEdition = True, _strDVTitleLongClientEnt_NFR, _strDVTitleLongClient_NFR)
                End If
            End If
        End Get
    End Property
    ''' <summary>
    ''' Short server title. Under Ultimate it reuses the _strGalbeRioTitleUltimate texts rather than
    ''' a server-specific field.
    ''' </summary>
    Public ReadOnly Property strDVTitleServer
        Get
            If blnUltimate = True Then
                If blnNFR = False Then
                    Return _strGalbeRioTitleUltimate
                Else
                    Return _strGalbeRioTitleUltimate_NFR
                End If
            Else
                If blnNFR = False Then
                    Return IIf(blnEnterpriseEdition = True, _strDVTitleServerEnt, _strDVTitleServer)
                Else
                    Return IIf(blnEnterpriseEdition = True, _strDVTitleServerEnt_NFR, _strDVTitleServer_NFR)
                End If
            End If
        End Get
    End Property
    ''' <summary>
    ''' Long server title. It is the only server title with its own Ultimate texts, which carry the
    ''' localized server-manager resource text.
    ''' </summary>
    Public ReadOnly Property strDVTitleLongServer
        Get
            If blnUltimate = True Then
                If blnNFR = False Then
                    Return _strDVTitleUltimateServer
                Else
                    Return _strDVTitleUltimateServer_NFR
                End If
            Else
                If blnNFR = False Then
                    Return IIf(blnEnterpriseEdition = True, _strDVTitleLongServerEnt, _strDVTitleLongServer)
                Else
                    Return IIf(blnEnterpriseEdition = True, _strDVTitleLongServerEnt_NFR, _strDVTitleLongServer_NFR)
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Upper-case, dot-less extensions that are routed to ViewerType.GDViewer. The list is empty
    ''' until FillGDPictureSupoortedExtensions runs, so lookups made before that return False.
    ''' </summary>
    Dim arrExtension As New ArrayList
    Public strEndUsrCertpwd As String = "REPLACE_WITH_CERTIFICATE_PASSWORD"
    ''' <summary>
    ''' Viewer chosen for a file by CanOpenbyDevExpress. The aliases below share the values of the
    ''' first six members, so they compare and match in Select Case exactly like them. For such a
    ''' shared value, ToString may return either name.
    ''' </summary>
    Public Enum ViewerType
        Unknown
        RTF
        SpreadSheet
        GDViewer
        Email
        AutoCadDrawing
        ' names the previewer (005) uses for the same kinds
        None = Unknown
        NoPreview = Unknown
        RichText = RTF
        Document = RTF
        Documents = RTF
        Sheet = SpreadSheet
        PDF = GDViewer
        Emails = Email
        CAD = AutoCadDrawing
        DrawingFile = AutoCadDrawing
        DrawingPreview = AutoCadDrawing
        lLText = Email
    End Enum
    ''' <summary>
    ''' Chooses the log file for WriteLogError: Client, Server and OCR each map to one writer. Every
    ''' alias below equals Client, so passing any of them writes to the per-user client log.
    ''' </summary>
    Public Enum LogLocation
        Client
        Server
        OCR
        ' names the client parts (005, 009) use for the client's log
        ExceptionLogs = Client
        eventLog = Client
        OCLX = Client
        Local = Client
        DMS = Client
        All = Client
        DV = Client
        File = Client
        ' names the scanning station (013) uses for the client's log
        Log = Client
        ScanLog = Client
        DBLog = Client
        DB = Client
        FileEvent = Client
        UserActivities = Client
        ErrorLog = Client
        Any = Client
        [System] = Client
        clsArchiving = Client
        dvClient = Client
        Both = Client
        [Event] = Client
        Application = Client
    End Enum
    Public Enum DocLoadType
        PhysicalPath
        MemoryStream
        FileOnly
        DocumentManager
        edmsProcess
    End Enum
    Public Const PipeName = "MELRANEX_PIPE"
    Public Const strProfile_Sep As String = "♠"
    Public Const strEmailRule_Sep As String = "♣"
    ''' <summary>
    ''' Writes the exception text to the chosen log and then, while show_error is True, shows the
    ''' same text in a message box. ex must be supplied, because its ToString text is what gets
    ''' logged and shown.
    ''' </summary>
    Public Sub WriteLogError(Optional ByVal lgLoc As LogLocation = LogLocation.Client, Optional ByVal ex As Exception = Nothing)
        Select Case lgLoc
            Case ModMain.LogLocation.Client
                WriteLog(ex.ToString)
            Case LogLocation.Server
                WriteLogServer(ex.ToString)
            Case LogLocation.OCR
                WriteLogOCR(ex.ToString)
        End Select
        If ModMain.show_error = True Then MessageBox.Show(ex.ToString)
    End Sub
    ''' <summary>The client's log (025 names only the error).</summary>
    Public Sub WriteLogError(ByVal ex As Exception)
        WriteLogError(LogLocation.Client, ex)
    End Sub
    ''' <summary>
    ''' Appends one timestamped line to the per-user client log, rotating the file once it grows
    ''' past 20 MB. The application-data subfolder must already exist; otherwise CreateText throws,
    ''' and the entry is silently dropped.
    ''' </summary>
    Public Sub WriteLog(ByVal action As String)
        Dim myFilesw As StreamWriter
        Try
            If Not File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\DVClient_Log.log") Then
                myFilesw = File.CreateText(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\DVClient_Log.log")
                ' The header line reads the version from the current user's registry key. If that
                ' key or value is missing, the call throws after the file was created. The entry
                ' is then lost, and later calls append to a file that has no header line.
                myFilesw.WriteLine("[" & Now & "]" & vbTab & "Software version " & Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB").GetValue("version").ToString & "-----")
            Else
                ' The rotation threshold is 20 * 1024 * 1024 = 20,971,520 bytes. A larger file
                ' becomes the -old file, replacing any previous one, and a fresh file with a new
                ' header is started, so at most two generations exist.
                If FileLen(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\DVClient_Log.log") > 20 * 1024 * 1024 Then
                    ' Rename throws if the target name exists, so any previous -old file has to be
                    ' deleted before the current log is renamed onto it.
                    If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\DVClient_Log-old.log") Then
                        File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\DVClient_Log-old.log")
                        Rename(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\DVClient_Log.log", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\DVClient_Log-old.log")
                    Else
                        Rename(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\DVClient_Log.log", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\DVClient_Log-old.log")
                    End If
                    myFilesw = File.CreateText(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\DVClient_Log.log")
                    myFilesw.WriteLine("[" & Now & "]" & vbTab & "Software version " & Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB").GetValue("version").ToString & "-----")
                Else
                    myFilesw = File.AppendText(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\DVClient_Log.log")
                End If
            End If

            ' The timestamp uses Now in the current culture's format, so the written date text
            ' varies between machines with different regional settings.
            myFilesw.WriteLine("[" & Now & "]" & vbTab & action)
            myFilesw.Close()
        Catch ex As Exception
            ' Closes the writer if it was opened before the failure, so the log file is not left
            ' held open for the next call.
            If myFilesw IsNot Nothing Then myFilesw.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Prefixes a backslash to [, ] and _, which act as wildcards in SQL LIKE patterns, and doubles
    ''' any existing backslash. The escaped text reaches the caller through the ByRef argument.
    ''' Backslashes are doubled first; doing that later would also double the ones just added.
    ''' Example: a_[b] becomes a\_\[b\].
    ''' </summary>
    Public Function ReplaceSpecialSQLCharacters(ByRef str As String)
        Try
            If str.Contains("\") Then
                str = str.Replace("\", "\\")
            End If

            If str.Contains("[") Then
                str = str.Replace("[", "\[")
            End If

            If str.Contains("]") Then
                str = str.Replace("]", "\]")
            End If

            If str.Contains("_") Then
                str = str.Replace("_", "\_")
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Strips the nine characters Windows forbids in file and folder names, so "Q1: plan?" becomes
    ''' "Q1 plan". With Nothing, the first Replace throws; the error is logged and Nothing is
    ''' returned.
    ''' </summary>
    Public Function RemoveSpecialChars(str As String) As String
        Dim sResult As String
        Try

            str = str.Replace("|", "")
            str = str.Replace("/", "")
            str = str.Replace("\", "")
            str = str.Replace(":", "")
            str = str.Replace("?", "")
            str = str.Replace("*", "")
            str = str.Replace("<", "")
            str = str.Replace(">", "")
            str = str.Replace("""", "")
            sResult = str
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
            sResult = str
        End Try
        Return sResult
    End Function
    ''' <summary>
    ''' Uses the same create, rotate and append scheme as WriteLog, but for the machine-wide server
    ''' log under common application data. The header version comes from the local-machine server
    ''' key. Any failure, including a missing folder or key, is swallowed without logging or a
    ''' message box.
    ''' </summary>
    Public Sub WriteLogServer(ByVal action As String)
        Try
            Dim myFile As FileInfo
            Dim myFilesw As StreamWriter
            If Not File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVServer_Log.log") Then
                myFilesw = File.CreateText(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVServer_Log.log")
                myFilesw.WriteLine("[" & Now & "]" & vbTab & "Software version " & Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("version").ToString & "-----")
            Else
                myFile = New FileInfo(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVServer_Log.log")
                If myFile.Length > 20 * 1024 * 1024 Then
                    If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVServer_Log-old.log") Then
                        File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVServer_Log-old.log")
                        Rename(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVServer_Log.log", Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVServer_Log-old.log")
                    Else
                        Rename(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVServer_Log.log", Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVServer_Log-old.log")
                    End If
                    myFilesw = File.CreateText(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVServer_Log.log")
                    myFilesw.WriteLine("[" & Now & "]" & vbTab & "Software version " & Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("version").ToString & "-----")
                Else
                    myFilesw = File.AppendText(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVServer_Log.log")
                End If
            End If

            myFilesw.WriteLine("[" & Now & "]" & vbTab & action)
            myFilesw.Close()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Separate OCR log with the same layout and rotation as WriteLogServer. Its header version
    ''' also comes from the server key.
    ''' </summary>
    Public Sub WriteLogOCR(ByVal action As String)
        Try
            Dim myFile As FileInfo
            Dim myFilesw As StreamWriter
            If Not File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVOCR_Log.log") Then
                myFilesw = File.CreateText(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVOCR_Log.log")
                myFilesw.WriteLine("[" & Now & "]" & vbTab & "Software version " & Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("version").ToString & "-----")
            Else
                myFile = New FileInfo(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVOCR_Log.log")
                If myFile.Length > 20 * 1024 * 1024 Then
                    If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVOCR_Log-old.log") Then
                        File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVOCR_Log-old.log")
                        Rename(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVOCR_Log.log", Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVOCR_Log-old.log")
                    Else
                        Rename(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVOCR_Log.log", Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVOCR_Log-old.log")
                    End If
                    myFilesw = File.CreateText(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVOCR_Log.log")
                    myFilesw.WriteLine("[" & Now & "]" & vbTab & "Software version " & Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("version").ToString & "-----")
                Else
                    myFilesw = File.AppendText(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVOCR_Log.log")
                End If
            End If

            myFilesw.WriteLine("[" & Now & "]" & vbTab & action)
            myFilesw.Close()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' E-mail log that follows the WriteLogServer pattern with its own pair of file names.
    ''' </summary>
    Public Sub WriteLogEmail(ByVal action As String)
        Try
            Dim myFile As FileInfo
            Dim myFilesw As StreamWriter
            If Not File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVEmail_Log.log") Then
                myFilesw = File.CreateText(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVEmail_Log.log")
                myFilesw.WriteLine("[" & Now & "]" & vbTab & "Software version " & Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("version").ToString & "-----")
            Else
                myFile = New FileInfo(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVEmail_Log.log")
                If myFile.Length > 20 * 1024 * 1024 Then
                    If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVEmail_Log-old.log") Then
                        File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVEmail_Log-old.log")
                        Rename(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVEmail_Log.log", Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVEmail_Log-old.log")
                    Else
                        Rename(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVEmail_Log.log", Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVEmail_Log-old.log")
                    End If
                    myFilesw = File.CreateText(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVEmail_Log.log")
                    myFilesw.WriteLine("[" & Now & "]" & vbTab & "Software version " & Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("version").ToString & "-----")
                Else
                    myFilesw = File.AppendText(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\DVEmail_Log.log")
                End If
            End If

            myFilesw.WriteLine("[" & Now & "]" & vbTab & action)
            myFilesw.Close()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Import-job log. Unlike the other writers, it checks the size only when blnchecksize is True.
    ''' With the default False, an existing file is always appended to and keeps growing until some
    ''' call passes True.
    ''' </summary>
    Public Sub WriteLogImportJobs(ByVal action As String, Optional ByVal blnchecksize As Boolean = False)
        Try
            Dim myFile As FileInfo
            Dim myFilesw As StreamWriter
            If Not File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\ImportJobs_Log.log") Then
                myFilesw = File.CreateText(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\ImportJobs_Log.log")
                myFilesw.WriteLine("[" & Now & "]" & vbTab & "Software version " & Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("version").ToString & "-----")
            Else
                If blnchecksize = True Then
                    myFile = New FileInfo(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\ImportJobs_Log.log")
                    If myFile.Length > 20 * 1024 * 1024 Then
                        If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\ImportJobs_Log-old.log") Then
                            File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\ImportJobs_Log-old.log")
                            Rename(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\ImportJobs_Log.log", Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\ImportJobs_Log-old.log")
                        Else
                            Rename(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\ImportJobs_Log.log", Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\ImportJobs_Log-old.log")
                        End If
                        myFilesw = File.CreateText(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\ImportJobs_Log.log")
                        myFilesw.WriteLine("[" & Now & "]" & vbTab & "Software version " & Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("version").ToString & "-----")
                    Else
                        myFilesw = File.AppendText(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\ImportJobs_Log.log")
                    End If
                Else
                    myFilesw = File.AppendText(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\ImportJobs_Log.log")
                End If
            End If
            myFilesw.WriteLine("[" & Now & "]" & vbTab & action)
            myFilesw.Close()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Cursor saved by WaitCursor for DefaultCursorSB to restore. Calls must pair: a second
    ''' WaitCursor before the restore saves the wait cursor itself, so the restore then keeps
    ''' showing the wait cursor.
    ''' </summary>
    Dim curCursor As Cursor
    Public Sub WaitCursor()
        Try
            curCursor = Cursor.Current
            Cursor.Current = Cursors.WaitCursor
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub
    Public Sub DefaultCursorSB()
        Try
            Cursor.Current = curCursor
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Second en-US culture, used by the extension lookups. It is equal to Cl_En.
    ''' </summary>
    Public Cl As New CultureInfo(lnCulture, True)
    ''' <summary>
    ''' Edition flags read by the title properties. Enterprise starts True. Module fields are
    ''' initialized in declaration order, so the Show* property initializers further down copy this
    ''' starting value.
    ''' </summary>
    Public blnEnterpriseEdition As Boolean = True
    Public blnUltimate As Boolean = False
    ''' <summary>
    ''' Classifies an extension for preview. Every dot is removed and the text is upper-cased. The
    ''' lists are then tried in a fixed order: image, RTF, sheet, e-mail, drawing, and the first
    ''' list that holds the extension wins. Example: ".docx" becomes DOCX and gives RTF, while
    ''' ".pdf" gives GDViewer. Unlisted extensions give Unknown, and so does every extension before
    ''' the lists are filled.
    ''' </summary>
    Public Function CanOpenbyDevExpress(ByVal Extn As String) As ViewerType
        Try
            Extn = Extn.Replace(".", "")
            If CanOpenbyGDPictureViewer(Extn) Then
                Return ViewerType.GDViewer
            End If

            ' Lookups are case-insensitive only because both sides are upper case: list entries
            ' are stored that way and the key is upper-cased with the en-US culture.
            If arrRTFExtension.Contains(Extn.ToUpper(Cl)) Then
                Return ViewerType.RTF
            End If
            If arrSheetExtension.Contains(Extn.ToUpper(Cl)) Then
                Return ViewerType.SpreadSheet
            End If
            If arrEmailExtension.Contains(Extn.ToUpper(Cl)) Then
                Return ViewerType.Email
            End If
            If arrAutoCadExtension.Contains(Extn.ToUpper(Cl)) Then
                Return ViewerType.AutoCadDrawing
            End If
            Return ViewerType.Unknown

        Catch ex As Exception
            ' Errors here go to the server log, not the client log.
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
            Return ViewerType.Unknown
        End Try
    End Function

    ''' <summary>
    ''' Membership test on the image list only. It uses the same dot stripping and en-US
    ''' upper-casing as CanOpenbyDevExpress, so ".Tif" and "TIF" both match.
    ''' </summary>
    Public Function CanOpenbyGDPictureViewer(ByVal Extn As String) As Boolean
        Try
            Extn = Extn.Replace(".", "")
            If arrExtension.Contains(Extn.ToUpper(Cl)) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the five extension lists that CanOpenbyDevExpress and CanOpenbyGDPictureViewer search.
    ''' Each list is cleared before AddRange, so a repeated call rebuilds the lists instead of
    ''' adding the entries twice. Entries are upper case without dots, matching the normalized
    ''' lookup key.
    ''' </summary>
    Public Sub FillGDPictureSupoortedExtensions()
        Try
            arrExtension.Clear()
            Dim arrTempExtension = New String() {"DCM", "TIFF", "TIF", "PDF", "GIF", "JPG", "JPEG", "JPE", "PNG", "WMF", "BMP", "WBMP", "ICO", "CUR", "JBG", "DDS", "KOA", "PCX", "PNM", "HDR", "JNG", "EXR", "DDS", "PPM", "SGI", "PBM", "PGM", "PFM", "XBM", "XMP", "IFF", "TGA", "J2K", "JBIG2", "JP2", "JFIF", "JPE", "JB2"}
            arrExtension.AddRange(arrTempExtension)

            arrRTFExtension.Clear()
            Dim arrTempRTFextension = New String() {"RTF", "DOC", "DOCX", "DOCM", "TXT", "HTML", "HTM", "MHT", "XML", "ODT", "EPUB", "LOG", "INI", "SQL", "CONFIG"}
            arrRTFExtension.AddRange(arrTempRTFextension)

            arrSheetExtension.Clear()
            Dim arrTempSheetextension = New String() {"XLS", "XLSX", "XLSM", "CSV"}
            arrSheetExtension.AddRange(arrTempSheetextension)

            arrEmailExtension.Clear()
            Dim arrTempEmailextension = New String() {"MSG", "EML"}
            arrEmailExtension.AddRange(arrTempEmailextension)

            arrAutoCadExtension.Clear()
            Dim arrTempAutoCadextension = New String() {"DWG", "DXF", "HPG", "HPGL", "HPGL2", "RTL", "PLT", "SPL", "PM", "GL2", "HP2", "HP1", "HP", "PLO", "HG", "HGL", "EMF", "CGM", "GBR"}
            arrAutoCadExtension.AddRange(arrTempAutoCadextension)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Decides whether a checked-in file qualifies for conversion to PDF. PDF files are excluded
    ''' first, even though they classify as GDViewer. Text, spreadsheet and image types qualify;
    ''' e-mail, drawing and unknown types do not. For example, "a.xlsx" gives True and "b.msg" gives
    ''' False. A name without an extension gives an empty extension, then Unknown, then False.
    ''' </summary>
    Public Function CanConvertPDFWhileCheckIn(ByVal filename As String) As Boolean
        Try
            If Path.GetExtension(filename).ToUpper(Cl_En) = ".PDF" Then
                Return False
            End If
            Select Case CanOpenbyDevExpress(Path.GetExtension(filename).ToUpper(Cl_En))
                Case ViewerType.RTF, ViewerType.SpreadSheet, ViewerType.GDViewer
                    Return True
                Case Else
                    Return False
            End Select
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
        ' Reached only after an exception, since every path through the Try returns.
        Return False
    End Function

    ''' <summary>
    ''' Checks one address, or a list joined by ; or ,, after trimming the whole text. The local
    ''' part may hold letters, digits, _, - and dots. The domain is either dotted labels or a
    ''' bracketed numeric form, followed by a final part of 2 to 4 letters or 1 to 3 digits. Nothing
    ''' input throws inside Trim, is logged to the server log, and gives False.
    ''' </summary>
    Public Function ValidEmailAddress(ByVal email As String) As Boolean
        Try
            Dim expression As String
            expression = "^(([a-zA-Z0-9_\-\.]+)@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([a-zA-Z0-9\-]+\.)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)(\s*(;|,)\s*|\s*$))+"
            Return System.Text.RegularExpressions.Regex.Match(email.Trim, expression).Success
        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when StrValue contains any character from Pattern, which is treated as a
    ''' character set. It returns True at once when both texts contain ], when both contain +, or
    ''' when the value starts with a dot. Otherwise ] and + are dropped and the rest is wrapped as a
    ''' regex class. For example, value "a*b" with pattern "*?" builds ([*?]) and matches.
    ''' </summary>
    Public Function Checkstring(ByRef StrValue As String, ByVal Pattern As String) As Boolean
        Try
            If ((InStr(StrValue, "]") > 0 And InStr(Pattern, "]") > 0) Or (InStr(StrValue, "+") > 0 And InStr(Pattern, "+") > 0)) Then Return True
            If (StrValue.StartsWith(".")) Then Return True
            Pattern = Pattern.Replace("]", "")
            ' The backslash is doubled so that it stands for itself inside the character class
            ' instead of escaping the next character.
            Pattern = Pattern.Replace("\", "\\")
            Pattern = Pattern.Replace(")", "))")
            Pattern = Pattern.Replace("(", "((")
            Pattern = Pattern.Replace("{", "{{")
            Pattern = Pattern.Replace("}", "}}")
            Pattern = Pattern.Replace("^", "^^")
            Pattern = Pattern.Replace("+", "")
            Pattern = Pattern.Replace("""", """""")
            Pattern = "([" + Pattern + "])"
            If System.Text.RegularExpressions.Regex.Match(StrValue, Pattern).Success Then
                Checkstring = True
            Else
                Checkstring = False
            End If
            ' Runs after the match and only on this path, so the test sees the original characters
            ' and the early returns leave the caller's string untouched. Characters 0 to 31, 127
            ' and 160 in the ByRef value become spaces.
            If StrValue <> "" Then
                For i = 0 To 31
                    StrValue = StrValue.Replace(Chr(i), " ")
                Next
                StrValue = StrValue.Replace(Chr(127), " ")
                StrValue = StrValue.Replace(Chr(160), " ")
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Replaces characters 0 to 31, 127 and 160 with spaces, then trims, so inner tabs or line
    ''' breaks become spaces and those at the ends vanish. For example, "ab", a Tab, "c" and then
    ''' CrLf give "ab c". Empty or Nothing input returns an empty string, because VB compares
    ''' Nothing as equal to an empty string.
    ''' </summary>
    Public Function RemoveUnreadablechrs(ByVal str As String) As String
        Try
            If str <> "" Then
                For i = 0 To 31
                    str = str.Replace(Chr(i), " ")
                Next
                str = str.Replace(Chr(127), " ")
                str = str.Replace(Chr(160), " ")
                RemoveUnreadablechrs = str.Trim
            Else
                RemoveUnreadablechrs = ""
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
            RemoveUnreadablechrs = str
        End Try
    End Function

    ''' <summary>
    ''' Reverse lookup in the per-user COStatusSB.xml: element names serve as keys and their texts
    ''' as values. Only the root's direct children are scanned, and the name of the first one whose
    ''' text equals strTagValue, ignoring case, is returned. Nothing is returned when no element
    ''' matches, and also when the file is missing or unreadable, after logging.
    ''' </summary>
    Public Function FindXMlText(ByVal strTagValue As String) As String
        Try
            Dim xmlDocument As New Xml.XmlDataDocument
            xmlDocument.Load(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\COStatusSB.xml")
            Dim xmlNodeList As Xml.XmlNodeList
            xmlNodeList = xmlDocument.DocumentElement.ChildNodes
            Dim xmlNode As Xml.XmlNode
            For Each xmlNode In xmlNodeList
                ' ToLower uses the current culture, so the case-insensitive comparison follows the
                ' user's casing rules.
                If xmlNode.InnerText.ToLower = strTagValue.ToLower Then
                    Return xmlNode.Name
                End If
            Next

            Return Nothing
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Same reverse lookup, on ViewStatusSB.xml, but this comparison is case-sensitive.
    ''' </summary>
    Public Function FindViewFileXmlValue(ByVal strTagValue As String) As String
        Try
            Dim xmlDocument As New Xml.XmlDataDocument
            xmlDocument.Load(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\ViewStatusSB.xml")
            Dim xmlNodeList As Xml.XmlNodeList
            xmlNodeList = xmlDocument.DocumentElement.ChildNodes
            Dim xmlNode As Xml.XmlNode
            For Each xmlNode In xmlNodeList
                If xmlNode.InnerText = strTagValue Then
                    Return xmlNode.Name
                End If
            Next

            Return Nothing
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Formats a date as month/day/year with no zero padding and no time part. Month 3 and day 5
    ''' give "3/5/" followed by the year. An unset Date gives an empty string. formatdate reads this
    ''' format back.
    ''' </summary>
    Public Function String_to_Date(ByVal dt As Date) As String
        Try
            If dt = #12:00:00 AM# Then
                Return ""
            Else
                Dim str_month As String = dt.Month
                Dim str_day As String = dt.Day
                Dim str_year As String = dt.Year
                Return str_month + "/" + str_day + "/" + str_year
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Parses month/day/year text such as String_to_Date writes. When the third part has four or
    ''' more characters, only the first four are used, so a time after the year is ignored. Fewer
    ''' than three parts, or non-numeric parts, throw; the error is logged and the default Date is
    ''' returned.
    ''' </summary>
    Public Function formatdate(ByVal strtemp As String) As Date
        Try
            Dim obj() As String = strtemp.Split("/")
            Dim Month As String = obj(0)
            Dim day As String = obj(1)
            Dim Year As String
            If obj(2).Trim.Length >= 4 Then
                Year = obj(2).Substring(0, 4)
            Else
                Year = obj(2)
            End If

            ' The string parts are converted to integers implicitly, and New Date takes them as
            ' year, month, day. A month such as 13 throws and ends in the catch.
            Dim d As Date = New Date(Year, Month, day)
            Return d.Date
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Encrypts text with AES-256 under a fixed key and returns the result as base64. The default
    ''' IVval selects a fixed IV. Any other IVval is padded with "0" to 16 characters and its UTF-8
    ''' bytes become the IV, so "AB12" becomes "AB12" followed by twelve zeros. IV text longer than
    ''' 16 bytes is rejected by the IV setter; that is logged and Nothing is returned.
    ''' </summary>
    Public Function EncryptString(ByVal plainText As String, Optional ByVal IVval As String = "1m22vvv5") As String
        Try
            Dim encryptedtext() As Byte
            Dim passphrase As String = "hGoZO+1b2okchhgeibnAfSk8T5dqpd0HGSvT7CE6J2S="
            Dim cipherText As String = plainText
            ' Aes.Create defaults to CBC mode with PKCS7 padding. The decrypt functions use the
            ' same defaults, which is why the two sides agree.
            Using aes As Security.Cryptography.Aes = Security.Cryptography.Aes.Create()
                ' Set the key for the AES encryption.
                aes.KeySize = 256
                ' KeySize 256 requires the decoded key to be exactly 32 bytes. Both decrypt
                ' functions decode the same constant.
                aes.Key = Convert.FromBase64String(passphrase)

                ' Set the initialization vector for the AES encryption.
                If IVval = "1m22vvv5" Then
                    aes.IV = Convert.FromBase64String("kxKtaDbmMK7+qBZihseIFg==")
                Else
                    aes.IV = ASCIIEncoding.UTF8.GetBytes(IVval.PadRight(16, "0"))
                End If

                ' Create an encryptor using the key and the IV
                Dim encryptor As System.Security.Cryptography.ICryptoTransform = aes.CreateEncryptor(aes.Key, aes.IV)

                ' Create the streams to encrypt
                Using memStream As New System.IO.MemoryStream()
                    Using cryptoStream As New System.Security.Cryptography.CryptoStream(memStream, encryptor, System.Security.Cryptography.CryptoStreamMode.Write)
                        Using streamWriter As New System.IO.StreamWriter(cryptoStream)
                            ' Get the CipherText
                            streamWriter.Write(cipherText)
                        End Using
                        ' Read only after the StreamWriter's End Using, which disposes the
                        ' CryptoStream and writes the final padded block; reading earlier would
                        ' miss that block. ToArray still works on the closed MemoryStream.
                        encryptedtext = memStream.ToArray()
                    End Using
                End Using
            End Using
            Return Convert.ToBase64String(encryptedtext)
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Function

    ''' <summary>A public share's password as SHARELINK keeps it: "PBKDF2$", a random salt and the password's salted hash (base64).</summary>
    Public Function HashSharePassword(ByVal password As String) As String
        ' A fresh 16-byte random salt per call, so hashing the same password twice gives different
        ' stored strings. IsSharePassword reads the salt back out of the string.
        Dim salt(15) As Byte
        Using rng As RandomNumberGenerator = RandomNumberGenerator.Create()
            rng.GetBytes(salt)
        End Using
        ' This constructor uses HMAC-SHA1 with 10000 iterations. IsSharePassword must use the same
        ' count and the same 32-byte length, or no password will verify. Base64 never contains
        ' "$", so the three parts split back cleanly.
        Using kdf As New Rfc2898DeriveBytes(password, salt, 10000)
            Return "PBKDF2$" & Convert.ToBase64String(salt) & "$" & Convert.ToBase64String(kdf.GetBytes(32))
        End Using
    End Function

    ''' <summary>Whether the typed text is a public share's password as SHARELINK keeps it: salted (HashSharePassword), or as
    ''' typed (a link saved before).</summary>
    Public Function IsSharePassword(ByVal typed As String, ByVal stored As String) As Boolean
        ' A Nothing stored value becomes an empty string. That gives a single part, which sends it
        ' to the plain comparison.
        Dim part() As String = If(stored, "").Split("$"c)
        ' Anything not in the three-part PBKDF2 form is compared as plain text, case-sensitively.
        ' VB equality treats Nothing as empty, so an empty typed text matches a Nothing stored
        ' value.
        If part.Length <> 3 OrElse part(0) <> "PBKDF2" Then Return typed = stored
        ' A salt part that is not valid base64 throws here. There is no catch, so the exception
        ' reaches the caller.
        Using kdf As New Rfc2898DeriveBytes(typed, Convert.FromBase64String(part(1)), 10000)
            Return Convert.ToBase64String(kdf.GetBytes(32)) = part(2)
        End Using
    End Function
    ''' <summary>
    ''' Inverse of EncryptString: decodes the base64, decrypts with the shared key, and reads the
    ''' plaintext as text. An empty IVval selects the fixed IV that EncryptString uses by default.
    ''' Invalid base64, a mismatched IV or damaged data end in the catch, which logs the error, may
    ''' show a message box, and returns Nothing.
    ''' </summary>
    Public Function DecryptStringWeb(ByVal cipherText As String, Optional ByVal IVval As String = "") As String
        Try
            Dim passphrase As String = "hGoZO+1b2okchhgeibnAfSk8T5dqpd0HGSvT7CE6J2S="
            Dim encryptedtext() As Byte = Convert.FromBase64String(cipherText)
            Dim decryptedText As String
            Using aes As Security.Cryptography.Aes = Security.Cryptography.Aes.Create()
                ' Set the key for the AES decryption.
                aes.KeySize = 256
                aes.Key = Convert.FromBase64String(passphrase)

                ' Set the initialization vector for the AES decryption.
                If IVval = "" Then
                    aes.IV = Convert.FromBase64String("kxKtaDbmMK7+qBZihseIFg==")
                Else
                    aes.IV = ASCIIEncoding.UTF8.GetBytes(IVval.PadRight(16, "0"))
                End If

                ' Create an decryptor using the key and the IV
                Dim decryptor As System.Security.Cryptography.ICryptoTransform = aes.CreateDecryptor(aes.Key, aes.IV)

                ' Create the streams to decrypt
                Using memStream As New System.IO.MemoryStream(encryptedtext)
                    Using cryptoStream As New System.Security.Cryptography.CryptoStream(memStream, decryptor, System.Security.Cryptography.CryptoStreamMode.Read)
                        ' StreamReader defaults to UTF-8 with byte-order-mark detection, which
                        ' matches the UTF-8 that EncryptString's StreamWriter produces.
                        Using streamReader As New System.IO.StreamReader(cryptoStream)
                            ' Get the DecryptedText
                            decryptedText = streamReader.ReadToEnd
                            Return decryptedText
                        End Using
                    End Using
                End Using
            End Using
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Same decryption as DecryptStringWeb, but a failure also sets the ByRef blnDecrypt to True
    ''' and returns Nothing. The flag is never reset to False here, so callers must pass False in
    ''' and check it afterwards to tell a failure from an empty plaintext.
    ''' </summary>
    Public Function DecryptString(ByVal cipherText As String, Optional ByVal IVval As String = "", Optional ByRef blnDecrypt As Boolean = False) As String
        Try
            Dim passphrase As String = "hGoZO+1b2okchhgeibnAfSk8T5dqpd0HGSvT7CE6J2S="
            Dim encryptedtext() As Byte = Convert.FromBase64String(cipherText)


            Dim decryptedText As String
            Using aes As Security.Cryptography.Aes = Security.Cryptography.Aes.Create()
                ' Set the key for the AES decryption.
                aes.KeySize = 256
                aes.Key = Convert.FromBase64String(passphrase)

                ' Set the initialization vector for the AES decryption.
                If IVval = "" Then
                    aes.IV = Convert.FromBase64String("kxKtaDbmMK7+qBZihseIFg==")
                Else
                    aes.IV = ASCIIEncoding.UTF8.GetBytes(IVval.PadRight(16, "0"))
                End If

                ' Create an decryptor using the key and the IV
                Dim decryptor As System.Security.Cryptography.ICryptoTransform = aes.CreateDecryptor(aes.Key, aes.IV)

                ' Create the streams to decrypt
                Using memStream As New System.IO.MemoryStream(encryptedtext)
                    Using cryptoStream As New System.Security.Cryptography.CryptoStream(memStream, decryptor, System.Security.Cryptography.CryptoStreamMode.Read)
                        Using streamReader As New System.IO.StreamReader(cryptoStream)
                            ' Get the DecryptedText
                            decryptedText = streamReader.ReadToEnd
                            Return decryptedText
                        End Using
                    End Using
                End Using
            End Using
        Catch ex As Exception
            blnDecrypt = True
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Function
    ''' <summary>
    ''' Decrypts data from an older scheme whose key is derived from a passphrase and an ASCII salt
    ''' by PasswordDeriveBytes, using the named hash and iteration count. keySize is in bits, so 256
    ''' asks for 32 key bytes. The IV is the ASCII bytes of initVector and must be 16 bytes long for
    ''' Rijndael's default block size. Failures are logged to the server log, and Nothing is
    ''' returned.
    ''' </summary>
    Public Function OldDecrypt(ByVal cipherText As String, ByVal passPhrase As String, ByVal saltValue As String, ByVal hashAlgorithm As String, ByVal passwordIterations As Integer, ByVal initVector As String, ByVal keySize As Integer) As String
        Try
            Dim initVectorBytes As Byte()
            Dim saltValueBytes As Byte()
            Dim cipherTextBytes As Byte()
            initVectorBytes = System.Text.Encoding.ASCII.GetBytes(initVector)
            saltValueBytes = System.Text.Encoding.ASCII.GetBytes(saltValue)
            cipherTextBytes = Convert.FromBase64String(cipherText)

            Dim password As New System.Security.Cryptography.PasswordDeriveBytes(passPhrase, saltValueBytes, hashAlgorithm, passwordIterations)

            ' Convert key material into bytes.
            Dim keyBytes() As Byte = password.GetBytes(keySize / 8)

            ' Create uninitialized Rijndael encryption object.
            Dim symmetricKey As New System.Security.Cryptography.RijndaelManaged()

            ' It is reasonable to set encryption mode to Cipher Block Chaining(CBC).
            ' If mode is not set, then CBC is used by default.
            symmetricKey.Mode = System.Security.Cryptography.CipherMode.CBC

            Dim decryptor = symmetricKey.CreateDecryptor(keyBytes, initVectorBytes)
            Dim memoryStream As New MemoryStream(cipherTextBytes)
            Dim cryptoStream As New CryptoStream(memoryStream, decryptor, System.Security.Cryptography.CryptoStreamMode.Read)
            ' VB array bounds are inclusive, so the buffer is one byte longer than the ciphertext.
            ' Padded decryption never yields more bytes than it reads, so the output fits.
            Dim plainTextBytes(cipherTextBytes.Length) As Byte
            Dim decryptedByteCount As Integer = cryptoStream.Read(plainTextBytes, 0, plainTextBytes.Length)

            ' Close the streams
            memoryStream.Close()
            cryptoStream.Close()
            ' Only the byte count that Read reported is decoded as UTF-8; the rest of the buffer
            ' is ignored.
            Dim plainText As String = System.Text.Encoding.UTF8.GetString(plainTextBytes, 0, decryptedByteCount)
            OldDecrypt = plainText
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Reports whether the ProgramFiles(x86) environment variable is set, which Windows does only
    ''' on 64-bit systems. 32-bit processes there see it too, so the answer describes the operating
    ''' system, not the current process.
    ''' </summary>
    Public Function is64Bit() As Boolean
        Try
            Dim iResult As Boolean = False

            If Environment.GetEnvironmentVariable("ProgramFiles(x86)") IsNot Nothing OrElse Environment.GetEnvironmentVariable("ProgramFiles(x86)") <> "" Then
                iResult = True
            End If
            Return iResult
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Switches the edition-dependent features as one group. Most follow enterpriseVersion, while
    ''' e-forms, e-mail capture, advanced import, digital certificates and concurrent users are
    ''' turned off for either edition. It also sets blnEnterpriseEdition, so the title properties
    ''' change with it. blnUltimate, NFR and showExternalProperty are left as they are.
    ''' </summary>
    Public Sub setEnterpriseSB(ByVal enterpriseVersion As Boolean)
        Try
            blnEnterpriseEdition = enterpriseVersion
            ShowRetetion = enterpriseVersion
            ShowShareLink = enterpriseVersion
            ShowExport = enterpriseVersion
            ShowReport = enterpriseVersion
            ShowAuditRemarks = enterpriseVersion
            ShowEform = False
            ShowWorkFlow = enterpriseVersion
            ShowEmailCapture = False
            ShowExternalUser = enterpriseVersion
            ShowProperty_DS = enterpriseVersion
            ShowAllowWebAccess = enterpriseVersion
            ShowAdvanceImport = False
            ShowDocumentViewer = enterpriseVersion
            ShowHotKey = enterpriseVersion
            ShowDigitalCertificate = False
            ShowConcurrentUser = False
            ShowSharedSpace = enterpriseVersion
            blnshowbarcode = enterpriseVersion
            ShowAnalyticsTool = enterpriseVersion
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Returns a path that does not exist yet by appending "-n" to the original file name. n starts
    ''' at the name's last character when that is a digit, otherwise at 1, and rises until a free
    ''' name is found. Example: if "scan5.pdf" exists, "scan5-5.pdf" is tried, then "scan5-6.pdf". A
    ''' path that does not exist is returned unchanged.
    ''' </summary>
    Public Function chkFileExists(ByVal str As String) As String
        Try
            Dim fName As String = Path.GetFileNameWithoutExtension(str)
            Dim newname As String
            Dim npath As String = str
            ' If short-circuits, so Substring never runs on an empty name. IIf yields the digit as
            ' text, which VB converts to Integer on assignment.
            Dim i As Integer = If(fName = "", 1, IIf(IsNumeric(fName.Substring(fName.Length - 1)), fName.Substring(fName.Length - 1), 1))
            Do Until File.Exists(npath) = False
                newname = fName & "-" & i
                npath = String.Format("{0}\{1}{2}", Path.GetDirectoryName(str), newname, Path.GetExtension(str))
                i = i + 1
            Loop
            Return npath
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Returns True only when the current user's LIn registry value reads "True" and a process
    ''' named dvClient is running. If the key is missing, OpenSubKey returns Nothing and the call
    ''' throws; after logging, the function returns its default False.
    ''' </summary>
    Public Function Check_MelraNexRunning() As Boolean
        Try
            Dim objProcess() As Process
            objProcess = Process.GetProcessesByName("dvClient")
            If Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", False).GetValue("LIn") = "True" AndAlso objProcess.Length > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Deletes a folder tree depth-first, setting attributes to Normal so read-only entries can be
    ''' removed. Each recursive call has its own catch. A failure in a subfolder is logged there and
    ''' the parent carries on with its other entries. The parent's final delete then fails on the
    ''' non-empty folder and is logged again.
    ''' </summary>
    Public Sub DeleteFolder(ByVal dirName As String)
        Try
            If Not dirName.EndsWith(Path.DirectorySeparatorChar) Then
                dirName = dirName + Path.DirectorySeparatorChar
            End If

            ' GetFileSystemEntries returns full paths, so each entry can be passed straight to the
            ' recursion or to File.Delete.
            Dim fsEntries As String() = Directory.GetFileSystemEntries(dirName)

            For Each singleEntry As String In fsEntries
                If Directory.Exists(singleEntry) Then  ' Dir exists so recursive call
                    DeleteFolder(singleEntry)
                ElseIf File.Exists(singleEntry) Then ' File removal
                    File.SetAttributes(singleEntry, FileAttributes.Normal)
                    File.Delete(singleEntry)
                End If
            Next

            Dim dirInfo As New DirectoryInfo(dirName)
            ' The folder's own read-only attribute is cleared too, since Directory.Delete refuses
            ' a read-only directory.
            dirInfo.Attributes = FileAttributes.Normal

            ' A non-recursive delete, which succeeds only because the loop above emptied the
            ' folder.
            Directory.Delete(dirName)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the 16x16 icon for a file type by pointing the DevExpress helper at a zero-byte
    ''' sample file with that extension. The argument may be a full file name or ".ext". Text
    ''' without a dot yields an empty extension, and the fixed placeholder extension is used
    ''' instead. Any failure returns Nothing after logging.
    ''' </summary>
    Public Function GetDefaultIcon(ByVal [extension] As String) As Image
        Try
            ' Caching is switched off before each lookup, so the image is read for this sample
            ' file rather than taken from the helper's cache.
            FileSystemImageCache.Cache.EnableFileIconCaching = False
            [extension] = Path.GetExtension([extension])
            Dim extn As String
            If ([extension] = "") Then
                extn = CreateZeroKBFile(".Dirgh")
            Else
                extn = CreateZeroKBFile([extension])
            End If

            Return DevExpress.Utils.Helpers.FileSystemHelper.GetImage(extn, 1, New Size(16, 16))
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Function

    ''' <summary>
    ''' Creates a zero-byte file named "ext" plus the extension in the per-user Ext folder once, and
    ''' returns its path; later calls reuse that file. The FileStream that File.Create returns is
    ''' closed at once, so no handle stays open. On failure it returns Nothing, which GetDefaultIcon
    ''' passes on to the helper.
    ''' </summary>
    Private Function CreateZeroKBFile(ByVal extention As String) As String
        Try
            Dim extensionFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\Ext"
            If Not Directory.Exists(extensionFolder) Then
                Directory.CreateDirectory(extensionFolder)
                Application.DoEvents()
            End If
            Dim extfilname As String = extensionFolder + "\ext" + extention
            If Not File.Exists(extfilname) Then
                File.Create(extfilname).Close()
                Application.DoEvents()
            End If
            Return extfilname
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Function

    ''' <summary>
    ''' Checks the stored license date. The key comes from DVSBKEY, or from CONCKEY when the first
    ''' yields nothing, decrypted with CpuId as the IV text; with no key, the result is True. When a
    ''' stored TYPEDT exists or forceSetLicenseDate is set, and that date is before today, it asks
    ''' the remote service. It returns False only when the service's new date is also before today;
    ''' every error gives True.
    ''' </summary>
    Public Function ValidateTypeDate(ByVal CpuId As String, ByVal forceSetLicenseDate As Boolean) As Boolean
        Try
            Dim typeDate As Date
            ' The server key is opened writable, which needs write access to it. Without that
            ' access OpenSubKey throws, and the outer catch returns True.
            Dim strEncryptedKey As String = CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("DVSBKEY"), String)
            Dim strEncryptedKeyConc As String = CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("CONCKEY"), String)
            Dim strDecryptedKey As String = IIf(strEncryptedKey = "", "", DecryptString(strEncryptedKey, CpuId))
            If strDecryptedKey = "" Then
                strDecryptedKey = IIf(strEncryptedKeyConc = "", "", DecryptString(strEncryptedKeyConc, CpuId))
            End If
            ' No decryptable key means no date check is done at all.
            If strDecryptedKey Is "" Then
                Return True
            Else
                If Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\SYSDSBK").GetValue("TYPEDT") <> "" Or forceSetLicenseDate = True Then
                    If forceSetLicenseDate = True Then
                        ' Forcing sets the date to yesterday, which is always before today, so a
                        ' forced call always goes on to the remote check.
                        typeDate = Now.AddDays(-1).ToString("yyyy-MM-dd")
                    Else
                        ' The stored TYPEDT is decrypted with the default IV, the same IV
                        ' EncryptString uses when the date is written back below.
                        typeDate = DecryptString(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\SYSDSBK").GetValue("TYPEDT"))
                    End If
                    ' Both sides are cut to yyyy-MM-dd and parsed again, so only whole days are
                    ' compared and the time of day never matters.
                    If CDate(Now.ToString("yyyy-MM-dd")) > CDate(typeDate.ToString("yyyy-MM-dd")) Then
                        Try
                            Dim strfileList As String
                            Dim myHttpWebrequest As System.Net.HttpWebRequest = CType(System.Net.WebRequest.Create("https://license.vendor.example/redir/CheckKeyWithDate.php?key=" & strDecryptedKey), System.Net.HttpWebRequest)
                            myHttpWebrequest.UseDefaultCredentials = True

                            myHttpWebrequest.UserAgent = "Melranex"
                            Dim myHttpWebResponse As System.Net.HttpWebResponse = CType(myHttpWebrequest.GetResponse(), System.Net.HttpWebResponse)
                            Dim arr() As String, strdata As String
                            ' Headers.ToString gives one "Name: value" line per header, each
                            ' ending in CrLf. Splitting on vbCrLf therefore yields those lines
                            ' plus empty ones, which are skipped.
                            arr = Split(myHttpWebResponse.Headers.ToString, vbCrLf)

                            For idxList = 0 To arr.Length - 1
                                strdata = arr(idxList)
                                If strdata <> "" Then
                                    ' Skipping ten characters drops "TYPEDATE" and the ": " after
                                    ' it. An empty value stops the scan and keeps the previous
                                    ' date.
                                    If strdata.StartsWith("TYPEDATE", StringComparison.InvariantCultureIgnoreCase) Then
                                        If strdata.Substring(10) = "" Then
                                            Exit For
                                        Else
                                            typeDate = CType(strdata.Substring(10), Date)
                                            strfileList = CType(typeDate.ToString("yyyy-MM-dd"), String)


                                            ' The new date is stored before it is judged, so a
                                            ' past date is saved as well and the next call will
                                            ' ask the service again.
                                            Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\SYSDSBK", True).SetValue("TYPEDT", EncryptString(strfileList))
                                            If CDate(Now.ToString("yyyy-MM-dd")) <= CDate(typeDate.ToString("yyyy-MM-dd")) Then
                                                Exit For
                                            Else
                                                Return False
                                            End If
                                        End If
                                    End If
                                End If
                            Next idxList
                            myHttpWebResponse.Close()
                            myHttpWebrequest.Abort()
                            myHttpWebrequest = Nothing
                        Catch ex As Exception
                            ' A failed request, or a header value that does not parse as a date,
                            ' is only logged. The function then falls through to True.
                            WriteLogServer(ex.ToString)
                        End Try
                    End If
                    ' Reached when the stored date is today or later, when no usable TYPEDATE
                    ' header arrived, or when the new date is not in the past.
                    Return True
                Else
                    ' With no stored TYPEDT and no forcing, there is nothing to check.
                    Return True
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            Return True
        End Try
    End Function
    ''' <summary>
    ''' Trims the password, then requires at least 10 characters, at least one letter, one digit and
    ''' one of $ @ ! % * # ? &amp;. Every character must also come from the allowed set of letters,
    ''' digits and listed punctuation. "abcdefgh1!" passes; "abcdefghi1" (no special character) and
    ''' any text with an inner space fail. The Nothing returned on error converts to False.
    ''' </summary>
    Public Function CheckPasswordStrength(ByVal pwd As String) As Boolean
        Try

            '  Validate Password strength:
            '    Password should be at least 10 characters with at least 1 letter, 1 special character & 1 number.

            Dim rgPasswordValidation As New Regex("^(?=.*[A-Za-z])(?=.*\d)(?=.*[$@$!%*#?&])[A-Za-z\d$@$!^=+%*#?&_(),;:\e''\e"".\e--}{]{10,}$")

            'Validating password strength
            Return (rgPasswordValidation.IsMatch(pwd.Trim()))

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Working copy of RODeleteSB.XML. AddRODeleteXML replaces it on every call, so it holds the
    ''' list as last saved.
    ''' </summary>
    Public RODeleteXml As XmlDocument
    ''' <summary>
    ''' Writes an XML declaration and an empty root element, replacing any existing file at that
    ''' path. A null encoding makes the writer use UTF-8.
    ''' </summary>
    Public Sub xmlWriteFirst(ByVal XmlRootTagName As String, ByVal XmlFilePath As String)
        Try
            Dim writer As New Xml.XmlTextWriter(XmlFilePath, Nothing)
            writer.WriteStartDocument()

            writer.WriteStartElement(XmlRootTagName)
            writer.WriteEndElement()

            writer.WriteEndDocument()
            writer.Close()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Queues a file path for later deletion by CleanReadOnlyFiles: loads the per-user list,
    ''' appends an element holding the path, and saves it. If loading fails, the file is created and
    ''' loaded once more. An existing file that cannot be parsed is not recreated, so the second
    ''' load fails too and the outer catch logs it.
    ''' </summary>
    Public Sub AddRODeleteXML(ByVal strTagValue As String)
        Try
            RODeleteXml = New XmlDocument()
            Try
                RODeleteXml.Load(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\RODeleteSB.XML")
            Catch
                CreateCheckOutXml()
                RODeleteXml.Load(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\RODeleteSB.XML")
            End Try
            Dim xmlRoot As XmlElement = RODeleteXml.DocumentElement
            Dim xmlChild As XmlElement
            ' XML element names may not begin with a digit, and a GUID string can, so the "DV"
            ' prefix keeps each generated name valid while the GUID keeps it distinct.
            xmlChild = RODeleteXml.CreateElement("DV" & Guid.NewGuid.ToString)
            xmlChild.InnerText = strTagValue
            xmlRoot.AppendChild(xmlChild)
            RODeleteXml.Save(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\RODeleteSB.XML")
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Creates the per-user application folder and an empty RODeleteSB root only when the list file
    ''' is missing, so an existing list is never overwritten.
    ''' </summary>
    Public Sub CreateCheckOutXml()
        Try
            If Not File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\RODeleteSB.XML") Then
                If Not Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex") Then
                    Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex")
                End If
                xmlWriteFirst("RODeleteSB", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\RODeleteSB.XML")
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Works through the queued paths. A file whose attributes are exactly ReadOnly, or ReadOnly
    ''' plus Archive, is set to Normal, deleted and dropped from the list. A path that no longer
    ''' exists is dropped too. Files with other attributes, and entries whose deletion throws, stay
    ''' listed for a later call. The list is saved once at the end.
    ''' </summary>
    Public Sub CleanReadOnlyFiles()
        Try
            If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\RODeleteSB.XML") Then
                Dim files As New XmlDocument
                files.Load(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\RODeleteSB.XML")
                Dim RootNode As XmlNode = files.DocumentElement
                Dim filename As String
                ' Walks backward, so removing item i does not shift the entries still to be
                ' visited.
                For i As Short = CType(RootNode.ChildNodes.Count - 1, Int16) To 0 Step -1
                    filename = RootNode.ChildNodes.Item(i).InnerText()
                    Try
                        If File.Exists(filename) Then
                            Dim attrFile As FileAttributes = File.GetAttributes(filename)
                            ' An equality test, not a flag test: a read-only file that is also
                            ' hidden, or has any other extra attribute, does not match and stays
                            ' listed.
                            If attrFile = FileAttributes.ReadOnly OrElse attrFile = (FileAttributes.Archive Or FileAttributes.ReadOnly) Then
                                File.SetAttributes(filename, FileAttributes.Normal)
                                My.Computer.FileSystem.DeleteFile(filename)
                                Application.DoEvents()
                                RootNode.RemoveChild(RootNode.ChildNodes.Item(i))
                            End If
                        Else
                            RootNode.RemoveChild(RootNode.ChildNodes.Item(i))
                        End If
                    Catch ex As Exception
                        ' Per-entry errors are only logged, so one locked file does not stop the
                        ' remaining entries or the final save.
                        WriteLog(ex.ToString)
                    End Try
                Next
                files.Save(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\RODeleteSB.XML")
                files = Nothing
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub
    Public Function IsXPOS() As Boolean

        ' Matches Windows version 5.1 or 5.2, the XP line and its server and x64 counterparts; any
        ' other major or minor version gives False.
        If Environment.OSVersion.Version.Major = 5 Then
            If Environment.OSVersion.Version.Minor = 1 OrElse Environment.OSVersion.Version.Minor = 2 Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Builds a SQL Server connection string through SqlConnectionStringBuilder, which quotes
    ''' values such as a password containing ";". Each optional setting is applied only when it is
    ''' not blank. Its text is converted implicitly, so TrustServerCertificate takes "True" or
    ''' "False" and ConnectTimeout takes a number like "30". Text that does not convert throws, is
    ''' logged to the server log, and Nothing is returned.
    ''' </summary>
    Public Function GetSQLConnectionStringBuilder(dataSource As String, UserID As String, password As String, Optional InitialCatalog As String = Nothing, Optional TrustServerCertificate As String = Nothing, Optional Encrypt As String = Nothing, Optional PersistSecurityInfo As String = Nothing, Optional ConnectTimeout As String = Nothing, Optional MultipleActiveResultSets As String = Nothing) As String
        Try
            Dim name As New SqlConnectionStringBuilder()

            name.DataSource = dataSource
            name.UserID = UserID
            name.Password = password
            If Not String.IsNullOrWhiteSpace(InitialCatalog) Then name.InitialCatalog = InitialCatalog
            If Not String.IsNullOrWhiteSpace(TrustServerCertificate) Then name.TrustServerCertificate = TrustServerCertificate
            If Not String.IsNullOrWhiteSpace(Encrypt) Then name.Encrypt = Encrypt
            If Not String.IsNullOrWhiteSpace(PersistSecurityInfo) Then name.PersistSecurityInfo = PersistSecurityInfo
            If Not String.IsNullOrWhiteSpace(ConnectTimeout) Then name.ConnectTimeout = ConnectTimeout
            If Not String.IsNullOrWhiteSpace(MultipleActiveResultSets) Then name.MultipleActiveResultSets = MultipleActiveResultSets
            Return name.ConnectionString
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Admin flag stored in BLNISADMIN; it starts False.
    ''' </summary>
    Public Property ISADMIN As Boolean
        Get
            Return BLNISADMIN
        End Get
        Set(value As Boolean)
            BLNISADMIN = value
        End Set
    End Property
    Private BLNISADMIN As Boolean
    ''' <summary>
    ''' Trims trailing dots and then surrounding spaces from every backslash-separated segment. The
    ''' order matters: "Year. " keeps its dot, because the space hides it from TrimEnd, and Trim
    ''' then leaves "Year.". A path with no dot at all is returned untouched, not even trimmed. On
    ''' error an empty string is returned.
    ''' </summary>
    Public Function RemovePeriodFromFolderName(strpath As String)
        Try
            If strpath.Contains(".") = True Then
                If strpath.Contains("\") Then
                    Dim arr() As String = strpath.Split("\")
                    For idx = 0 To arr.Length - 1 Step 1
                        arr(idx) = arr(idx).TrimEnd(".").Trim
                    Next
                    ' Join puts the separators back, so only the segments change: "C:\Docs.\a.txt"
                    ' gives "C:\Docs\a.txt", and the dot inside the file name stays.
                    strpath = Join(arr, "\")
                Else
                    strpath = strpath.TrimEnd(".").Trim
                End If
                Return strpath
            Else
                Return strpath
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
            RemovePeriodFromFolderName = ""
        End Try
    End Function
    ''' <summary>
    ''' Feature switches. Most copy blnEnterpriseEdition's initial True once, at module start, so
    ''' later changes to that flag reach them only through setEnterpriseSB. setEnterpriseSB
    ''' overwrites every one of these auto-properties.
    ''' </summary>
    Public Property ShowRetetion As Boolean = blnEnterpriseEdition
    Public Property ShowShareLink As Boolean = blnEnterpriseEdition
    Public Property ShowExport As Boolean = blnEnterpriseEdition
    Public Property ShowReport As Boolean = blnEnterpriseEdition
    Public Property ShowAuditRemarks As Boolean = blnEnterpriseEdition
    ''' <summary>
    ''' E-mail capture and e-forms start True, but setEnterpriseSB turns both off for either
    ''' edition.
    ''' </summary>
    Public Property ShowEmailCapture As Boolean = True
    Public Property ShowExternalUser As Boolean = blnEnterpriseEdition
    Public Property ShowProperty_DS As Boolean = blnEnterpriseEdition
    Public Property ShowAllowWebAccess As Boolean = blnEnterpriseEdition
    Public Property ShowWorkFlow As Boolean = blnEnterpriseEdition
    Public Property ShowDocumentViewer As Boolean = blnEnterpriseEdition
    Public Property ShowHotKey As Boolean = blnEnterpriseEdition
    Public Property ShowEform As Boolean = True
    Public Property ShowSharedSpace As Boolean = blnEnterpriseEdition
    Public Property blnshowbarcode As Boolean = blnEnterpriseEdition
    ''' <summary>
    ''' Has no initializer, so it stays False until setEnterpriseSB sets it.
    ''' </summary>
    Public Property ShowAnalyticsTool As Boolean
    ''' <summary>
    ''' Public field behind showExternalProperty, so writing either one changes the other.
    ''' setEnterpriseSB does not touch it.
    ''' </summary>
    Public blnExternalProperty As Boolean = True
    Public Property showExternalProperty As Boolean
        Get
            Return blnExternalProperty
        End Get
        Set(value As Boolean)
            blnExternalProperty = value
        End Set
    End Property

    ''' <summary>
    ''' Public field behind ShowAdvanceImport. It starts True, and setEnterpriseSB sets it False.
    ''' </summary>
    Public blnAdvancedCapture As Boolean = True
    Public Property ShowAdvanceImport As Boolean
        Get
            Return blnAdvancedCapture
        End Get
        Set(value As Boolean)
            blnAdvancedCapture = value
        End Set
    End Property
    ''' <summary>
    ''' Public field behind ShowDigitalCertificate. It starts True, and setEnterpriseSB sets it
    ''' False.
    ''' </summary>
    Public blnDegitalCertificate As Boolean = True
    Public Property ShowDigitalCertificate As Boolean
        Get
            Return blnDegitalCertificate
        End Get
        Set(value As Boolean)
            blnDegitalCertificate = value
        End Set
    End Property
    ''' <summary>
    ''' Public field behind ShowConcurrentUser. It starts True, and setEnterpriseSB sets it False.
    ''' </summary>
    Public blnConcurrentUser As Boolean = True
    Public Property ShowConcurrentUser As Boolean
        Get
            Return blnConcurrentUser
        End Get
        Set(value As Boolean)
            blnConcurrentUser = value
        End Set
    End Property

    ''' <summary>
    ''' Reseller-copy switch read by every title property. The property is untyped, so the assigned
    ''' value is converted to Boolean when it is stored in blnNFR.
    ''' </summary>
    Public Property NFR
        Get
            Return blnNFR
        End Get
        Set(value)
            blnNFR = value
        End Set
    End Property
    ''' <summary>
    ''' Lists private to the module (a module-level Dim is Private), filled by
    ''' FillGDPictureSupoortedExtensions. CanOpenbyDevExpress searches them in this order, after the
    ''' image list.
    ''' </summary>
    Dim arrRTFExtension As New ArrayList
    Dim arrSheetExtension As New ArrayList
    Dim arrEmailExtension As New ArrayList
    Dim arrAutoCadExtension As New ArrayList
    ' Longest name of a file or folder (FILENAME/FOLDERNAME hold 255 characters).
    Public Const maxFlFldrCharLen As Integer = 255

    ' Hash of a file's content (or of an e-mail's message id) that the duplicate check compares (MD5).
    Public Function GetHash(ByRef content As Byte()) As Byte()
        ' MD5 of the bytes. A Nothing array is hashed as an empty one, so the result is always a
        ' 16-byte hash and never an exception. The ByRef argument is not modified.
        Using md5 As MD5 = MD5.Create()
            Return md5.ComputeHash(If(content, New Byte() {}))
        End Using
    End Function
    ''' <summary>
    ''' Hashes the UTF-8 bytes of the text, with Nothing treated as empty. Equal strings therefore
    ''' give equal hashes, matching the byte overload on the same UTF-8 bytes.
    ''' </summary>
    Public Function GetHash(ByRef text As String) As Byte()
        Dim bytes As Byte() = Encoding.UTF8.GetBytes(If(text, ""))
        Return GetHash(bytes)
    End Function
End Module
