' Checks a stored license expiry against today and, once it has passed, asks the vendor's web
' service for a new expiry date that it stores encrypted in the registry. It also reads the system
' drive's volume serial number as a machine identifier, which is used to decrypt the license key,
' and migrates registry values from an older encryption format to the current one. The registry
' helpers choose between two registry keys with a flag and swallow errors, so callers get an empty
' string or a log entry instead of an exception.
Option Explicit On


Imports System.IO
Imports System.Security.Cryptography
Imports System.Management
Imports System.Net.Sockets
Imports System.Net
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Security.Principal
Imports System.Windows.Forms
Imports System.ServiceProcess
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.Reflection
Imports GalbeRio
Imports JalraVex

Partial Module mainMod
    ''' <summary>
    ''' Certificate callback for the HTTPS check below; it returns True only when the platform
    ''' reported no certificate policy errors.
    ''' </summary>
    Private Function AcceptAllCertifications(ByVal sender As Object, ByVal certification As System.Security.Cryptography.X509Certificates.X509Certificate,
         ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain,
         ByVal sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
    End Function



    ''' <summary>
    ''' Returns False only when the server sends a TYPEDATE date earlier than today; any missing
    ''' key, exception or absent header ends in True. CpuId must be the value from GetCpuid, because
    ''' it decrypts both stored keys.
    ''' </summary>
    Function ValidateTypeDate(ByVal CpuId As String, ByVal forceSetLicenseDate As Boolean) As Boolean
        Try
            Dim licKey As String = CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("DVSBKEY"))
            Dim conckey As String = CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("CONCKEY"))
            ' An empty DVSBKEY skips decryption; the CONCKEY fallback below runs whenever this
            ' result is empty.
            licKey = CStr(If(licKey = "", "", ModMain.DecryptString(licKey, CpuId)))
            If licKey = "" Then
                licKey = CStr(If(conckey = "", "", ModMain.DecryptString(conckey, CpuId)))
            End If
            ' The date check runs only with a decrypted key and either a stored TYPEDT value or
            ' forceSetLicenseDate.
            If licKey IsNot "" AndAlso (Registry.LocalMachine.OpenSubKey("Software\SYSDSBK").GetValue("TYPEDT") <> "" Or forceSetLicenseDate = True) Then
                Dim odt As DateTime
                ' Forcing sets the old date to yesterday, so the comparison below is always true
                ' and the server is always asked.
                If forceSetLicenseDate Then
                    Dim dt As DateTime = DateTime.Now
                    dt = dt.AddDays(-1)
                    odt = CDate(dt.ToString("yyyy/MM/dd"))
                Else
                    odt = CDate(ModMain.DecryptString(CStr(Registry.LocalMachine.OpenSubKey("Software\SYSDSBK").GetValue("TYPEDT")), ""))
                End If
                ' Formatting to yyyy/MM/dd and parsing back drops the time of day, so dates
                ' compare by whole days.
                If CDate(DateTime.Now.ToString("yyyy/MM/dd")) > CDate(odt.ToString("yyyy/MM/dd")) Then
                    Try
                        Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf AcceptAllCertifications
                        Dim htwReq As HttpWebRequest = CType(Net.WebRequest.Create("https://www.vendor.example/redir/CheckKeyWithDate.php?key=" & licKey), HttpWebRequest)
                        htwReq.UseDefaultCredentials = True
                        htwReq.UserAgent = "Melranex"
                        Dim htwResp As HttpWebResponse = CType(htwReq.GetResponse(), HttpWebResponse)
                        Dim sHeader() As String = Split(htwResp.Headers.ToString(), vbCrLf)
                        Dim iCounter As Integer
                        For iCounter = 0 To sHeader.Length - 1
                            If sHeader(iCounter) <> "" Then
                                If sHeader(iCounter).StartsWith("TYPEDATE", StringComparison.InvariantCultureIgnoreCase) Then
                                    ' The first 10 characters are "TYPEDATE" plus the colon and
                                    ' space of the header line; an empty remainder stops the scan
                                    ' and the function returns True.
                                    If sHeader(iCounter).Substring(10) = "" Then
                                        Exit For
                                    End If
                                    odt = CDate(sHeader(iCounter).Substring(10))
                                    ' The new date is stored even when it is already past, so a
                                    ' later call without forcing compares against it.
                                    Registry.LocalMachine.OpenSubKey("Software\SYSDSBK", True).SetValue("TYPEDT", ModMain.EncryptString(CStr(odt), "1m22vvv5"))
                                    Dim dt As DateTime = DateTime.Now
                                    ' A date equal to today still counts as valid; only a date
                                    ' strictly before today returns False.
                                    If CDate(dt.ToString("yyyy/MM/dd")) <= CDate(odt.ToString("yyyy/MM/dd")) Then
                                        Exit For
                                    Else
                                        Return False
                                    End If
                                End If
                            End If
                        Next
                        htwResp.Close()
                        htwReq.Abort()
                        htwReq = Nothing
                    Catch ex As Exception
                        WriteLogServer(ex.ToString)
                    End Try
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        End Try
        Return True   'if any error return valid
    End Function

    ''' <summary>
    ''' Returns the volume serial number of the drive holding the Windows system folder, read
    ''' through WMI, and tries up to seven times because WMI may not be ready yet.
    ''' </summary>
    Friend Function GetCpuid()
        Try
            Dim curDrv As String
            Dim iCnt As Int16
            Const LIMIT As Int16 = 6
            For iCnt = 0 To LIMIT
                Try
                    ' Left(..., 2) keeps only the drive letter and colon, the form the
                    ' win32_logicaldisk deviceid filter expects.
                    curDrv = Left(System.Environment.GetFolderPath(System.Environment.SpecialFolder.System), 2)
                    Dim disk As ManagementObject = New ManagementObject("win32_logicaldisk.deviceid='" & curDrv & "'")
                    disk.Get()
                    Return disk("VolumeSerialNumber").ToString
                Catch ex As Exception

                End Try

            Next
            ' After all seven failures the loop leaves iCnt at 7, so this branch logs and End
            ' stops the whole process.
            If iCnt > LIMIT Then
                WriteLogServer("Windows Management Instrumentation service is either not running or is not responding. This operating system service is required by Melranex andit needs to be running properly before startup can proceed. Please start this service and try again. Startup will now be terminated.")
                End
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        End Try

    End Function
    Enum SettingFor
        All
        Client
        Web
        External
    End Enum
    Enum ObjType
        RenameTable
        DropProcedure
        DropFunction
        DropView
    End Enum
    ''' <summary>
    ''' Values are FileServer 1, OCRService 2, Misc_Service 3, SQL_Server 4, All 5, DocsAlert 6;
    ''' none is 0.
    ''' </summary>
    Enum Service
        FileServer = 1
        OCRService
        Misc_Service
        SQL_Server
        All
        DocsAlert
    End Enum

    ''' <summary>
    ''' Re-encrypts one registry value: it is decrypted with OldDecrypt and the older scheme's fixed
    ''' settings, then written back with EncryptString under the same pass phrase. Empty values and
    ''' a Nothing result leave the registry unchanged.
    ''' </summary>
    Private Sub ServerProcessKeyValues(ByVal regKey As String, ByVal isSysDBK As Boolean, Optional ByVal passPhrase As String = "1m22vvv5")
        Try
            Dim enc As String
            Dim dec As String
            WriteLogServer(String.Format("KeyName: {0}", regKey))

            enc = GetServerRegistryEntry(regKey, isSysDBK)
            If enc <> "" Then
                dec = ModMain.OldDecrypt(enc, passPhrase, "s@1tValue", "MD5", 9, "@1B2c3D4e5F6g7H8", 192)
                If dec IsNot Nothing Then
                    SetServerRegistryEntry(regKey, ModMain.EncryptString(dec, passPhrase), isSysDBK)
                    WriteLogServer("Done...")
                End If
            End If
        Catch ex As Exception
            WriteLogServer("Error:[" & regKey & "] - " & ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' isSysDBK picks the SYSDSBK key, otherwise the server key. A missing value, a blank or
    ''' whitespace-only value, or any exception, such as a missing key, gives "". A non-blank value
    ''' comes back untrimmed.
    ''' </summary>
    Private Function GetServerRegistryEntry(ByVal RegName As String, ByVal isSysDBK As Boolean) As String
        Try
            If isSysDBK Then
                If Registry.LocalMachine.OpenSubKey("SOFTWARE\SYSDSBK", True).GetValue(RegName) IsNot Nothing AndAlso Registry.LocalMachine.OpenSubKey("SOFTWARE\SYSDSBK", True).GetValue(RegName).ToString.Trim <> "" Then
                    Return CStr(Registry.LocalMachine.OpenSubKey("SOFTWARE\SYSDSBK", True).GetValue(RegName))
                End If
            Else
                If Registry.LocalMachine.OpenSubKey("SOFTWARE\MELRANEX\DVSB\Server", True).GetValue(RegName) IsNot Nothing AndAlso Registry.LocalMachine.OpenSubKey("SOFTWARE\MELRANEX\DVSB\Server", True).GetValue(RegName).ToString.Trim <> "" Then
                    Return CStr(Registry.LocalMachine.OpenSubKey("SOFTWARE\MELRANEX\DVSB\Server", True).GetValue(RegName))
                End If
            End If
            Return ""
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Opens the chosen key for writing; failures such as a missing key or no write access are only
    ''' logged.
    ''' </summary>
    Private Sub SetServerRegistryEntry(ByVal RegName As String, ByVal RegValue As String, ByVal isSysDBK As Boolean)
        Try
            If isSysDBK Then
                Registry.LocalMachine.OpenSubKey("SOFTWARE\SYSDSBK", True).SetValue(RegName, RegValue)
            Else
                Registry.LocalMachine.OpenSubKey("SOFTWARE\MELRANEX\DVSB\Server", True).SetValue(RegName, RegValue)
            End If
        Catch ex As Exception
            WriteLogServer("Error: " & ex.ToString())
        End Try
    End Sub

End Module
