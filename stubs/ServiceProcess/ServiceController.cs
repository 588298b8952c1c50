// Stand-in for the Windows service controller (System.ServiceProcess.ServiceController), which Mono lacks: the suite's
// services run their built programs under Debian's mono-service (a lock file in $TMPDIR/melranex-services holds the
// pid), the file server's stand-in as a plain program; SQL Server's state is read from its stand-in's port. A server
// run by another program is not ended by Stop (see there).
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Net.Sockets;
using System.Threading;
using Microsoft.Win32;

namespace System.ServiceProcess
{
    public class ServiceController : Component
    {
        readonly string name;
        ServiceControllerStatus? status;

        public ServiceController(string name)
        {
            if (string.IsNullOrEmpty(name)) throw new ArgumentException("Invalid value '' for parameter 'name'.");
            this.name = name;
        }

        public ServiceControllerStatus Status
        {
            get
            {
                if (status == null) status = Query();
                return status.Value;
            }
        }

        public void Refresh() { status = null; }

        // Runs the service's program: under mono-service in its own folder, or the file server's stand-in with mono.
        public void Start()
        {
            if (Query() != ServiceControllerStatus.Stopped)
                throw new InvalidOperationException("An instance of the service is already running.");
            string s = ServiceName(), exe = Program(s);
            // A server let be on Stop (see there) that still answers counts as started again.
            if (StoppedHere(s)) { File.Delete(LockFile(s)); if (Query() == ServiceControllerStatus.Running) return; }
            if (exe == null)
                throw new InvalidOperationException("Cannot start service " + s + " on computer '.'.",
                    new Win32Exception(2, "The system cannot find the file specified"));
            Directory.CreateDirectory(LockDir);
            // A lock file left behind (a service ended without its stop) would make mono-service exit at once.
            File.Delete(LockFile(s));
            // A service runs on a display of its own that lives as long as it does (no desktop: nobody sees it).
            var psi = s == "MelranexFileServer"
                ? new ProcessStartInfo("mono", "\"" + exe + "\"")
                : new ProcessStartInfo("xvfb-run", "-a -s \"-screen 0 1280x1024x24 -noreset\" mono-service --no-daemon -l:\"" + LockFile(s) + "\" -d:\"" + Path.GetDirectoryName(exe) + "\" \"" + exe + "\"");
            psi.UseShellExecute = false;
            psi.RedirectStandardInput = psi.RedirectStandardOutput = psi.RedirectStandardError = s != "MelranexFileServer";
            psi.WorkingDirectory = Path.GetDirectoryName(exe);
            using (Process p = Process.Start(psi))
            {
                if (s == "MelranexFileServer") { File.WriteAllText(LockFile(s), p.Id + Environment.NewLine); return; }
                p.StandardInput.Close();
                p.StandardOutput.ReadToEndAsync();
                p.StandardError.ReadToEndAsync();
                // As the service control manager does: a program that ends before it runs is a failed start.
                for (DateTime end = DateTime.UtcNow.AddSeconds(60); Pid(s) == 0; Thread.Sleep(250))
                    if (p.HasExited || DateTime.UtcNow > end)
                        throw new InvalidOperationException("Cannot start service " + s + " on computer '.'.",
                            new Win32Exception(1053, "The service did not respond to the start or control request in a timely fashion"));
            }
        }

        // Ends the service's program with SIGTERM (mono-service then calls the service's OnStop).
        public void Stop()
        {
            string s = ServiceName();
            int pid = Query() == ServiceControllerStatus.Running ? Pid(s) : 0;
            // A server's stand-in run by another program (the shared file server, the SQL Server stand-in of
            // scripts/sqlserver.sh) is let be and counted stopped until the next Start.
            if (pid == 0 && Query() == ServiceControllerStatus.Running) { Directory.CreateDirectory(LockDir); File.WriteAllText(LockFile(s), "stopped"); return; }
            if (pid == 0) throw new InvalidOperationException("Cannot stop " + s + " service on computer '.'.");
            Signal("TERM", pid);
            // The program ends with its service, as under the service control manager: once OnStop has run (the lock
            // is dropped), a program that its own threads keep alive is ended.
            for (DateTime end = DateTime.UtcNow.AddSeconds(60); Pid(s) == pid && DateTime.UtcNow < end; ) Thread.Sleep(250);
            for (DateTime end = DateTime.UtcNow.AddSeconds(5); Directory.Exists("/proc/" + pid) && DateTime.UtcNow < end; ) Thread.Sleep(250);
            if (Directory.Exists("/proc/" + pid)) Signal("KILL", pid);
        }

        static void Signal(string signal, int pid)
        {
            using (Process kill = Process.Start(new ProcessStartInfo("kill", "-" + signal + " " + pid) { UseShellExecute = false }))
                kill.WaitForExit();
        }

        public void WaitForStatus(ServiceControllerStatus desiredStatus) { WaitForStatus(desiredStatus, TimeSpan.MaxValue); }

