// Stand-in for IIS's administration library (Microsoft.Web.Administration), a host program not rebuilt here: a plain
// stand-in with the members the web manager (017) calls. Its sites and application pools are kept in a small file
// (one line per object: kind|name|port|folder|pool|state; $WEBADMIN_STATE, default ~/.webadministration), and a
// site's start and stop run and end the web client on 127.0.0.1 the way scripts/website.sh runs it: Mono's ASP.NET
// FastCGI server on the site's folder (port + 1000) behind nginx on the site's port. A pool only keeps its state.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;

namespace Microsoft.Web.Administration
{
    public enum ObjectState { Starting, Started, Stopping, Stopped, Unknown }
    public enum ManagedPipelineMode { Integrated, Classic }
    public enum StartMode { OnDemand, AlwaysRunning }
    public enum ProcessModelIdentityType { LocalSystem, LocalService, NetworkService, SpecificUser, ApplicationPoolIdentity }

    public class ServerManager : IDisposable
    {
        internal static string StateFile => Environment.GetEnvironmentVariable("WEBADMIN_STATE")
            ?? Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".webadministration");

        public SiteCollection Sites { get; } = new SiteCollection();
        public ApplicationPoolCollection ApplicationPools { get; } = new ApplicationPoolCollection();

        public ServerManager()
        {
            if (!File.Exists(StateFile)) return;
            foreach (var line in File.ReadAllLines(StateFile))
            {
                var f = line.Split('|');
                if (f.Length < 6) continue;
                if (f[0] == "pool") ApplicationPools.Items.Add(new ApplicationPool(f[1]) { state = f[5] });
                else if (f[0] == "site")
                {
                    var s = new Site(f[1], int.Parse(f[2]), f[3]);
                    s.ApplicationDefaults.ApplicationPoolName = f[4];
                    Sites.Items.Add(s);
                }
                else if (f[0] == "app")
                {
                    var s = Sites[f[1]];
                    if (s != null) s.Applications.Items.Add(new Application(f[2], f[3]) { ApplicationPoolName = f[4] });
                }
            }
        }

        public void CommitChanges()
        {
            var lines = new List<string>();
            // Only a pool's name and state are written, so AutoStart, StartMode, pipeline mode,
            // runtime version and ProcessModel settings are gone with the manager, unlike IIS,
            // which saves them on CommitChanges.
            foreach (var p in ApplicationPools) lines.Add(string.Join("|", "pool", p.Name, "", "", "", p.state));
            foreach (var s in Sites)
            {
                lines.Add(string.Join("|", "site", s.Name, s.Port, s.PhysicalPath, s.ApplicationDefaults.ApplicationPoolName, ""));
                foreach (var a in s.Applications) lines.Add(string.Join("|", "app", s.Name, a.Path, a.PhysicalPath, a.ApplicationPoolName, ""));
            }
            File.WriteAllLines(StateFile, lines);
        }

