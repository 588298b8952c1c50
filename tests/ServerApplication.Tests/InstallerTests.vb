Imports System.Configuration.Install
Imports Microsoft.Win32
Imports Server_Application

' The setup's installer class (fmrser) as the Windows Installer runs it (examples/ServerSetup does the same): in a copy
' of 014's build folder, the folder the installer fills, with a registry folder of its own. Mono reads
' MONO_REGISTRY_PATH once in each application domain, so the class runs in a domain of its own (the folder's settings).
<Collection("db")>
Public Class InstallerTests
    Public Sub New(fx As SqlServerFixture)
    End Sub

    ' Install writes the defaults the programs read and the folder it runs from, and makes the OCR engine's folder there.
    <Fact>
    Public Sub InstallWritesTheDefaultsAndItsFolderIntoItsOwnRegistry()
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
        Do Until Directory.Exists(Path.Combine(dir, "014_ServerApplication"))
            dir = Path.GetDirectoryName(dir)
        Loop
        Dim built As String = Path.Combine(dir, "014_ServerApplication", "src", "bin", Path.GetFileName(Path.GetDirectoryName(AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c))), "net48")
        Dim root As String = Path.Combine(Path.GetTempPath(), "dvsb-setup-" & Guid.NewGuid.ToString("N")), folder As String = Path.Combine(root, "Server")
        My.Computer.FileSystem.CopyDirectory(built, folder)
        Dim saved As String = Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH")
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(root, "registry"))
        Dim domain As AppDomain = AppDomain.CreateDomain("setup", Nothing, New AppDomainSetup With {.ApplicationBase = folder, .ConfigurationFile = Path.Combine(folder, "dvSvrMgr.exe.config"), .ShadowCopyFiles = "false"})
        Try
            Dim run As InstallRun = CType(domain.CreateInstanceFromAndUnwrap(New Uri(GetType(InstallRun).Assembly.CodeBase).LocalPath, GetType(InstallRun).FullName), InstallRun)
            Dim values As Dictionary(Of String, String) = run.Install(Path.Combine(folder, "dvSvrMgr.exe"))
            Assert.Equal(folder & "\", values("AppPath"))
            Assert.Equal(folder & "\", values("WFFileLoc"))
            Assert.Equal({"True", "True", "70", "manual", "1"}, {"SendServiceAlert", "OCRService", "OCRCPU", "backupflag", "SPLITBACKUP"}.Select(Function(n) values(n)))
            Assert.True(Directory.Exists(Path.Combine(folder, "Bin", "Bin")))
            Assert.NotEqual(folder & "\", CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server")?.GetValue("AppPath")))
        Finally
            AppDomain.Unload(domain)
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", saved)
            Directory.Delete(root, True)
        End Try
    End Sub
End Class

' The Windows Installer's part, in the installer's domain: the registry table's values, the install context and a
' state dictionary; then the values under the key and the start-menu folder the class made (taken away again).
Public Class InstallRun
    Inherits MarshalByRefObject

    Public Function Install(ByVal exe As String) As Dictionary(Of String, String)
        GalbeRio.ModMain.show_error = False
        Dim menus As String() = {"Melranex Ultimate", "Melranex Enterprise", "Melranex Small Business"}.Select(Function(n) Environment.GetFolderPath(Environment.SpecialFolder.CommonPrograms) & "\" & n).Where(Function(d) Not Directory.Exists(d)).ToArray
        Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("version", "1.0")
        Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("LNCULTURE", "en-US")
        Dim setup As New fmrser With {.Context = New InstallContext}
        setup.Context.Parameters("ALLUSERS") = "1"
        setup.Context.Parameters("assemblypath") = exe
        setup.Install(New Hashtable)
        For Each d As String In menus.Where(Function(m) Directory.Exists(m))
            Directory.Delete(d, True)
        Next
        Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server")
        Return key.GetValueNames.ToDictionary(Function(n) n, Function(n) CStr(key.GetValue(n)))
    End Function
End Class
