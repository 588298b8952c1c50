// Stand-in for the Windows service controller (System.ServiceProcess.ServiceController), which Mono lacks: the suite's services, their state read from their stand-in's port, start/stop refused as no service manager runs here.
using System.ComponentModel;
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

        public void Start()
        {
            Query();
            throw new InvalidOperationException("Cannot start service " + ServiceName() + " on computer '.'.");
        }

        public void Stop()
        {
            Query();
            throw new InvalidOperationException("Cannot stop " + ServiceName() + " service on computer '.'.");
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

        // Running when the service's stand-in accepts a connection on 127.0.0.1, else Stopped; services without a stand-in are Stopped.
        ServiceControllerStatus Query()
        {
            string s = ServiceName();
            if (s == null)
                throw new InvalidOperationException("Service " + name + " was not found on computer '.'.",
                    new Win32Exception(1060, "The specified service does not exist as an installed service"));
            int port;
            if (s == "MelranexFileServer") port = 3831;
            else if (s.StartsWith("MSSQL$", StringComparison.OrdinalIgnoreCase)) port = SqlPort();
            else return ServiceControllerStatus.Stopped;
            return Accepts(port) ? ServiceControllerStatus.Running : ServiceControllerStatus.Stopped;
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