        public void WaitForStatus(ServiceControllerStatus desiredStatus, TimeSpan timeout)
        {
            DateTime start = DateTime.UtcNow;
            Refresh();
            while (Status != desiredStatus)
            {
                if (timeout != TimeSpan.MaxValue && DateTime.UtcNow - start > timeout) throw new TimeoutException();
                Thread.Sleep(250);
                Refresh();
            }
        }

        // Service name (a SQL Server display name "SQL Server (X)" stands for MSSQL$X); null when not installed.
        string ServiceName()
        {
            string n = name.Trim();
            if (n.StartsWith("SQL Server (", StringComparison.OrdinalIgnoreCase) && n.EndsWith(")") && n.Length > 13)
                return "MSSQL$" + n.Substring(12, n.Length - 13);
            foreach (string s in new[] { "MelranexFileServer", "MelranexOCRSB", "MelranexJobs", "MelranexAlerts", "MelranexEmailCapture", "SQLBrowser" })
                if (string.Equals(n, s, StringComparison.OrdinalIgnoreCase)) return s;
            foreach (string p in new[] { "MSSQL$", "MSSQLFDLauncher$" })
                if (n.StartsWith(p, StringComparison.OrdinalIgnoreCase) && n.Length > p.Length) return p + n.Substring(p.Length);
            return null;
        }

        // The suite's services: Running while the program whose pid their lock file holds runs (the file server also
        // when its stand-in answers on port 3831); SQL Server when its stand-in accepts a connection on 127.0.0.1.
        ServiceControllerStatus Query()
        {
            string s = ServiceName();
            if (s == null)
                throw new InvalidOperationException("Service " + name + " was not found on computer '.'.",
                    new Win32Exception(1060, "The specified service does not exist as an installed service"));
            if (s.StartsWith("MSSQL$", StringComparison.OrdinalIgnoreCase))
                return !StoppedHere(s) && Accepts(SqlPort()) ? ServiceControllerStatus.Running : ServiceControllerStatus.Stopped;
            if (Pid(s) != 0 || s == "MelranexFileServer" && !StoppedHere(s) && Accepts(3831)) return ServiceControllerStatus.Running;
            return ServiceControllerStatus.Stopped;
        }

        static string LockDir => Path.Combine(Path.GetTempPath(), "melranex-services");
        static string LockFile(string service) => Path.Combine(LockDir, service + ".lock");

        static bool StoppedHere(string service)
        {
            try { return File.ReadAllText(LockFile(service)).Trim() == "stopped"; }
            catch (Exception) { return false; }
        }

        // The pid in the service's lock file when that process still runs, else 0.
        static int Pid(string service)
        {
            try
            {
                int pid = int.Parse(File.ReadAllText(LockFile(service)).Trim());
                return Directory.Exists("/proc/" + pid) ? pid : 0;
            }
            catch (Exception) { return 0; }
        }

        // The built program of a service (as 014's setup installs them), found from the suite's root folder up from
        // this assembly; null when it is not built.
        static string Program(string service)
        {
            string rel;
            switch (service)
            {
                case "MelranexAlerts": rel = "002_EmailAlertService/src/bin/{0}/net48/dvAlerts.exe"; break;
                case "MelranexJobs": rel = "046_WFEmailService/src/bin/{0}/net48/dvJbs.exe"; break;
                case "MelranexEmailCapture": rel = "047_EmailCaptureService/src/bin/{0}/net48/dvemlcap.exe"; break;
                case "MelranexOCRSB": rel = "042_ValreZa/src/bin/{0}/net48/dvOCRSB.exe"; break;
                case "MelranexFileServer": rel = "stubs/FileServer/bin/{0}/net48/FileServer.exe"; break;
                default: return null;
            }
            // (the assembly's own place, also when a test runner runs a shadow copy of it)
            for (string dir = Path.GetDirectoryName(new Uri(typeof(ServiceController).Assembly.CodeBase).LocalPath); dir != null; dir = Path.GetDirectoryName(dir))
                if (Directory.Exists(Path.Combine(dir, "stubs", "ServiceProcess")))
                {
                    foreach (string cfg in new[] { "Debug", "Release" })
                        if (File.Exists(Path.Combine(dir, string.Format(rel, cfg)))) return Path.Combine(dir, string.Format(rel, cfg));
                    return null;
                }
            return null;
        }

        // Port of HKLM\Software\Melranex\DVSB\Server SQLInstanceName ("host,port"); SQL Server's 1433 when none is given.
        static int SqlPort()
        {
            string inst = null;
            using (RegistryKey k = Registry.LocalMachine.OpenSubKey("Software\\Melranex\\DVSB\\Server"))
                if (k != null) inst = Convert.ToString(k.GetValue("SQLInstanceName"));
            int comma = inst == null ? -1 : inst.LastIndexOf(',');
            return comma >= 0 && int.TryParse(inst.Substring(comma + 1).Trim(), out int p) ? p : 1433;
        }

        static bool Accepts(int port)
        {
            using (var c = new TcpClient())
            {
                try
                {
                    IAsyncResult r = c.BeginConnect("127.0.0.1", port, null, null);
                    if (!r.AsyncWaitHandle.WaitOne(1000)) return false;
                    c.EndConnect(r);
                    return true;
                }
                catch (SocketException) { return false; }
            }
        }
    }
}