        public void Dispose() { }
    }

    public class ConfigurationElementCollectionBase<T> : IEnumerable<T>
    {
        internal readonly List<T> Items = new List<T>();
        public int Count => Items.Count;
        public void Remove(T item) => Items.Remove(item);
        public IEnumerator<T> GetEnumerator() => Items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => Items.GetEnumerator();
    }

    public class SiteCollection : ConfigurationElementCollectionBase<Site>
    {
        public Site this[string name] => Items.FirstOrDefault(s => string.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase));

        // bindingInformation is "ip:port:host", as IIS writes it
        public Site Add(string name, string bindingProtocol, string bindingInformation, string physicalPath)
        {
            // Only the port is taken from bindingInformation. The protocol, address and host name
            // are dropped, unlike IIS, which keeps the binding as given.
            var site = new Site(name, int.Parse(bindingInformation.Split(':')[1]), physicalPath);
            Items.Add(site);
            return site;
        }
    }

    public class ApplicationPoolCollection : ConfigurationElementCollectionBase<ApplicationPool>
    {
        public ApplicationPool this[string name] => Items.FirstOrDefault(p => string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase));
        public ApplicationPool Add(string name) { var p = new ApplicationPool(name) { state = "Started" }; Items.Add(p); return p; }
    }

    public class ApplicationCollection : ConfigurationElementCollectionBase<Application>
    {
        public Application Add(string path, string physicalPath) { var a = new Application(path, physicalPath); Items.Add(a); return a; }
    }

    public class ApplicationDefaults { public string ApplicationPoolName { get; set; } = ""; }

    public class Application
    {
        internal Application(string path, string physicalPath) { Path = path; PhysicalPath = physicalPath; }
        public string Path { get; }
        internal string PhysicalPath { get; }
        public string ApplicationPoolName { get; set; } = "";
    }

    public class ProcessModel
    {
        public ProcessModelIdentityType IdentityType { get; set; }
        public bool LoadUserProfile { get; set; }
        public TimeSpan IdleTimeout { get; set; }
        public long MaxProcesses { get; set; }
    }

    public class ApplicationPool
    {
        internal string state = "Stopped";
        internal ApplicationPool(string name) { Name = name; }
        public string Name { get; }
        public bool AutoStart { get; set; }
        public StartMode StartMode { get; set; }
        public ManagedPipelineMode ManagedPipelineMode { get; set; }
        public bool Enable32BitAppOnWin64 { get; set; }
        public string ManagedRuntimeVersion { get; set; }
        public ProcessModel ProcessModel { get; } = new ProcessModel();
        public ObjectState State => (ObjectState)Enum.Parse(typeof(ObjectState), state);
        public ObjectState Start() { Set("Started"); return State; }
        public ObjectState Stop() { Set("Stopped"); return State; }
        /// <summary>
        /// Recycle only reports the current state, whereas IIS restarts the pool's worker
        /// processes.
        /// </summary>
        public ObjectState Recycle() => State;
        // the state is written at once, as IIS does on Start/Stop
        void Set(string s)
        {
            state = s;
            var m = new ServerManager();
            var p = m.ApplicationPools[Name];
            if (p != null) { p.state = s; m.CommitChanges(); }
        }
    }

    public class Binding
    {
        internal Binding(int port) { EndPoint = new IPEndPoint(IPAddress.Loopback, port); }
        /// <summary>
        /// Protocol and Host are fixed, and BindingInformation is rebuilt from the port alone, e.g.
        /// port 8080 gives "*:8080:".
        /// </summary>
        public string Protocol => "http";
        public string Host => "";
        public string BindingInformation => "*:" + EndPoint.Port + ":";
        public IPEndPoint EndPoint { get; }
    }

    public class Site
    {
        internal Site(string name, int port, string physicalPath)
        {
            Name = name; Port = port; PhysicalPath = physicalPath;
            Bindings = new List<Binding> { new Binding(port) };
        }
        public string Name { get; }
        internal int Port { get; }
        internal string PhysicalPath { get; }
        public List<Binding> Bindings { get; }
        public ApplicationCollection Applications { get; } = new ApplicationCollection();
        public ApplicationDefaults ApplicationDefaults { get; } = new ApplicationDefaults();

        string Run => ServerManager.StateFile + "-" + Name;
        int Fcgi => Port + 1000;

        /// <summary>
        /// The state is probed, not stored. It is Started only when both the nginx port and the
        /// FastCGI port (port + 1000) accept a connection on 127.0.0.1. A half-running site reads
        /// as Stopped, and Starting, Stopping and Unknown never occur here.
        /// </summary>
        public ObjectState State => Listening(Port) && Listening(Fcgi) ? ObjectState.Started : ObjectState.Stopped;

        public ObjectState Start()
        {
            if (State == ObjectState.Started) return State;
            Directory.CreateDirectory(Run);
            // the FastCGI server under Xvfb (the web client's libraries are Windows Forms projects), in its own group
            var fcgi = Launch("setsid", "xvfb-run -a fastcgi-mono-server4 /applications=/:" + PhysicalPath + " /socket=tcp:127.0.0.1:" + Fcgi, "MONO_IOMAP", "all");
            File.WriteAllText(Path.Combine(Run, "site.pid"), fcgi.Id.ToString());
            foreach (var d in new[] { "logs", "body", "fastcgi", "proxy", "uwsgi", "scgi" }) Directory.CreateDirectory(Path.Combine(Run, d));
            File.WriteAllText(Path.Combine(Run, "nginx.conf"),
                "daemon off;\npid " + Run + "/nginx.pid;\nerror_log " + Run + "/logs/error.log;\nevents { worker_connections 64; }\nhttp {\n" +
                "  access_log " + Run + "/logs/access.log;\n  client_body_temp_path " + Run + "/body; fastcgi_temp_path " + Run + "/fastcgi; proxy_temp_path " + Run + "/proxy;\n" +
                "  uwsgi_temp_path " + Run + "/uwsgi; scgi_temp_path " + Run + "/scgi;\n  client_max_body_size 30m;\n  charset utf-8;\n" +
                "  server {\n    listen 127.0.0.1:" + Port + ";\n    root " + PhysicalPath + ";\n    index Default.aspx;\n    location / {\n" +
                "      include /etc/nginx/fastcgi_params;\n      fastcgi_param PATH_INFO \"\";\n      fastcgi_param SCRIPT_FILENAME $document_root$fastcgi_script_name;\n" +
                "      fastcgi_read_timeout 600;\n      fastcgi_pass 127.0.0.1:" + Fcgi + ";\n    }\n  }\n}\n");
            var nginx = Launch("nginx", "-p " + Run + " -c " + Run + "/nginx.conf", null, null);
            File.WriteAllText(Path.Combine(Run, "nginx.pid.own"), nginx.Id.ToString());
            // Waits at most 600 × 100 ms, about a minute, for both ports to answer, then returns
            // whatever State is then.
            for (int i = 0; i < 600 && State != ObjectState.Started; i++) System.Threading.Thread.Sleep(100);
            return State;
        }

        public ObjectState Stop()
        {
            var pid = Path.Combine(Run, "site.pid");
            // setsid keeps the pid and makes the FastCGI server lead a new process group, so "kill
            // -- -pid" signals the whole group with xvfb-run's children. nginx is ended by its own
            // pid.
            if (File.Exists(pid)) Kill("-- -" + File.ReadAllText(pid).Trim());
            var npid = Path.Combine(Run, "nginx.pid.own");
            if (File.Exists(npid)) Kill(File.ReadAllText(npid).Trim());
            File.Delete(pid); File.Delete(npid);
            // Waits at most 10 seconds, and only for the nginx port to close.
            for (int i = 0; i < 100 && Listening(Port); i++) System.Threading.Thread.Sleep(100);
            return State;
        }

        Process Launch(string file, string args, string env, string value)
        {
            var psi = new ProcessStartInfo(file, args) { UseShellExecute = false, RedirectStandardOutput = false, RedirectStandardError = false };
            if (env != null) psi.EnvironmentVariables[env] = value;
            if (file == "setsid") psi.Arguments = args;
            return Process.Start(psi);
        }

        static void Kill(string args) => Process.Start(new ProcessStartInfo("kill", args) { UseShellExecute = false })?.WaitForExit();

        static bool Listening(int port)
        {
            try { using (var c = new System.Net.Sockets.TcpClient()) { c.Connect(IPAddress.Loopback, port); return true; } }
            catch { return false; }
        }
    }
}
