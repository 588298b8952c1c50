' Gathers server helpers for the Windows services and file storage the server depends on.
' copyDirectory copies a folder tree recursively. On its first failure it sets a module flag that
' stops every pending level, and it looks up the failing item's stored path through the database
' for the error message. The service helpers query WMI, the registry or ServiceController by name
' to report a service's logon account, start mode, description, existence, executable path or
' running state. The full-text service name is built from the SQL instance name that
' CheckMelranexRegitryEntries loads from the registry. CreateThumbnailNew loads a raster image,
' TIFF page or PDF page into module-level GdPicture handles, returns a PNG thumbnail and frees the
' main image through ReleaseGDPImage.
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.ComponentModel
Imports DevExpress.XtraTreeList.Nodes
Imports System.IO
Imports System.Data
Imports MelraNexStorage.DBOperation
Imports MelraNexStorage
Imports DV.WfTriggerServer
Imports DV.WfTransitionAction
Imports DV.ReportRights
Imports DV.DVPlugin
Imports DV.DvAlert
Imports DV.DVServiceInstallation
Imports DV.ClsFileUploadDownload
Imports Microsoft.Win32
Imports System.Linq
Imports DV.Common
Imports GalbeRio
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.Management
Imports System.Security.Cryptography.X509Certificates

Partial Module MainModule
    ''' <summary>
    ''' Handle of the image currently loaded by CreateThumbnailNew; zero means none, and
    ''' ReleaseGDPImage frees it and resets it to zero.
    ''' </summary>
    Dim m_main_Img As Integer
    ''' <summary>
    ''' Handle of the thumbnail built from m_main_Img; it is released and zeroed before
    ''' CreateThumbnailNew returns, on both the normal and the error path.
    ''' </summary>
    Dim ThumbnailID As Integer
    ''' <summary>
    ''' Document storage folder, loaded from the registry by CheckMelranexRegitryEntries.
    ''' </summary>
    Public strDocsLocation As String
    ''' <summary>
    ''' Failure flag shared by every level of a copyDirectory recursion. Once it is True, each
    ''' pending and later call returns at once. It is never cleared in this code, so a caller must
    ''' reset it before starting a new copy.
    ''' </summary>
    Public blnCopyRepException As Boolean

    ''' <summary>
    ''' Win32 error codes that UNCPath compares with the WNetGetConnection result.
    ''' </summary>
    Const ERROR_BAD_DEVICE As Long = 1200
    Const ERROR_CONNECTION_UNAVAIL As Long = 1201
    Const ERROR_EXTENDED_ERROR As Long = 1208
    Const ERROR_MORE_DATA As Integer = 234
    Const ERROR_NOT_SUPPORTED As Long = 50
    Const ERROR_NO_NET_OR_BAD_PATH As Long = 1203
    Const ERROR_NO_NETWORK As Long = 1222
    Const ERROR_NOT_CONNECTED As Long = 2250
    ''' <summary>
    ''' ANSI entry point that maps a local drive name, such as a drive letter with its colon, to its
    ''' network share name. It writes the name into the builder, whose capacity in characters is
    ''' passed by reference.
    ''' </summary>
    Private Declare Function WNetGetConnection Lib "mpr.dll" Alias "WNetGetConnectionA" (ByVal lpszLocalName As String, ByVal lpszRemoteName As System.Text.StringBuilder, ByRef cbRemoteName As Integer) As Integer
    ''' <summary>
    ''' Service names and file extensions are upper-cased with this fixed culture, so matching does
    ''' not depend on the user's current culture.
    ''' </summary>
    Public Cl_En As CultureInfo = GalbeRio.ModMain.Cl_En
    ''' <summary>
    ''' A single imaging, viewer and PDF object serve every thumbnail call in the module.
    ''' </summary>
    Private oGdPictureImaging As New GdPicture10.GdPictureImaging
    Private oGDPViewver As New GdPicture10.GdViewer
    Private InputPDF As New GdPicture10.GdPicturePDF


    ''' <summary>
    ''' Copies Src into Dst recursively and returns True on failure, False on success. The result is
    ''' the shared blnCopyRepException flag, assigned in Finally so that every exit path reports it.
    ''' callFromBackup only changes how a failure is shown.
    ''' </summary>
    Public Function copyDirectory(ByVal Src As String, ByVal Dst As String, Optional callFromBackup As Boolean = False) As Boolean
        Dim Files As String()
        Dim File_name As String = Nothing
        Try
            ' A failure anywhere earlier in the tree aborts this level before it touches the disk.
            If blnCopyRepException = True Then
                Return blnCopyRepException
            End If

            ' Target paths below are built by plain concatenation, so Dst needs a trailing
            ' separator. Without it, D:\Bk plus a.txt would give D:\Bka.txt.
            If Not Dst.EndsWith(Path.DirectorySeparatorChar) Then
                Dst += Path.DirectorySeparatorChar
            End If
            If Not Directory.Exists(Dst) Then
                Directory.CreateDirectory(Dst)
            End If
            ' Entries include both files and subfolders; Directory.Exists tells them apart.
            Files = Directory.GetFileSystemEntries(Src)
            For Each File_name In Files
                ' Sub directories
                If Directory.Exists(File_name) Then
                    ' Each subfolder recurses into a folder of the same name under Dst, passing
                    ' callFromBackup through unchanged.
                    If callFromBackup = True Then
                        copyDirectory(File_name, Dst & Path.GetFileName(File_name), True)
                    Else
                        copyDirectory(File_name, Dst & Path.GetFileName(File_name), False)
                    End If
                Else
                    ' Files in directory

                    If File.Exists(Dst & Path.GetFileName(File_name)) Then
                        ' File.Copy with overwrite refuses a read-only target, so the existing
                        ' copy is reset to Normal first.
                        File.SetAttributes(Dst & Path.GetFileName(File_name), FileAttributes.Normal)
                    End If
                    File.Copy(File_name, Dst & Path.GetFileName(File_name), True)

                End If
                ' Checked after every entry, so a failure deep inside a subfolder also stops the
                ' remaining entries at this level.
                If blnCopyRepException = True Then
                    Return blnCopyRepException
                End If
            Next
        Catch ex As Exception
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
            ' File_name holds the entry being processed when the error struck, or Dst if the
            ' failure came before the loop.
            If File_name Is Nothing Then
                File_name = Dst
            End If

            ' The trailing separator is removed so that the last segment is the item name. For
            ' example, C:\Repo\1234\ becomes C:\Repo\1234, and DrctryNm becomes 1234.
            If File_name.EndsWith("\") Then
                File_name = File_name.Remove(File_name.LastIndexOf("\"), 1)
            End If
            Dim strPath As String
            Dim DrctryNm As String
            DrctryNm = File_name.Substring(File_name.LastIndexOf("\") + 1)

            ' A failed lookup or message display is swallowed here, so the flag below is still
            ' set.
            Try
                ' The database function ABSOLUTENAMEPATH turns the name into a displayable path;
                ' quotes are doubled because the name is spliced into a SQL string literal.
                strPath = objDB.cmdExecuteScalar("SELECT  DBO.ABSOLUTENAMEPATH('" + DrctryNm.ToString.Replace("'", "''") + "','X')", False)
                WriteLogServer("Folder/File is - " & strPath.ToString & ex.ToString)
                If callFromBackup = True Then
                    ' For backups the shown path is the part after the first >, and the message
                    ' chosen depends on whether the exception text starts with the path-too-long
                    ' resource text.
                    strPath = strPath.Split(">")(1)
                    If (ex.Message.StartsWith(My.Resources.Err_PathLong)) Then
                        Dim mssgPth As String = Message("BR39")
                        DevExpress.XtraEditors.XtraMessageBox.Show(mssgPth & vbNewLine & My.Resources.Folder_File_is & " - " & strPath.ToString, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        Dim mssgPth As String = Message("BR41")
                        DevExpress.XtraEditors.XtraMessageBox.Show(mssgPth & vbNewLine & My.Resources.Folder_File_is & " - " & strPath.ToString, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            Catch ex1 As Exception
            End Try
            ' Marks the failure for every caller up the recursion; Finally then makes this call
            ' return True.
            blnCopyRepException = True
            Exit Function
        Finally
            copyDirectory = blnCopyRepException
        End Try
    End Function

    ''' <summary>
    ''' Returns the StartName of the first Win32_Service whose name matches, which is the account
    ''' the service logs on as. No match, or any error, gives an empty string.
    ''' </summary>
    Public Function getServiceLogon(ByVal serName As String) As String

        Try
            Dim mc As Object
            mc = New Management.ManagementObjectSearcher(New Management.SelectQuery(String.Format("select name, startname from Win32_Service where name = '{0}'", serName)))

            For Each service As Management.ManagementObject In mc.Get
                Return service("startname").ToString
            Next
            Return ""
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Maps the WMI StartMode of the named service to a localized label. Disabled and Auto get
    ''' their own text, and every other mode reads as Manual. Any failure, such as an unknown
    ''' service name, returns an empty string.
    ''' </summary>
    Public Function getSerStartMode(ByVal serName As String) As String

        Dim mgmt As ManagementObject
        Try

            ' Get loads the instance immediately and throws if no such service exists.
            mgmt = New ManagementObject("Win32_Service.Name='" & serName & "'")
            mgmt.Get()
            If mgmt("StartMode").ToString() = "Disabled" Then
                Return My.Resources.ServiceType_Disabled
            ElseIf mgmt("StartMode").ToString() = "Auto" Then
                Return My.Resources.ServiceType_Auto
            ElseIf "StartMode".ToString() = "StartMode" Then
                Return My.Resources.ServiceType_Manual
            End If

            Return ""
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Reports whether the service behind a logical name is running, matching names
    ''' case-insensitively. An unknown name, a status other than Running or Stopped (such as a
    ''' pending state), or a caught exception ends the function without a Return, which yields
    ''' False.
    ''' </summary>
    Public Function chkServices(ByVal strServiceName As String) As Boolean

        ' Controllers for the fixed service names are recreated on every call and stored in module
        ' fields.
        docsFileServer = New ServiceProcess.ServiceController("MelranexFileServer")
        docsSQL = New ServiceProcess.ServiceController("MSSQL$MELRANEX")
        docsOCR = New ServiceProcess.ServiceController("MelranexOCRSB")
        docsMISC = New ServiceProcess.ServiceController("MelranexJobs")
        docsAlert = New ServiceProcess.ServiceController("MelranexAlerts")
        docsEmailCap = New ServiceProcess.ServiceController("MelranexEmailCapture")
        Try

            If strServiceName.ToUpper(Cl_En) = "FILESERVER" Then
                ' Refresh drops any cached status, so Status reflects the service at this moment.
                docsFileServer.Refresh()
                If docsFileServer.Status = ServiceProcess.ServiceControllerStatus.Running Then
                    Return True
                ElseIf docsFileServer.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                    Return False
                End If

            ElseIf strServiceName.ToUpper(Cl_En) = "SQLSERVICES" Then
                ' When blnSQLhandleByUS is False, the SQL instance is treated as external and
                ' reported as running without a check.
                If blnSQLhandleByUS = True Then
                    docsSQL.Refresh()
                    If docsSQL.Status = ServiceProcess.ServiceControllerStatus.Running Then
                        Return True
                    ElseIf docsSQL.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                        Return False
                    End If
                Else
                    Return True
                End If

            ElseIf strServiceName.ToUpper(Cl_En) = "OCRSERVICE" Then
                docsOCR.Refresh()
                If docsOCR.Status = ServiceProcess.ServiceControllerStatus.Running Then
                    Return True
                ElseIf docsOCR.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                    Return False
                End If

            ElseIf strServiceName.ToUpper(Cl_En) = "MISCSERVICE" Then
                docsMISC.Refresh()
                If docsMISC.Status = ServiceProcess.ServiceControllerStatus.Running Then
                    Return True
                ElseIf docsMISC.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                    Return False
                End If

            ElseIf strServiceName.ToUpper(Cl_En) = "ALERTSERVICES" Then
                docsAlert.Refresh()
                If docsAlert.Status = ServiceProcess.ServiceControllerStatus.Running Then
                    Return True
                ElseIf docsAlert.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                    Return False
                End If
            ElseIf strServiceName.ToUpper(Cl_En) = "EMAILCAP" Then
                ' With ShowEmailCapture off nothing is checked, and the call falls through to
                ' False.
                If ShowEmailCapture = True Then
                    docsEmailCap.Refresh()
                    If docsEmailCap.Status = ServiceProcess.ServiceControllerStatus.Running Then
                        Return True
                    ElseIf docsEmailCap.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                        Return False
                    End If
                End If


            ElseIf strServiceName.ToUpper(Cl_En) = "FULLTEXT" Then
                ' The full-text launcher name is MSSQLFDLauncher$ plus the instance name. A fixed
                ' instance is used when blnSQLhandleByUS is set. Otherwise only the part after the
                ' backslash is used, so a configured HOST\INST gives MSSQLFDLauncher$INST.
                If blnSQLhandleByUS Then
                    docsFullText = New ServiceProcess.ServiceController("MSSQLFDLauncher$MELRANEX")
                Else
                    If sqlInstanceName.Contains("\") Then
                        Dim instanceParts() As String = sqlInstanceName.ToString().Split("\")
                        docsFullText = New ServiceProcess.ServiceController("MSSQLFDLauncher$" & instanceParts(1) & "")
                    Else
                        docsFullText = New ServiceProcess.ServiceController("MSSQLFDLauncher$" & sqlInstanceName & "")
                    End If
                End If
                docsFullText.Refresh()
                If docsFullText.Status = ServiceProcess.ServiceControllerStatus.Running Then
                    Return True
                ElseIf docsFullText.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                    Return False
                End If

            End If


        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns the description of the first matching Win32_Service, or an empty string if none
    ''' matches; any error is logged and also gives an empty string.
    ''' </summary>
    Public Function getSerDescription(ByVal strSerName As String) As String
        Try
            Dim mc As Object
            mc = New Management.ManagementObjectSearcher(New Management.SelectQuery(String.Format("select description from Win32_Service where name = '{0}'", strSerName)))

            For Each Win23Rslt As ManagementObject In mc.Get
                Return Win23Rslt("description").ToString
            Next
            Return ""
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Resolves a mapped drive path to its network share by passing only the first two characters,
    ''' such as Z: from Z:\Docs. The result is therefore the share root, without the rest of
    ''' strPath.
    ''' </summary>
    Public Function UNCPath(ByVal strPath As String) As String
        Try
            Dim cbRemoteName As Integer
            Dim strRemoteName As System.Text.StringBuilder
            Dim lRetCode As String

            ' Buffer capacity in characters. The API reports a larger needed size back through
            ' this ByRef argument when the remote name does not fit.
            cbRemoteName = 255

            strRemoteName = New System.Text.StringBuilder(cbRemoteName)

            lRetCode = WNetGetConnection(Left(strPath, 2), strRemoteName, cbRemoteName)
            Select Case lRetCode
                Case ERROR_BAD_DEVICE, ERROR_CONNECTION_UNAVAIL, ERROR_EXTENDED_ERROR, ERROR_MORE_DATA, ERROR_NOT_SUPPORTED, ERROR_NO_NET_OR_BAD_PATH, ERROR_NO_NETWORK, ERROR_NOT_CONNECTED

                Case 0
            End Select

            If (strRemoteName.ToString.Trim <> "") Then
            End If

            ' The builder's text is returned regardless of the return code; after an exception the
            ' function returns Nothing.
            UNCPath = strRemoteName.ToString()

        Catch ex As Exception
            WriteLogServer(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Loads the server's installation settings from HKLM into module globals and reports whether
    ''' all five required values are present. The globals are assigned before the check, so they
    ''' keep what was read even when False is returned. A missing key throws inside the Using and
    ''' also returns False.
    ''' </summary>
    Public Function CheckMelranexRegitryEntries() As Boolean
        Dim AdminPwd As String
        Dim blnInstalled As Boolean
        Try
            Using srvKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server")
                blnInstalled = CBool(srvKey.GetValue("InstallDBbyUs"))
                SApwd = CStr(srvKey.GetValue("SAPwd"))
                sqlInstanceName = CStr(srvKey.GetValue("SQLInstanceName"))
                AdminPwd = CStr(srvKey.GetValue("Adminpwd"))
                DBName = CStr(srvKey.GetValue("DBName"))
                strDocsLocation = CStr(srvKey.GetValue("DocsLocation"))
            End Using

            ' CStr of an absent value is Nothing, which VB's = treats as equal to an empty string,
            ' so missing and empty values both fail here.
            If SApwd = "" OrElse sqlInstanceName = "" OrElse AdminPwd = "" OrElse DBName = "" OrElse strDocsLocation = "" Then
                Return False
            Else
                Return True
            End If


        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds a PNG thumbnail of one page of fpath and returns its bytes, and reports the page
    ''' count through intPageCount for PDF and TIFF files. The result is Nothing if the file cannot
    ''' be loaded, the thumbnail cannot be made, or an error occurs.
    ''' </summary>
    Public Function CreateThumbnailNew(ByVal fpath As String, ByVal WT As Integer, ByVal HT As Integer,
                                    Optional ByRef intPageCount As Integer = 0, Optional intCurrPage As Integer = 1) As Byte()
        Dim mStream As New MemoryStream()
        Dim Height As Integer, Width As Integer
        Dim arrImageBytes As Byte()
        Try
            Dim oLicenceMng As New GdPicture10.LicenseManager
            ' Each shared GdPicture object is given the license before use.
            oLicenceMng.RegisterKEY("YOUR_GDPICTURE_LICENSE_KEY")


            oGDPViewver.SetLicenseNumber("YOUR_GDPICTURE_LICENSE_KEY")
            oGdPictureImaging.SetLicenseNumber("YOUR_GDPICTURE_LICENSE_KEY")
            InputPDF.SetLicenseNumber("YOUR_GDPICTURE_LICENSE_KEY")


            ' Silent mode with no password dialog keeps the viewer from showing any UI while it
            ' loads files.
            oGDPViewver.PdfShowDialogForPassword = False
            oGDPViewver.SilentMode = True

            ' A nonzero handle means the file loaded as a raster image; the integer is used
            ' directly as a Boolean in the tests below.
            m_main_Img = oGdPictureImaging.CreateGdPictureImageFromFile(fpath)
            If m_main_Img Then
                ' For TIFF files, the requested page is selected before display.
                If fpath.ToUpper(Cl_En).EndsWith("TIFF") OrElse fpath.ToUpper(Cl_En).EndsWith("TIF") Then
                    oGdPictureImaging.TiffSelectPage(m_main_Img, intCurrPage)
                End If
                oGDPViewver.DisplayFromGdPictureImage(m_main_Img)
            Else
                ' When raster loading gave no handle and the file is a PDF, it is shown in the
                ' viewer, which later supplies the page count, and the requested page is rendered
                ' into a new image handle. A PDF that fails to load leaves the handle at zero.
                If (fpath.ToUpper(Cl_En).EndsWith("PDF")) Then
                    oGDPViewver.DisplayFromFile(fpath)
                    If (InputPDF.LoadFromFile(fpath, False) = GdPicture10.GdPictureStatus.OK) Then
                        InputPDF.SelectPage(intCurrPage)
                        m_main_Img = InputPDF.RenderPageToGdPictureImage(50, True)
                        InputPDF.CloseDocument()
                    Else
                        m_main_Img = 0
                    End If

                End If
            End If
            If m_main_Img Then

                If fpath.ToUpper(Cl_En).EndsWith("PDF") Then
                    intPageCount = oGDPViewver.PageCount
                ElseIf fpath.ToUpper(Cl_En).EndsWith("TIFF") OrElse fpath.ToUpper(Cl_En).EndsWith("TIF") Then
                    intPageCount = oGdPictureImaging.TiffGetPageCount(m_main_Img)
                End If
                Height = oGdPictureImaging.GetHeight(m_main_Img)
                Width = oGdPictureImaging.GetWidth(m_main_Img)
                ' Thumbnails are never enlarged: the image keeps its own size only when it is
                ' smaller than the box on both sides. With WT 150 and HT 200, a 100x80 image stays
                ' 100x80, while a 300x80 image gets the full 150x200 box.
                If HT > Height And WT > Width Then
                    ThumbnailID = oGdPictureImaging.CreateThumbnailHQ(m_main_Img, Width, Height, System.Drawing.Color.Transparent)
                Else
                    ThumbnailID = oGdPictureImaging.CreateThumbnailHQ(m_main_Img, WT, HT, System.Drawing.Color.Transparent)
                End If
                ' The thumbnail bitmap is saved as PNG into the memory stream and then copied out
                ' as a byte array.
                If ThumbnailID Then

                    Dim bmp As New Drawing.Bitmap(oGdPictureImaging.GetBitmapFromGdPictureImage(ThumbnailID))
                    bmp.Save(mStream, System.Drawing.Imaging.ImageFormat.Png)
                    ' A VB array bound is the upper index, so the bound is Length - 1 to hold
                    ' exactly Length bytes.
                    arrImageBytes = New Byte(mStream.Length - 1) {}
                    ' Saving leaves the stream positioned at its end, so it is rewound before
                    ' reading.
                    mStream.Position = 0
                    mStream.Read(arrImageBytes, 0, Convert.ToInt32(mStream.Length))
                    mStream.Close()
                    mStream.Dispose()
                    bmp.Dispose()
                End If
                ' The thumbnail handle is freed whether or not a bitmap was made, and
                ' ReleaseGDPImage then frees the main image.
                oGdPictureImaging.ReleaseGdPictureImage(ThumbnailID)
                ThumbnailID = 0
            End If
            ReleaseGDPImage()

            Return arrImageBytes
        Catch ex As Exception
            ' The error path frees the same handles, so nothing stays loaded; the function then
            ' ends without a Return and yields Nothing.
            If ThumbnailID Then
                oGdPictureImaging.ReleaseGdPictureImage(ThumbnailID)
                ThumbnailID = 0
            End If
            ReleaseGDPImage()

            WriteLogServer(ex.ToString)
            If show_error Then

                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Frees the main image handle and closes the viewer's document, then zeroes the handle so that
    ''' a repeat call does nothing.
    ''' </summary>
    Public Sub ReleaseGDPImage()
        Try

            If m_main_Img Then
                oGdPictureImaging.ReleaseGdPictureImage(m_main_Img)
                oGDPViewver.CloseDocument()
                m_main_Img = 0
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the SQL instance was not installed through this setup. When it was, True
    ''' also requires the named SQL service to exist: reading Status for a missing service throws
    ''' into the handler. A missing registry key or value also returns False.
    ''' </summary>
    Public Function checkSQLServiceExists() As Boolean
        Try
            If CBool(CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("InstallDBbyUs"))) = True Then
                Using sc As New ServiceProcess.ServiceController("SQL Server (MELRANEX)")

                    sc.Status.ToString()
                End Using
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Checks that the service behind a logical name is installed. Get on the WMI instance throws
    ''' when the service does not exist, and each branch turns that into False. A found service, or
    ''' any name not listed, returns True after removing Install.utillog from the desktop if
    ''' present.
    ''' </summary>
    Public Function chkAllServicesStatus(servicename As String) As Boolean
        Dim wmiService As ManagementObject
        Try

            If servicename.ToUpper(Cl_En) = "FILESERVER" Then
                Try
                    wmiService = New ManagementObject("Win32_Service.Name='MelranexFileServer'")
                    wmiService.Get()
                Catch ex As Exception
                    wmiService.Dispose()
                    Return False
                End Try
            ElseIf servicename.ToUpper(Cl_En) = "OCR" Then
                Try
                    wmiService = New ManagementObject("Win32_Service.Name='MelranexOCRSB'")
                    wmiService.Get()
                Catch ex As Exception
                    wmiService.Dispose()
                    Return False
                End Try
            ElseIf servicename.ToUpper(Cl_En) = "MISC" Then
                Try
                    wmiService = New ManagementObject("Win32_Service.Name='MelranexJobs'")
                    wmiService.Get()
                Catch ex As Exception
                    wmiService.Dispose()
                    Return False
                End Try
            ElseIf servicename.ToUpper(Cl_En) = "EMAIL" Then
                Try
                    wmiService = New ManagementObject("Win32_Service.Name='MelranexAlerts'")
                    wmiService.Get()
                Catch ex As Exception
                    wmiService.Dispose()
                    Return False
                End Try
            ElseIf servicename.ToUpper(Cl_En) = "EMAILCAP" Then
                Try
                    wmiService = New ManagementObject("Win32_Service.Name='MelranexEmailCapture'")
                    wmiService.Get()
                Catch ex As Exception
                    wmiService.Dispose()
                    Return False
                End Try
            ElseIf servicename.ToUpper(Cl_En) = "FULLTEXT" Then
                Try
                    ' Same naming as in chkServices: only the part after the backslash of a
                    ' HOST\INST name is appended to MSSQLFDLauncher$. Here, unlike chkServices,
                    ' blnSQLhandleByUS is not consulted.
                    If sqlInstanceName.Contains("\") Then
                        Dim instanceParts() As String = sqlInstanceName.ToString().Split("\")
                        wmiService = New ManagementObject("Win32_Service.Name='MSSQLFDLauncher$" & instanceParts(1) & "'")
                    Else
                        wmiService = New ManagementObject("Win32_Service.Name='MSSQLFDLauncher$" & sqlInstanceName & "'")
                    End If

                    wmiService.Get()
                Catch ex As Exception
                    wmiService.Dispose()
                    Return False
                End Try
            End If
            Try
                ' Deleting the log file is best effort; its errors are ignored and do not change
                ' the result.
                If IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\Install.utillog") = True Then
                    IO.File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\Install.utillog")
                End If
            Catch ex As Exception

            End Try
            If wmiService IsNot Nothing Then
                wmiService.Dispose()
            End If
            Return True
        Catch ex As Exception

            WriteLogServer(ex.ToString)
            If show_error Then

                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads a service's executable path from its ImagePath value under the HKLM Services key, with
    ''' quotes removed. A missing key or value is logged, and the function returns Nothing.
    ''' </summary>
    Public Function GetServicePath(ByVal serviceName As String) As String
        Try
            Dim path As String
            Dim regKey As Microsoft.Win32.RegistryKey
            regKey = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\" + serviceName)
            Try
                path = regKey.GetValue("ImagePath").ToString().Replace("""", "")
            Finally
                ' Runs in Finally so the key is closed even when reading the value throws.
                If regKey IsNot Nothing Then
                    regKey.Close()
                End If
            End Try
            ' The SQL image path carries arguments after the executable. Cutting at the last
            ' backslash and appending the file name leaves the bare executable path. For example,
            ' C:\X\Binn\sqlservr.exe -sMELRANEX becomes C:\X\Binn\sqlservr.exe.
            If serviceName = "MSSQL$MELRANEX" Then
                path = path.Substring(0, path.LastIndexOf("\"))
                path += "\sqlservr.exe"
            End If


            Return path
        Catch ex As Exception

            WriteLogServer(ex.ToString)
            If show_error Then

                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function


End Module
