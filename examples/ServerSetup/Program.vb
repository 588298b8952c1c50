Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization.Formatters.Binary
Imports Microsoft.Win32

' The Windows Installer's part for the Server Manager's setup class (014's fmrser, <RunInstaller(True)>), on FOLDER, a
' copy of 014's build folder (the folder the installer puts the program's files into), in a registry folder of its own
' (MONO_REGISTRY_PATH):
'   install    the registry table's values (version and LNCULTURE under Software\Melranex\DVSB\Server) and the Windows
'              tools the class runs from its folder (regsvr32, RegAsm, InstallUtil: stubs/WindowsTools, which does
'              nothing), then the class's Install with the install context (ALLUSERS, the assembly's path) and a new
'              state dictionary, kept beside the program as the installer keeps it;
'   uninstall  the class's Uninstall with that state dictionary;
'   registry   the registry table's values alone (as scripts/sqlserver.sh instance writes them before the first start).
' Message boxes and the uninstall dialog are the user's. Then the values under Software\Melranex\DVSB\Server are printed.
' Usage: ServerSetup.exe install|uninstall|registry FOLDER
Module Program
    Private Const ServerKey As String = "Software\Melranex\DVSB\Server"

    Sub Main(ByVal args() As String)
        Dim folder As String = Path.GetFullPath(args(1))
        ' The class runs with the program's folder and its settings (dvSvrMgr.exe.config: its binding redirects).
        If AppDomain.CurrentDomain.IsDefaultAppDomain Then
            Dim info As New AppDomainSetup With {.ApplicationBase = folder, .ConfigurationFile = Path.Combine(folder, "dvSvrMgr.exe.config")}
            Dim domain As AppDomain = AppDomain.CreateDomain("setup", Nothing, info)
            domain.ExecuteAssembly(Assembly.GetExecutingAssembly.Location, args)
            AppDomain.Unload(domain)
            Return
        End If
        Dim exe As String = Path.Combine(folder, "dvSvrMgr.exe"), stateFile As String = Path.Combine(folder, "dvSvrMgr.InstallState")
        Dim state As New Hashtable
        If args(0) <> "uninstall" Then
            Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(ServerKey)
                key.SetValue("version", AssemblyName.GetAssemblyName(exe).Version.ToString)
                key.SetValue("LNCULTURE", "en-US")
            End Using
            If args(0) = "registry" Then Return
            For Each tool As String In {"regsvr32.exe", "RegAsm.exe", "InstallUtil.exe"}
                File.Copy(Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location), "WindowsTool.exe"), Path.Combine(folder, tool), True)
            Next
        Else
            Using s As FileStream = File.OpenRead(stateFile)
                state = CType(New BinaryFormatter().Deserialize(s), Hashtable)
            End Using
        End If

        ' The program's installer class, as the installer finds it, with the install context it hands in.
        Dim setup As Installer = CType(Activator.CreateInstance(Assembly.Load("dvSvrMgr").GetTypes.Single(Function(t) GetType(Installer).IsAssignableFrom(t) AndAlso
            t.GetCustomAttributes(GetType(RunInstallerAttribute), False).Cast(Of RunInstallerAttribute).Any(Function(a) a.RunInstaller))), Installer)
        setup.Context = New InstallContext
        setup.Context.Parameters("ALLUSERS") = "1"
        setup.Context.Parameters("assemblypath") = exe
        If args(0) = "install" Then
            setup.Install(state)
            Using s As FileStream = File.Create(stateFile)
                Call New BinaryFormatter().Serialize(s, state)
            End Using
        Else
            setup.Uninstall(state)
        End If

        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(ServerKey)
            Console.WriteLine(ServerKey & If(key Is Nothing, ": none", ":"))
            For Each name As String In If(key Is Nothing, {}, key.GetValueNames.OrderBy(Function(n) n).ToArray)
                Console.WriteLine("  " & name & " = " & CStr(key.GetValue(name)))
            Next
        End Using
    End Sub
End Module
