' Installer component that the setup engine calls to install and remove the server side of the
' application. Install first records encrypted install date, flag, counter and version values
' under a separate registry key and uses the stored version to tell a fresh install from an
' upgrade. It then copies OCR and support DLLs into Bin, registers COM components, creates
' shortcuts, seeds default settings only where they are absent, and writes an embedded DLL to
' disk. Uninstall stops the manager, removes the Windows services, shortcuts and logs, and shows a
' dialog whose choice decides how much data, scheduled tasks, configuration and firewall rules are
' removed. Both entry points depend on Applocation filling appPath before any file path is built;
' the edition flags and show_error come from the imported module.
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Win32
Imports System.IO
Imports GalbeRio.ModMain

Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common

''' <summary>
''' RunInstaller(True) lets InstallUtil and setup custom actions find this class and call its
''' Install and Uninstall overrides.
''' </summary>
<RunInstaller(True)> Public Class fmrser

    Inherits System.Configuration.Install.Installer
    #Region " Windows Form Designer generated code "
    ''' <summary>
    ''' Filled in Uninstall from the InstallDBbyUs registry value; when True, Uninstall ends open
    ''' database connections, moves the SQL folder to the temp folder and later starts the
    ''' post-uninstaller from there.
    ''' </summary>
    Dim blninstallSQL As Boolean
    ''' <summary>
    ''' appPath is the folder of the running assembly, ending in a backslash, and is set by
    ''' Applocation. strPath is reused as scratch space for command lines and, in Uninstall, for the
    ''' documents folder path.
    ''' </summary>
    Dim appPath, strPath As String
    ''' <summary>
    ''' True when the ALLUSERS setup parameter is non-empty; it selects common rather than per-user
    ''' desktop and Programs folders and is saved to the registry as AllUser.
    ''' </summary>
    Dim blnAllUser As Boolean
    ''' <summary>
    ''' Scratch folder paths filled by the shortcut create and delete routines; they hold no state
    ''' between calls.
    ''' </summary>
    Dim deskTop, startProgram As String
    Dim xForm As Form
    Dim rect As Rectangle
    ''' <summary>
    ''' Designer-style constructor; InitializeComponent is empty, so nothing but the base Installer
    ''' is set up.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Installer overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are released only on an explicit Dispose, never from a finalizer;
        ' components stays Nothing because InitializeComponent adds nothing.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Install runs in a fixed order: licence-tracking registry values, Applocation, file copies,
    ''' COM registration, shortcuts, default settings, MsgReader.dll. Errors in most steps are only
    ''' logged, and the outer catch never rethrows, so the setup engine never sees a failure from
    ''' here and never rolls back.
    ''' </summary>
    Public Overrides Sub Install(ByVal stateSaver As System.Collections.IDictionary)
        Try
            ' The parameter indexer gives Nothing for a missing key and VB treats Nothing = "" as
            ' True, so a missing ALLUSERS and an empty one both mean a per-user install; for
            ' example ALLUSERS=1 sets blnAllUser True.
            If Context.Parameters("ALLUSERS") = "" Then
                blnAllUser = False
            Else
                blnAllUser = True
            End If

            Dim strString, strVersionNumber, strNextVer As String
            Dim blnOldEncryption As Boolean
            Try

                ' Creates the per-user and the machine-wide data folders; failures are swallowed
                ' here because nothing later in Install depends on these folders existing.
                If System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex") = False Then
                    System.IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex")
                End If

                If System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex") = False Then
                    System.IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex")
                End If

            Catch ex As Exception

            End Try

            ' The server key must already exist with a version value; if it is missing, GetValue
            ' is called on Nothing and the exception jumps to the outer catch, skipping the whole
            ' rest of Install.
            strVersionNumber = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", False).GetValue("version")
            WriteLogServer("Server version:" & strVersionNumber)

            ' whether to use old encrption or not
            blnOldEncryption = False
            ' blnOldEncryption becomes True only when OldDecrypt of SAPwd gives Nothing or an
            ' empty string. Later reads of OFLAG and InstallVer then use DecryptString when it is
            ' True, and OldDecrypt otherwise.
            If Not Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\SERVER") Is Nothing Then
                If Not String.IsNullOrEmpty(OldDecrypt(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("SAPwd"), "<ENCRYPTION_KEY>", "<SALT_VALUE>", "MD5", 9, "<INIT_VECTOR>", 192)) Then
                    blnOldEncryption = False
                Else
                    blnOldEncryption = True
                End If
            End If

            ' Three cases follow: no tracking key at all (fresh install), a key without
            ' installver, or a key with installver that is compared against the current version.
            ' Any error inside is logged and Install goes on.
            Try
                'check whether new installation or upgrade

                If Registry.LocalMachine.OpenSubKey("Software\SYSDSBK") Is Nothing Then
                    ' Each value is formatted or trimmed and then encrypted before storage, so
                    ' other code reading these values has to decrypt them with the matching
                    ' routine. The date is written as month/day/four-digit year.
                    strString = EncryptString(Format(Today, "MM/dd/yyyy"), "<ENCRYPTION_KEY>")
                    Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("INSTALLDATE", strString)
                    strString = EncryptString("FALSE", "<ENCRYPTION_KEY>")
                    Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("INSTALLFLAG", strString)
                    strString = EncryptString("0", "<ENCRYPTION_KEY>")
                    Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("CNT", strString)
                    strString = EncryptString(strVersionNumber.Trim, "<ENCRYPTION_KEY>")
                    Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("INSTALLVER", strString)
                Else
                    ' The key exists but has no installver value, so tracking is rewritten from
                    ' scratch as on a fresh install. Opcnt and OFLAG are reset to fixed
                    ' pre-encrypted strings unless the decrypted OFLAG equals "THREE".
                    If Registry.LocalMachine.OpenSubKey("Software\SYSDSBK\", False).GetValue("installver") Is Nothing Then
                        strString = EncryptString(Format(Today, "MM/dd/yyyy"), "<ENCRYPTION_KEY>")
                        Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("INSTALLDATE", strString)
                        strString = EncryptString("FALSE", "<ENCRYPTION_KEY>")
                        Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("INSTALLFLAG", strString)
                        strString = EncryptString("0", "<ENCRYPTION_KEY>")
                        Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("CNT", strString)
                        strString = EncryptString(strVersionNumber.Trim, "<ENCRYPTION_KEY>")
                        Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("INSTALLVER", strString)
                        strString = Registry.LocalMachine.OpenSubKey("Software\SYSDSBK").GetValue("OFLAG")
                        strString = If(blnOldEncryption, DecryptString(strString, ""), OldDecrypt(strString, "<ENCRYPTION_KEY>", "<SALT_VALUE>", "MD5", 9, "<INIT_VECTOR>", 192))
                        If strString <> "THREE" Then
                            ' These literals are already encrypted and are written as they stand,
                            ' unlike the other branch, which encrypts its values at run time.
                            Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("Opcnt", "eo8Gw3XVF6FT+5c01r380g==")
                            Registry.LocalMachine.OpenSubKey("Software\SYSDSBK", True).SetValue("OFLAG", "iN78Js2Rt1r9tDW4XNzxGg==")
                        End If

                    Else
                        ' The stored version is decrypted and compared with the current one after
                        ' trimming both; equal versions leave all tracking values untouched.
                        strNextVer = Registry.LocalMachine.OpenSubKey("Software\SYSDSBK", False).GetValue("InstallVer")
                        strNextVer = If(blnOldEncryption, DecryptString(strNextVer, ""), OldDecrypt(strNextVer, "<ENCRYPTION_KEY>", "<SALT_VALUE>", "MD5", 9, "<INIT_VECTOR>", 192))
                        If strVersionNumber.Trim <> strNextVer.Trim Then
                            ' Only the first character of each version is compared, as a string.
                            ' Stored "3.5" against current "4.0" gives "3" < "4", so tracking is
                            ' reset; stored "4.1" against "4.2" has equal first characters, so
                            ' nothing changes even though the versions differ.
                            If strNextVer.Substring(0, 1) < strVersionNumber.Substring(0, 1) Then
                                'put evaluation action
                                strString = EncryptString(Format(Today, "MM/dd/yyyy"), "<ENCRYPTION_KEY>")
                                Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("INSTALLDATE", strString)
                                strString = EncryptString("FALSE", "<ENCRYPTION_KEY>")
                                Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("INSTALLFLAG", strString)
                                strString = EncryptString("0", "<ENCRYPTION_KEY>")
                                Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("CNT", strString)
                                strString = EncryptString(strVersionNumber.Trim, "<ENCRYPTION_KEY>")
                                Registry.LocalMachine.CreateSubKey("Software\SYSDSBK").SetValue("INSTALLVER", strString)
                                strString = Registry.LocalMachine.OpenSubKey("Software\SYSDSBK").GetValue("OFLAG")
                                strString = If(blnOldEncryption, DecryptString(strString, ""), OldDecrypt(strString, "<ENCRYPTION_KEY>", "<SALT_VALUE>", "MD5", 9, "<INIT_VECTOR>", 192))
                                ' Opcnt and OFLAG are reset only when the decrypted OFLAG is not
                                ' "THREE", so a value of "THREE" survives the upgrade; everything
                                ' else goes back to a zero count and "ONE".
                                If strString <> "THREE" Then
                                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("Opcnt", EncryptString("0", "<ENCRYPTION_KEY>"))
                                    Registry.LocalMachine.OpenSubKey("Software\SYSDSBK", True).SetValue("OFLAG", EncryptString("ONE", "<ENCRYPTION_KEY>"))
                                End If

                                ' For a stored version starting below 4, for example "3.2" where
                                ' CShort("3") is 3, the licence-related values in the server key
                                ' are cleared. A non-digit first character makes CShort throw, and
                                ' the catch below logs it while keeping the writes already made.
                                If CShort(strNextVer.Substring(0, 1)) < 4 Then
                                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("DVSBKEY", "")
                                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("OCRKEY", "")
                                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("KEY#", "0")
                                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("CONCKEY", "")
                                End If
                            End If

                        End If
                    End If
                End If
            Catch ex As Exception
                ' Tracking failures are only logged; the install keeps going with whatever values
                ' were already written.
                WriteLogServer(ex.ToString)
            End Try


            Try
                ' Makes sure OFLAG exists after all three branches by seeding an encrypted "ONE"
                ' when it is absent; an existing OFLAG is never overwritten here.
                If Registry.LocalMachine.OpenSubKey("Software\SYSDSBK").GetValue("OFLAG") Is Nothing Then
                    strString = EncryptString("ONE", "<ENCRYPTION_KEY>")
                    Registry.LocalMachine.OpenSubKey("Software\SYSDSBK", True).SetValue("OFLAG", strString)
                End If
            Catch ex As Exception
                WriteLogServer(ex.ToString)
            End Try

            ' Must run before anything that builds a path from appPath; the registry work above
            ' does not use it, so its place in the order does not matter for that work.
            Applocation()

            ' Records the install folder in the saved install state; Uninstall does not read
            ' savedState and instead calls Applocation again.
            stateSaver.Add("Path", appPath)

            ' CreateDirectory does nothing when the folder already exists, so repeating the
            ' earlier creation is harmless.
            System.IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex")

            ' OCR_Copy can wait up to three minutes for Bin\DBOperation.dll to be released before
            ' it copies anything over it.
            OCR_Copy()
            Try

                ' Unregisters and then re-registers wshom.ocx silently with the regsvr32.exe
                ' shipped in the install folder. The True wait argument makes each Shell block
                ' until that process exits, so the two steps never overlap.
                strPath = """" & appPath + "regsvr32.exe" & """ /u /s """ & appPath + "wshom.ocx" & """"
                Shell(strPath, AppWinStyle.Hide, True)
                strPath = """" & appPath + "regsvr32.exe" & """ /s """ & appPath + "wshom.ocx" & """"
                Shell(strPath, AppWinStyle.Hide, True)
            Catch ex As Exception
            End Try

            ' Shortcut creation uses blnAllUser set at the top of Install and appPath set by
            ' Applocation, so it has to come after both.
            DeskTopIcon()
            ProgramMenu()

            ' SetRegistryValue writes only values that do not exist yet, so on an upgrade every
            ' setting below keeps its current value and only new names get defaults.
            Call SetRegistryValue("DVSBKEY", "")
            Call SetRegistryValue("DVSBWEBKEY", "")
            Call SetRegistryValue("KEY#", "0")
            Call SetRegistryValue("OCRKEY", "")
            Call SetRegistryValue("ANALYTICSKEY", "")
            ' Counters such as Opcnt, CONCUSER and the SMTP password are seeded in encrypted form,
            ' so the code reading them must decrypt them with EncryptString's counterpart.
            Call SetRegistryValue("Opcnt", EncryptString("0", "<ENCRYPTION_KEY>"))
            Call SetRegistryValue("DVSBREG", "")

            ' These three values are overwritten on every install because they describe where and
            ' how this copy is installed. The Boolean AllUser is stored through its string form,
            ' "True" or "False".
            Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("AppPath", appPath)
            Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("AllUser", blnAllUser)
            Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("WFFileLoc", appPath)
            Call SetRegistryValue("ADEnabled", "False")

            Call SetRegistryValue("ADDomain", "")
            Call SetRegistryValue("ADServer", "")
            Call SetRegistryValue("ADPort", "")

            Call SetRegistryValue("ADUser", "")
            Call SetRegistryValue("ADPwd", "")


            Call SetRegistryValue("SMTPChanged", "True")
            Call SetRegistryValue("SMTPEMAILTO", "")

            Call SetRegistryValue("SMTPENABLEDSSL", "")
            Call SetRegistryValue("SMTPHOST", "")

            Call SetRegistryValue("SMTPPORTNO", "")

            Call SetRegistryValue("SMTPPWD", EncryptString("admin", "<ENCRYPTION_KEY>"))
            Call SetRegistryValue("SMTPSENDEREMAIL", "")
            Call SetRegistryValue("SMTPUSERNAME", "")
            Call SetRegistryValue("SMTPSENDERNAME", "")

            ' Defaults for appearance, backup locations, e-mail alerts and the OCR schedule; the
            ' OCR window runs from the OCRStart to the OCREnd time, stored as 24-hour "HH:mm"
            ' strings.
            Call SetRegistryValue("Skin", "Default Style")
            Call SetRegistryValue("SP", "")
            Call SetRegistryValue("BackupLocation", "")
            Call SetRegistryValue("ContentsIndex", "FALSE")

            Call SetRegistryValue("EMAILCHECKFREQ", "5")
            Call SetRegistryValue("ENABLEEMAILALERT", "FALSE")
            Call SetRegistryValue("FirstRunDB", "True")
            Call SetRegistryValue("OCRCPU", "70")
            Call SetRegistryValue("OCREnd", "06:00")
            Call SetRegistryValue("OCRPDFImports", "TRUE")
            Call SetRegistryValue("OCRRunMode", "1")
            Call SetRegistryValue("OCRService", "True")
            Call SetRegistryValue("OCRStart", "22:00")
            Call SetRegistryValue("RemPass", "FALSE")
            Call SetRegistryValue("RestoreLocation", "")
            Call SetRegistryValue("schBackupFileName", "Melranex Backup")
            Call SetRegistryValue("schBackupLocation", "")
            Call SetRegistryValue("SendServiceAlert", "True")
            Call SetRegistryValue("scheduleBackupLocation", "")
            Call SetRegistryValue("backupflag", "manual")
            Call SetRegistryValue("Full_backuplocation", "")
            Call SetRegistryValue("incrementalCreatedate", "")
            Call SetRegistryValue("incrementalPathlocation", "")
            Call SetRegistryValue("lastIncrementalfolderpath", "")
            Call SetRegistryValue("FileStreamExist", "False")

            '' new install v2

            Call SetRegistryValue("DVSBSa", "")
            ' Defaults for the database login and for the key counters; bkSets is seeded as "-1".
            Call SetRegistryValue("DBUser", "sa")
            Call SetRegistryValue("bkWarning", "True")
            Call SetRegistryValue("bkSets", "-1")
            Call SetRegistryValue("OCRVerNot", "False")
            Call SetRegistryValue("RKEY#", "1")
            Call SetRegistryValue("EKEY#", "1")
            Call SetRegistryValue("OCRVerNot", "False")
            Call SetRegistryValue("TifftoPdf", "False")
            Call SetRegistryValue("CONCKEY", "")
            Call SetRegistryValue("CONCUSER", EncryptString("0", "<ENCRYPTION_KEY>"))
            Call SetRegistryValue("BASEKEY", "NAME")

            Call SetRegistryValue("SPLITBACKUP", "1")
            Call SetRegistryValue("SPLITSCHBACKUP", "1")
            Call SetRegistryValue("RestartOCRService", "TRUE")

            ' Registers dvValid.dll for COM with the RegAsm.exe in the install folder, writing a
            ' type library beside it and recording the DLL's path through /codebase; Shell waits
            ' for it to finish.
            strPath = """" & appPath + "RegAsm.exe" & """ """ & appPath + "dvValid.dll" & """ /tlb:""" & appPath + "dvValid.tlb" & """ /codebase"
            Shell(strPath, AppWinStyle.Hide, True)
 
            ' Gives the .eml file type a persistent handler unless one is already set.
            EnableIndexEML()

            ' Any existing MsgReader.dll is deleted and rewritten from the copy embedded in this
            ' assembly, so the installed file always matches the installer build.
            If System.IO.File.Exists(appPath + "MsgReader.dll") Then System.IO.File.Delete(appPath + "MsgReader.dll")

            Dim strmStream As New FileStream(appPath + "MsgReader.dll", FileMode.Create)
            ' The resource name is scoped by this type's namespace. A missing resource gives
            ' Nothing, the first Read inside ReadWriteStream then throws and is swallowed there,
            ' and the file is left empty; the Close below still releases it.
            ReadWriteStream(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Me.GetType, "MsgReader.dll"), strmStream)
            strmStream.Close()

        Catch Excepta As Exception

            ' Only errors not caught by an inner block land here; they are logged and optionally
            ' shown, and Install returns normally.
            WriteLogServer(Excepta.ToString)
            If show_error Then MessageBox.Show(Excepta.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Copies in 4096-byte chunks until Read returns 0. Both streams are closed after a
    ''' complete copy; the caller also closes the output stream in case the copy fails.
    ''' </summary>
    Private Sub ReadWriteStream(ByRef readStream As Stream, ByRef writeStream As Stream)
        Dim intBufferLen As Integer = 4096
        Try
            Dim ReadBytes As Integer
            Dim buf(intBufferLen - 1) As Byte
            ReadBytes = readStream.Read(buf, 0, intBufferLen)
            ' A first Read fills the buffer before the loop, and each pass writes only the
            ' ReadBytes actually returned, so a short final block is not padded with stale bytes
            ' from the previous pass.
            Do While ReadBytes > 0
                writeStream.Write(buf, 0, ReadBytes)
                ReadBytes = readStream.Read(buf, 0, intBufferLen)
            Loop
            readStream.Close()
            writeStream.Close()
        Catch ex As Exception
            ' On a failure neither stream is closed here; the caller's Close on the output stream
            ' is what releases the file.
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Ensures .eml has a PersistentHandler whose default value is the given CLSID. It writes only
    ''' in three cases: the extension key is missing, the PersistentHandler subkey is missing, or
    ''' its default value is empty. An existing non-empty handler is left as it is.
    ''' </summary>
    Public Sub EnableIndexEML()
        Try


            ' CreateSubKey builds both the .eml key and its subkey in one call when neither
            ' exists.
            If Registry.ClassesRoot.OpenSubKey(".eml") Is Nothing Then
                Registry.ClassesRoot.CreateSubKey(".eml\PersistentHandler", RegistryKeyPermissionCheck.ReadWriteSubTree).SetValue("", "{5E941D80-BF96-11CD-B579-08002B30BFEB}")
            ElseIf Registry.ClassesRoot.OpenSubKey(".eml\PersistentHandler") Is Nothing Then
                Registry.ClassesRoot.CreateSubKey(".eml\PersistentHandler", RegistryKeyPermissionCheck.ReadWriteSubTree).SetValue("", "{5E941D80-BF96-11CD-B579-08002B30BFEB}")
            ElseIf String.IsNullOrEmpty(Registry.ClassesRoot.OpenSubKey(".eml\PersistentHandler").GetValue("")) Then
                Registry.ClassesRoot.OpenSubKey(".eml\PersistentHandler", True).SetValue("", "{5E941D80-BF96-11CD-B579-08002B30BFEB}")
            End If

        Catch ex As Exception
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Ends every running process named dvSvrMgr so that its executable and folders can be removed;
    ''' an exception on any process stops the loop silently.
    ''' </summary>
    Public Sub ExitServerManagerEXE()
        Try
            For Each p As System.Diagnostics.Process In Process.GetProcessesByName("dvSvrMgr")
                p.Kill()
                p.Dispose()
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Uninstall order matters: the manager and services are stopped before files go, and the
    ''' server key is read (install-by-us flag, SQL settings, documents folder) before it is deleted
    ''' further down. Silent records whether full removal was chosen.
    ''' </summary>
    Public Overrides Sub Uninstall(ByVal savedState As System.Collections.IDictionary)
        Dim strt As String = Nothing
        Dim Silent As Boolean = False


        Try
            ' Uninstall runs in a new instance, so appPath must be rebuilt before any path is
            ' formed.
            Applocation()
            ExitServerManagerEXE()
            DelXmlFile()
            ' Each service is removed with InstallUtil /u under its own /name, one after another,
            ' each Shell waiting for the previous one to finish.
            strPath = """" & appPath + "InstallUtil.exe" & """ /u """ & appPath + "dvserver.exe" & """ /name=MelranexFileServer"
            Shell(strPath, AppWinStyle.Hide, True)
            strPath = """" & appPath + "InstallUtil.exe" & """ /u """ & appPath + "Bin\dvOCRSB.exe" & """ /name=MelranexOCRSB"
            Shell(strPath, AppWinStyle.Hide, True)
            strPath = """" & appPath + "InstallUtil.exe" & """ /u """ & appPath + "dvJbs.exe" & """ /name=MelranexJobs"
            Shell(strPath, AppWinStyle.Hide, True)
            strPath = """" & appPath + "InstallUtil.exe" & """ /u """ & appPath + "dvAlerts.exe" & """ /name=MelranexAlerts"
            Shell(strPath, AppWinStyle.Hide, True)

            ' The e-mail capture service is removed only when ShowEmailCapture is set, matching
            ' the flag that decides whether it is offered at all.
            If ShowEmailCapture Then
                strPath = """" & appPath + "InstallUtil.exe" & """ /u """ & appPath + "dvemlcap.exe" & """ /name=MelranexEmailCapture"
                Shell(strPath, AppWinStyle.Hide, True)
            End If

            ' Shortcuts and log files are removed whatever the user picks in the dialog shown
            ' later.
            DeleteDesktopProgramFiles()
            DelProrgramLogsFile()

            Try
                strPath = """" & appPath + "RegAsm.exe" & """ /u """ & appPath + "dvValid.dll" & """"
                Shell(strPath, AppWinStyle.Hide, True)

            Catch ex As Exception
                If show_error Then MessageBox.Show(ex.ToString)
            End Try

            ' A missing InstallDBbyUs value gives Nothing, which converts to False; a stored
            ' "True" converts to True. A value that cannot be converted throws into the outermost
            ' catch and skips everything after it.
            blninstallSQL = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("InstallDBbyUs")
            ' srvconnection ends all connections to the product database before files and settings
            ' go.
            If blninstallSQL Then srvconnection()

            Try
                ' An invisible 1x1, fully transparent, topmost form serves as the owner of the
                ' uninstall dialog so that the dialog opens in front of the setup window instead
                ' of behind it.
                Dim form1 As Form = New Form()
                form1.Size = New Size(1, 1)
                form1.StartPosition = FormStartPosition.CenterScreen
                Dim rect = SystemInformation.VirtualScreen
                form1.Location = New System.Drawing.Point(rect.Bottom + 10, rect.Right + 10)
                form1.ControlBox = False
                form1.ShowInTaskbar = False
                form1.Opacity = 0
                form1.Show()
                form1.Focus()
                form1.BringToFront()
                form1.TopMost = True


                Dim frmUnIstall As New frmUninstaller
                frmUnIstall.TopMost = True

                frmUnIstall.Activate()
                frmUnIstall.Focus()

                ' Nothing more happens unless the dialog returns OK. Option 0 then does nothing
                ' further; option 1 removes scheduled tasks, optionally data, the SQL files, the
                ' machine-wide folder, certificates, the server registry key and the firewall
                ' rules.
                If frmUnIstall.ShowDialog(form1) = System.Windows.Forms.DialogResult.OK Then
                    frmUnIstall.Visible = False
                    If frmUnIstall.rgUnistall.SelectedIndex = 0 Then


                    ElseIf frmUnIstall.rgUnistall.SelectedIndex = 1 Then

                        ' Marks the full removal so that the post-uninstaller is started at the
                        ' end, provided the database was installed by this setup.
                        Silent = True

                        Try
                            ' Each named backup or export task is deleted only when GetTask finds
                            ' it, so a missing task is not an error; any failure here is ignored.
                            Dim ts As New Microsoft.Win32.TaskScheduler.TaskService

                            If ts.GetTask("MelranexSB Full Backup") IsNot Nothing Then
                                ts.RootFolder.DeleteTask("MelranexSB Full Backup", True)
                            End If

                            If ts.GetTask("MelranexSB Incremental Backup") IsNot Nothing Then
                                ts.RootFolder.DeleteTask("MelranexSB Incremental Backup", True)
                            End If

                            If ts.GetTask("Melranex Advanced Export") IsNot Nothing Then
                                ts.RootFolder.DeleteTask("Melranex Advanced Export", True)
                            End If

                        Catch ex As Exception
                        End Try



                        Try
                            ' Removes the e-mail job tasks by name pattern, without needing the
                            ' database.
                            deleteEmailOutboundTasks_ex()
                        Catch ex As Exception
                            If show_error Then MessageBox.Show(ex.ToString)
                        End Try

                        'whether remove data
                        If frmUnIstall.ceRemoveData.Checked Then
                            ' whether remove data the whether remove docs too
                            Try
                                '//remove data export tasks
                                Dim ts As New Microsoft.Win32.TaskScheduler.TaskService
                                ' FindAllTasks with True searches every task folder, not just the
                                ' root, for names matching the pattern built from
                                ' DataExportJobPrefix.
                                Dim tasks As Microsoft.Win32.TaskScheduler.Task() = ts.FindAllTasks(New Regex(DataExportJobPrefix & "*"), True)
                                For Each tsk As Microsoft.Win32.TaskScheduler.Task In tasks
                                    ts.RootFolder.DeleteTask(tsk.Name, False)
                                Next

                            Catch ex As Exception
                                If show_error Then MessageBox.Show(ex.ToString)

                            End Try


                            ' A missing DocsLocation value gives Nothing, Directory.Exists returns
                            ' False, and the delete is skipped.
                            strPath = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DocsLocation")
                            If System.IO.Directory.Exists(strPath) = True Then
                                DeleteFolder(strPath)
                            End If

                        End If

                        If blninstallSQL Then

                            strt = System.IO.Path.GetTempPath

                            System.IO.Directory.CreateDirectory(strt & "\Melranex")
                            My.Computer.FileSystem.MoveDirectory(appPath + "SQL", strt & "\Melranex\", True)
                            My.Computer.FileSystem.CopyFile(appPath + "PostUninstaller.exe", strt & "\Melranex\PostUninstaller.EXE", True)
                        End If

                        ' Recursively deletes the machine-wide data folder, including every file
                        ' in it.
                        If System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex") Then
                            System.IO.Directory.Delete(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex", True)
                        End If
                        ' Certificates are removed only on full removal; DVCERTS_COPY is removed
                        ' further down in every case.
                        DeleteFolder(appPath & "\DVCERTS")

                        ' Firewall remove
                        Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB", True).DeleteSubKey("Server", False)
                        Try
                            ' Removes the firewall entries for the server, e-mail capture and
                            ' manager executables; failures are ignored.
                            Dim objControl As New MyFirewall.clsFirewall

                            objControl.RemoveFirewall("Melranex Server", appPath & "dvServer.exe")
                            objControl.RemoveFirewall("Melranex Email Capture", appPath & "dvemlcap.exe")
                            objControl.RemoveFirewall("Melranex Server Manager", appPath & "dvSvrMgr.exe")

                        Catch ex As Exception

                        End Try

                    End If

                End If


                ' DoEvents lets pending window messages from the closed dialog be handled before
                ' it is disposed.
                Application.DoEvents()
                frmUnIstall.Dispose()
                ' The certificate copy and the bin folder are deleted whatever option was chosen,
                ' as long as no exception happened before this point.
                DeleteFolder(appPath & "\DVCERTS_COPY")
                DeleteFolder(appPath & "\bin")
            Catch ex As Exception
                If show_error Then
                    MessageBox.Show(ex.ToString)
                End If
            End Try
            ' strt is set only in the full-removal branch, so the post-uninstaller is started with
            ' the "S" argument only when the database was installed by this setup and full removal
            ' was chosen.
            If blninstallSQL = True Then
                If Silent Then

                    Process.Start(strt & "\Melranex\PostUninstaller.EXE", "S")
                End If
            End If
        Catch ex As Exception
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Writes a value only when it is absent, which is what keeps user settings across upgrades. A
    ''' missing server key throws on GetValue, and the error is only shown when show_error is set.
    ''' </summary>
    Private Sub SetRegistryValue(ByVal RegName As String, ByVal RegVal As String)
        Try

            If Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue(RegName) Is Nothing Then
                Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue(RegName, RegVal)
            End If
        Catch ex As Exception
            If show_error Then MessageBox.Show(ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Copies OCR engine files and shared DLLs from the install folder into Bin. With LNCULTURE
    ''' "tr-TR" only one OCR DLL is copied; any other culture copies the engine files into Bin\Bin.
    ''' The shared DLLs are then copied with overwrite in both cases.
    ''' </summary>
    Public Sub OCR_Copy()
        Try
            Dim Culture As String

            ' A missing LNCULTURE value makes ToString throw, and the catch skips every copy in
            ' this method.
            Culture = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("LNCULTURE").ToString()
            If Culture = "tr-TR" Then
                File.Copy(appPath & "GdPicture.NET.10.ocr.tesseract.3.dll", appPath & "Bin\GdPicture.NET.10.ocr.tesseract.3.dll", True)

            Else
                System.IO.Directory.CreateDirectory(appPath & "Bin\Bin")

                File.Copy(appPath & "Bin\TOCR1.gar", appPath & "Bin\Bin\TOCR1.gar", True)
                File.Copy(appPath & "Bin\TOCR1.n3s", appPath & "Bin\Bin\TOCR1.n3s", True)
                File.Copy(appPath & "Bin\TOCR1.qnp", appPath & "Bin\Bin\TOCR1.qnp", True)
                File.Copy(appPath & "Bin\TOCR1.teh", appPath & "Bin\Bin\TOCR1.teh", True)
                File.Copy(appPath & "Bin\TOCRR.ini", appPath & "Bin\Bin\TOCRR.ini", True)
                File.Copy(appPath & "Bin\TOCRRdll.dll", appPath & "Bin\Bin\TOCRRdll.dll", True)
                File.Copy(appPath & "Bin\TOCRRService.exe", appPath & "Bin\Bin\TOCRRService.exe", True)
            End If

            WriteLogServer("Start copying files...")
            If System.IO.File.Exists(appPath & "Bin\DBOperation.dll") Then
                Dim retry As Int16 = 0

                ' Checks every 10 seconds whether something holds DBOperation.dll open. After 18
                ' tries, 18 x 10 = 180 seconds, it stops waiting and still attempts the copy.
                While IsFileInUse(appPath & "Bin\DBOperation.dll")
                    WriteLogServer("File is in use by another process. Retrying...")
                    Threading.Thread.Sleep(10000) 'wait for 10 sec
                    retry += 1
                    If retry >= 18 Then
                        'let it continue
                        WriteLogServer("Copying files failed...")
                        Exit While
                    End If
                End While
            End If
            ' If the DLL is still locked, this overwrite throws and the catch logs it; the DLLs on
            ' the following lines are then not copied either.
            File.Copy(appPath & "DBOperation.dll", appPath & "Bin\DBOperation.dll", True)
            File.Copy(appPath & "GdPicture.NET.10.dll", appPath & "Bin\GdPicture.NET.10.dll", True)
            File.Copy(appPath & "GdPicture.NET.10.image.gdimgplug.dll", appPath & "Bin\GdPicture.NET.10.image.gdimgplug.dll", True)
            File.Copy(appPath & "GdPicture.NET.10.pdf.dll", appPath & "Bin\GdPicture.NET.10.pdf.dll", True)
            File.Copy(appPath & "GdPicture.NET.10.filters.dll", appPath & "Bin\GdPicture.NET.10.filters.dll", True)
            File.Copy(appPath & "GdPicture.NET.10.jbig2.encoder.dll", appPath & "Bin\GdPicture.NET.10.jbig2.encoder.dll", True)
            File.Copy(appPath & "GalbeRio.dll", appPath & "Bin\GalbeRio.dll", True)

            Application.DoEvents()
            WriteLogServer("Copying files successfully...")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the file for read with FileShare.None; any exception, not only a sharing violation,
    ''' counts as in use. The caller checks that the file exists first, so a missing file does not
    ''' make it wait.
    ''' </summary>
    Private Function IsFileInUse(filePath As String) As Boolean
        Try
            Using fs As FileStream = File.Open(filePath, FileMode.Open, FileAccess.Read, FileShare.None)
                ' File is not in use
                fs.Close()
                Return False
            End Using
        Catch ex As Exception
            ' File is in use
            Return True
        End Try

    End Function


    ''' <summary>
    ''' Deletes *.log and *.InstallLog files in the install folder and in its bin folder. Each
    ''' delete has its own Try, so one locked file does not stop the rest, and a missing bin folder
    ''' only skips the second half.
    ''' </summary>
    Public Sub DelProrgramLogsFile()
        Try

            Dim di As New IO.DirectoryInfo(appPath)
            Dim aryFi As IO.FileInfo() = di.GetFiles("*.log")
            Dim fi As IO.FileInfo

            For Each fi In aryFi
                Try
                    File.Delete(fi.FullName)
                Catch ex As Exception

                End Try
            Next

            Dim aryFi1 As IO.FileInfo() = di.GetFiles("*.InstallLog")
            Dim fi1 As IO.FileInfo

            For Each fi1 In aryFi1
                Try
                    File.Delete(fi1.FullName)

                Catch ex As Exception

                End Try
            Next
            Try
                Dim di1 As New IO.DirectoryInfo(appPath & "bin")
                Dim aryFi11 As IO.FileInfo() = di1.GetFiles("*.log")
                Dim fi11 As IO.FileInfo

                For Each fi11 In aryFi11
                    Try
                        File.Delete(fi11.FullName)
                    Catch ex As Exception

                    End Try
                Next

                Dim aryFi12 As IO.FileInfo() = di1.GetFiles("*.InstallLog")
                Dim fi12 As IO.FileInfo

                For Each fi12 In aryFi12
                    Try
                        File.Delete(fi12.FullName)

                    Catch ex As Exception

                    End Try
                Next

            Catch ex As Exception

            End Try
            di = Nothing

        Catch ex As Exception
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the instance, decrypted password, database name and login into the module-level
    ''' variables, connects through SMO with SQL authentication and ends every process using the
    ''' database. Errors are logged and Uninstall goes on.
    ''' </summary>
    Private Sub srvconnection()
        Try
            sqlInstanceName = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("SQLInstanceName")
            SApwd = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("SAPwd")
            SApwd = DecryptString(SApwd)
            DBName = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("DBName")
            dbUserName = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("DBUser")


            Dim oSrvConnection As New ServerConnection(sqlInstanceName, dbUserName, SApwd)
            Dim oServer As New Server(oSrvConnection)

            ' The Databases indexer returns Nothing for an unknown name, so KillAllProcesses runs
            ' only when the database exists.
            If Not oServer.Databases(DBName) Is Nothing Then
                oServer.KillAllProcesses(DBName)
            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try

    End Sub


    ''' <summary>
    ''' Recursively empties and removes a folder: subfolders first, then each file after its
    ''' attributes are reset to Normal so that read-only files can be deleted, and finally the
    ''' now-empty folder. Any exception silently stops the deletion and leaves what remains in
    ''' place.
    ''' </summary>
    Private Sub DeleteFolder(ByVal dirName As String)

        Try
            Dim di As New DirectoryInfo(dirName)
            Dim diar1 As DirectoryInfo() = di.GetDirectories
            Dim dra As DirectoryInfo
            Dim fia As FileInfo()
            Dim fi As FileInfo
            Dim i As Int16
            For i = 0 To diar1.Length - 1
                dra = diar1(i)
                DeleteFolder(dra.FullName)
            Next

            fia = di.GetFiles

            ' CHECK For FILES & DELETE
            For i = 0 To fia.Length - 1
                fi = fia(i)
                fi.Attributes = FileAttributes.Normal
                File.Delete(fi.FullName)
            Next
            di.Attributes = FileAttributes.Normal
            Directory.Delete(dirName)

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' blnAllUser is not consulted here, so the manager shortcut and the edition folder are removed
    ''' from the common and per-user desktops and Programs menus alike. Each location has its own
    ''' Try so that one failure does not stop the others.
    ''' </summary>
    Sub DeleteDesktopProgramFiles()
        Try


            Try
                deskTop = Environment.GetFolderPath(Environment.SpecialFolder.CommonDesktopDirectory)
                ShortcutDelete(deskTop & "\Melranex Server Manager.lnk")
                ' The edition is chosen in the same order as in ProgramMenu, Ultimate before
                ' Enterprise before Small Business, so the folder removed is the one that was
                ' created.
                If blnUltimate Then
                    StartupProgramDelete(deskTop & "\Melranex Ultimate")
                ElseIf blnEnterpriseEdition Then
                    StartupProgramDelete(deskTop & "\Melranex Enterprise")

                Else
                    StartupProgramDelete(deskTop & "\Melranex Small Business")
                End If

            Catch ex As Exception

            End Try
            Try
                deskTop = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                ShortcutDelete(deskTop & "\Melranex Server Manager.lnk")
                If blnUltimate Then
                    StartupProgramDelete(deskTop & "\Melranex Ultimate")
                ElseIf blnEnterpriseEdition Then
                    StartupProgramDelete(deskTop & "\Melranex Enterprise")

                Else
                    StartupProgramDelete(deskTop & "\Melranex Small Business")

                End If
            Catch ex As Exception

            End Try
            Try
                deskTop = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                ShortcutDelete(deskTop & "\Melranex Server Manager.lnk")
                If blnUltimate Then
                    StartupProgramDelete(deskTop & "\Melranex Ultimate")
                ElseIf blnEnterpriseEdition Then
                    StartupProgramDelete(deskTop & "\Melranex Enterprise")

                Else
                    StartupProgramDelete(deskTop & "\Melranex Small Business")

                End If
            Catch ex As Exception

            End Try

            Try
                startProgram = Environment.GetFolderPath(Environment.SpecialFolder.CommonPrograms)
                ShortcutDelete(startProgram & "\Melranex Server Manager.lnk")
                If blnUltimate Then
                    StartupProgramDelete(startProgram & "\Melranex Ultimate")
                ElseIf blnEnterpriseEdition Then
                    StartupProgramDelete(startProgram & "\Melranex Enterprise")

                Else
                    StartupProgramDelete(startProgram & "\Melranex Small Business")

                End If

            Catch ex As Exception

            End Try
            Try
                startProgram = Environment.GetFolderPath(Environment.SpecialFolder.Programs)
                ShortcutDelete(startProgram & "\Melranex Server Manager.lnk")
                If blnUltimate Then
                    StartupProgramDelete(startProgram & "\Melranex Ultimate")
                ElseIf blnEnterpriseEdition Then
                    StartupProgramDelete(startProgram & "\Melranex Enterprise")

                Else
                    StartupProgramDelete(startProgram & "\Melranex Small Business")

                End If

            Catch ex As Exception

            End Try


        Catch ex As Exception

            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Recursively deletes a Start menu or desktop folder when it exists; a missing folder is not
    ''' an error.
    ''' </summary>
    Private Sub StartupProgramDelete(ByVal dirName As String)

        Try
            If Directory.Exists(dirName) = True Then Directory.Delete(dirName, True)
        Catch ex As Exception
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes a shortcut file only if it exists, so repeated calls over the same locations are
    ''' harmless.
    ''' </summary>
    Private Sub ShortcutDelete(ByVal fileName As String)

        Try
            If File.Exists(fileName) Then File.Delete(fileName)
        Catch ex As Exception
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Creates the manager shortcut on the common desktop for an all-users install and on the
    ''' current user's desktop otherwise; appPath must already be set.
    ''' </summary>
    Public Sub DeskTopIcon()
        Dim strTargetPath, strDestPath As String
        Try


            If blnAllUser = True Then
                deskTop = Environment.GetFolderPath(Environment.SpecialFolder.CommonDesktopDirectory)
                strTargetPath = appPath & "dvSvrMgr.exe"
                strDestPath = deskTop & "\Melranex Server Manager.lnk"
                ShortCut(strDestPath, strTargetPath)
            Else
                deskTop = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                strTargetPath = appPath & "dvSvrMgr.exe"
                strDestPath = deskTop & "\Melranex Server Manager.lnk"
                ShortCut(strDestPath, strTargetPath)
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Declares the shell folder API; GetAllUsersMenuFolder passes CSIDL 22 for the common Start
    ''' menu with a 260-character buffer. A return code of 0 means success; any other code falls
    ''' back to the current user's Start menu.
    ''' </summary>
    Private Declare Unicode Function SHGetFolderPath Lib "shfolder.dll" (ByVal owner As IntPtr, ByVal folder As Int32, ByVal token As IntPtr, ByVal flags As Int32, ByVal path As System.Text.StringBuilder) As Int32
    Private Shared Function GetAllUsersMenuFolder() As String
        Dim path As New System.Text.StringBuilder(260)
        Const CSIDL_COMMON_STARTMENU As Integer = 22
        If (SHGetFolderPath(IntPtr.Zero, CSIDL_COMMON_STARTMENU, IntPtr.Zero, &H0, path) = 0) Then
            Return path.ToString
        Else
            Return Environment.GetFolderPath(Environment.SpecialFolder.StartMenu)
        End If

    End Function
    ''' <summary>
    ''' Creates the edition's Start menu folder, common or per-user according to blnAllUser, and
    ''' places three shortcuts in it: the manager executable, an online help link with help.ico, and
    ''' the shipped .url file with favicon.ico. Existing folders are reused.
    ''' </summary>
    Public Sub ProgramMenu()
        Dim strTargetPath, strDestPath, iconPath As String

        Try
            If blnAllUser = True Then
                startProgram = Environment.GetFolderPath(Environment.SpecialFolder.CommonPrograms)
                If blnUltimate Then
                    If System.IO.Directory.Exists(startProgram & "\Melranex Ultimate") = False Then
                        System.IO.Directory.CreateDirectory(startProgram & "\Melranex Ultimate")
                    End If
                ElseIf blnEnterpriseEdition Then
                    If System.IO.Directory.Exists(startProgram & "\Melranex Enterprise") = False Then
                        System.IO.Directory.CreateDirectory(startProgram & "\Melranex Enterprise")
                    End If
                Else
                    If System.IO.Directory.Exists(startProgram & "\Melranex Small Business") = False Then
                        System.IO.Directory.CreateDirectory(startProgram & "\Melranex Small Business")
                    End If
                End If

                If blnUltimate Then
                    strTargetPath = appPath & "dvSvrMgr.exe"
                    strDestPath = startProgram & "\Melranex Ultimate\Melranex Server Manager.lnk"
                    ShortCut(strDestPath, strTargetPath)

                    ' The help shortcut targets a web address instead of a file; ShortCut passes
                    ' it through unchanged as the target path.
                    strTargetPath = "http://www.help-portal.example/redir/sb/OnlineHelp-SB.html"
                    strDestPath = startProgram & "\Melranex Ultimate\Ult Server Help.lnk"
                    iconPath = appPath & "help.ico"
                    ShortCut(strDestPath, strTargetPath, iconPath)

                    strTargetPath = appPath & "Melranex.url"
                    strDestPath = startProgram & "\Melranex Ultimate\Melranex on the Web.lnk"
                    iconPath = appPath & "favicon.ico"
                    ShortCut(strDestPath, strTargetPath, iconPath)
                ElseIf blnEnterpriseEdition Then
                    strTargetPath = appPath & "dvSvrMgr.exe"
                    strDestPath = startProgram & "\Melranex Enterprise\Melranex Server Manager.lnk"
                    ShortCut(strDestPath, strTargetPath)

                    strTargetPath = "http://www.help-portal.example/redir/sb/OnlineHelp-SB.html"
                    strDestPath = startProgram & "\Melranex Enterprise\Ent Server Help.lnk"
                    iconPath = appPath & "help.ico"
                    ShortCut(strDestPath, strTargetPath, iconPath)

                    strTargetPath = appPath & "Melranex.url"
                    strDestPath = startProgram & "\Melranex Enterprise\Melranex on the Web.lnk"
                    iconPath = appPath & "favicon.ico"
                    ShortCut(strDestPath, strTargetPath, iconPath)
                Else
                    strTargetPath = appPath & "dvSvrMgr.exe"
                    strDestPath = startProgram & "\Melranex Small Business\Melranex Server Manager.lnk"
                    ShortCut(strDestPath, strTargetPath)

                    strTargetPath = "http://www.help-portal.example/redir/sb/OnlineHelp-SB.html"
                    strDestPath = startProgram & "\Melranex Small Business\SB Server Help.lnk"
                    iconPath = appPath & "help.ico"
                    ShortCut(strDestPath, strTargetPath, iconPath)

                    strTargetPath = appPath & "Melranex.url"
                    strDestPath = startProgram & "\Melranex Small Business\Melranex on the Web.lnk"
                    iconPath = appPath & "favicon.ico"
                    ShortCut(strDestPath, strTargetPath, iconPath)
                End If

            Else
                If blnUltimate Then
                    If System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Programs) & "\Melranex Ultimate") = False Then
                        System.IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Programs) & "\Melranex Ultimate")
                    End If
                ElseIf blnEnterpriseEdition Then
                    If System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Programs) & "\Melranex Enterprise") = False Then
                        System.IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Programs) & "\Melranex Enterprise")
                    End If
                Else
                    If System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Programs) & "\Melranex Small Business") = False Then
                        System.IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Programs) & "\Melranex Small Business")
                    End If
                End If

                ' startProgram is assigned only after the per-user folders are created, because
                ' the creation above builds its paths directly from the Programs folder.
                startProgram = Environment.GetFolderPath(Environment.SpecialFolder.Programs)
                If blnUltimate Then
                    strTargetPath = appPath & "dvSvrMgr.exe"
                    strDestPath = startProgram & "\Melranex Ultimate\Melranex Server Manager.lnk"
                    ShortCut(strDestPath, strTargetPath)

                    strTargetPath = "http://www.help-portal.example/redir/sb/OnlineHelp-SB.html"
                    strDestPath = startProgram & "\Melranex Ultimate\Ult Server Help.lnk"
                    iconPath = appPath & "help.ico"
                    ShortCut(strDestPath, strTargetPath, iconPath)

                    strTargetPath = appPath & "Melranex.url"
                    strDestPath = startProgram & "\Melranex Ultimate\Melranex on the Web.lnk"
                    iconPath = appPath & "favicon.ico"
                    ShortCut(strDestPath, strTargetPath, iconPath)
                ElseIf blnEnterpriseEdition Then
                    strTargetPath = appPath & "dvSvrMgr.exe"
                    strDestPath = startProgram & "\Melranex Enterprise\Melranex Server Manager.lnk"
                    ShortCut(strDestPath, strTargetPath)

                    strTargetPath = "http://www.help-portal.example/redir/sb/OnlineHelp-SB.html"
                    strDestPath = startProgram & "\Melranex Enterprise\Ent Server Help.lnk"
                    iconPath = appPath & "help.ico"
                    ShortCut(strDestPath, strTargetPath, iconPath)

                    strTargetPath = appPath & "Melranex.url"
                    strDestPath = startProgram & "\Melranex Enterprise\Melranex on the Web.lnk"
                    iconPath = appPath & "favicon.ico"
                    ShortCut(strDestPath, strTargetPath, iconPath)
                Else
                    strTargetPath = appPath & "dvSvrMgr.exe"
                    strDestPath = startProgram & "\Melranex Small Business\Melranex Server Manager.lnk"
                    ShortCut(strDestPath, strTargetPath)

                    strTargetPath = "http://www.help-portal.example/redir/sb/OnlineHelp-SB.html"
                    strDestPath = startProgram & "\Melranex Small Business\SB Server Help.lnk"
                    iconPath = appPath & "help.ico"
                    ShortCut(strDestPath, strTargetPath, iconPath)

                    strTargetPath = appPath & "Melranex.url"
                    strDestPath = startProgram & "\Melranex Small Business\Melranex on the Web.lnk"
                    iconPath = appPath & "favicon.ico"
                    ShortCut(strDestPath, strTargetPath, iconPath)
                End If
            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Uses the Windows Script Host shell to create a shortcut at destPath that points to
    ''' targetFile and carries the server title as its description. An icon is set only when
    ''' iconPath is given, and Save writes the file. Any failure returns silently, so a missing
    ''' shortcut leaves no trace in the log.
    ''' </summary>
    Private Sub ShortCut(ByVal destPath As String, ByVal targetFile As String, Optional ByVal iconPath As String = Nothing)
        Try
            Dim shortcut As IWshRuntimeLibrary.IWshShortcut = New IWshRuntimeLibrary.WshShellClass().CreateShortcut(destPath)
            shortcut.TargetPath = targetFile
            shortcut.Description = strDVTitleLongServer
            If Not iconPath Is Nothing Then
                shortcut.IconLocation = iconPath
            End If
            shortcut.Save()
            shortcut = Nothing

        Catch ex As Exception
            Exit Sub
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' appPath always ends with "\", because every caller appends file names straight onto it. For
    ''' example, "C:\Apps\Server\Setup.dll" becomes "C:\Apps\Server\". The path keeps its letter case.
    ''' </summary>
    Public Sub Applocation()
        ' If the assembly location lookup throws, appPath keeps its previous value, which is
        ' Nothing on a first call, so later file names would be used without a folder.
        Try

            appPath = Reflection.Assembly.GetExecutingAssembly.Location
            appPath = System.IO.Path.GetDirectoryName(appPath) & "\"
        Catch ex As Exception
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every scheduled task, in any folder, whose name matches the e-mail job pattern, with
    ''' no database access; errors are only shown when show_error is set.
    ''' </summary>
    Public Sub deleteEmailOutboundTasks_ex()
        Try
            '//remove tasks if email jobs
            Dim ts As New Microsoft.Win32.TaskScheduler.TaskService
            Dim tasks As Microsoft.Win32.TaskScheduler.Task() = ts.FindAllTasks(New Regex("Melranex Email Job*"), True)
            For Each tsk As Microsoft.Win32.TaskScheduler.Task In tasks
                ts.RootFolder.DeleteTask(tsk.Name, True)
            Next

        Catch ex As Exception
            If show_error Then MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Finds e-mail job tasks through the database: it reads the connection settings from the
    ''' server key, decrypts DVSBSa, lists job names from EMAILJOBCONFIGURATION and deletes each
    ''' task named as the DVEmailJOb resource prefix followed by JOBNAME. The connection is closed
    ''' on both the normal and the error path.
    ''' </summary>
    Public Sub deleteEmailOutboundTasks()
        Dim SQLConnection As SqlClient.SqlConnection = Nothing
        Dim m_objSQLDB As DBOperation.clsSQLDBOperation = Nothing
        Try
            '//remove tasks if email jobs
            Dim SRV As String = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("SQLInstanceName")
            Dim strPassEnc As String = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("DVSBSa")
            Dim strpublickey As String = ""
            Dim SApWD As String = DecryptString(strPassEnc, strpublickey)
            Dim DB As String = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("DBName")
            Dim DBUser As String = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).GetValue("DBUser")

            Dim dtTable As New DataTable, dr As DataRow
            Dim strConStr As String = GetSQLConnectionStringBuilder(SRV, "DVSBSA", SApWD, DB)
            m_objSQLDB = New DBOperation.clsSQLDBOperation(strConStr)

            'Delete Tasks if email jobs.
            dtTable = m_objSQLDB.cmdDataTable("SELECT JOBID, JOBNAME FROM EMAILJOBCONFIGURATION")

            For i As Integer = 0 To dtTable.Rows.Count - 1
                Dim ts As New Microsoft.Win32.TaskScheduler.TaskService
                Dim Tasknam = My.Resources.DVEmailJOb & dtTable.Rows(i)("JOBNAME").ToString
                ' A task is deleted only when GetTask finds it, so rows without a scheduled task
                ' are skipped.
                If ts.GetTask(Tasknam) IsNot Nothing Then
                    ts.RootFolder.DeleteTask(Tasknam, True)
                End If
            Next
            If m_objSQLDB.blnConOpen Then m_objSQLDB.closeConnection()

        Catch ex As Exception
            WriteLogServer("Error when deleting tasks..: " & ex.ToString)

            If show_error Then MessageBox.Show(ex.ToString)
        Finally
            If m_objSQLDB IsNot Nothing AndAlso m_objSQLDB.blnConOpen Then m_objSQLDB.closeConnection()
            If Not SQLConnection Is Nothing AndAlso SQLConnection.State = ConnectionState.Open Then SQLConnection.Close() : SqlClient.SqlConnection.ClearAllPools()
        End Try
    End Sub
    ''' <summary>
    ''' appPath already ends with a backslash, so the built path holds a doubled separator, which
    ''' Windows path handling accepts; the file is deleted only if it exists.
    ''' </summary>
    Public Sub DelXmlFile()
        Try
            If System.IO.File.Exists(appPath & "\EvlaVia.xml") = True Then
                System.IO.File.Delete(appPath & "\EvlaVia.xml")
            End If
        Catch ex As Exception
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
End Class

'' installer class
