/*
 * Sets up and tears down the environment the web manager tests share. The constructor finds the
 * repository root, picks free ports and temp folders, deploys through website.sh, seeds rows and
 * copies the site's Web.config beside the test binaries. Exec and Scalar then use that database,
 * and Dispose stops the sites and the database server. Boxes answers dialogs from a timer while
 * test code blocks on them, and R reaches private members by reflection.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

namespace WebManager.Tests
{
    /// <summary>Deploys the web client through scripts/website.sh on free ports (its own SQL Server stand-in and data
    /// folder) and stops it again: the site folder is then the one the IIS stand-in runs. The web manager's Web.config
    /// is the deployed site's, beside brareRel.exe; rows: a web user logged in, a share. The administrator's password is
    /// AdminPassword, stored by the setup script as setup stores it.</summary>
    public sealed class WebManagerFixture : IDisposable
    {
        public readonly string Site, AppDir, State;
        public readonly int SitePort;
        readonly string root, data;
        readonly int sqlPort;
        public readonly string ConnectionString;
        public const string AdminPassword = "admin";

        /// <summary>
        /// Binding port 0 lets the system pick a free port, which is read back and then released
        /// for the caller to use.
        /// </summary>
        public static int FreePort() { var l = new TcpListener(IPAddress.Loopback, 0); l.Start(); int p = ((IPEndPoint)l.LocalEndpoint).Port; l.Stop(); return p; }

        public WebManagerFixture()
        {
            var dir = AppDomain.CurrentDomain.BaseDirectory.TrimEnd('/', '\\');
            AppDir = dir;
            while (!File.Exists(Path.Combine(dir, "scripts", "website.sh"))) dir = Path.GetDirectoryName(dir);
            root = dir;
            string tmp = Path.Combine(Path.GetTempPath(), "webmanager-tests-" + Guid.NewGuid().ToString("N"));
            Site = tmp + "-site"; data = tmp + "-db"; State = tmp + "-iis";
            // The variable is set on this process, so scripts started by Run inherit it along with
            // the variables Run adds.
            Environment.SetEnvironmentVariable("WEBADMIN_STATE", State);
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "dvsb-tests-appdata")).FullName);
            GalbeRio.ModMain.show_error = false;
            sqlPort = FreePort();
            // Draws again until SitePort + 1000 is still a valid port number: 64600 is drawn
            // again, 64535 is kept.
            do SitePort = FreePort(); while (SitePort + 1000 > 65535);
            // Run throws only if this start fails; a failing stop is ignored.
            Run("start");
            Run("stop");
            // The no-password test derives its string from this one by removing ";Password=x", so
            // that text has to stay exactly as written.
            ConnectionString = "Data Source=127.0.0.1," + sqlPort + ";Initial Catalog=DVSB;User ID=DVSBSA;Password=x;Encrypt=True;TrustServerCertificate=True";
            // Seeds a clerk UR0002 marked as logged in with one log row, a folder owned by UR0001,
            // and a share TOKEN1 on that folder with no password. The tests then list, clear, edit
            // and delete these rows.
            Exec("INSERT INTO USERMASTER (USERID, USERNAME, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, LOGINFROM) VALUES ('UR0002', 'CLERK', '1', 1, 0, 0, 1, '2')");
            Exec("INSERT INTO USERLOGMASTER (USERID, USERNAME, HOSTNAME, IPADDRESS, RESULT) VALUES ('UR0002', 'CLERK', 'pc1', '127.0.0.1', 'Success')");
            Exec("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERDESC, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00000001', 'Contracts', 'Cabinet of contracts', '0', GETDATE(), GETDATE(), 'UR0001', 1, 1, 'N')");
            Exec("INSERT INTO SHARELINK (TOKENID, FFID, USERID, SETPWD) VALUES ('TOKEN1', 'FD00000001', 'UR0001', 0)");
            WriteConfig(true);
        }

        /// <summary>The deployed site's Web.config beside brareRel.exe, with or without the file server's DocsServer.</summary>
        public void WriteConfig(bool installed)
        {
            // Always starts from the site's own file, so each call undoes earlier edits to the
            // copy beside the tests.
            string text = File.ReadAllText(Path.Combine(Site, "Web.config"));
            if (!installed) text = text.Replace("<add key=\"DocsServer\" value=\"127.0.0.1\" />", "");
            File.WriteAllText(Path.Combine(AppDir, "Web.config"), text);
        }

        public void Exec(string sql, params object[] values)
        {
            using (var c = new SqlConnection(ConnectionString))
            {
                c.Open();
                var cmd = new SqlCommand(sql, c);
                for (int i = 0; i < values.Length; i++) cmd.Parameters.AddWithValue("@p" + i, values[i]);
                cmd.ExecuteNonQuery();
            }
        }

        public object Scalar(string sql)
        {
            // Returns the first column of the first row, null when no row matches, or DBNull for a
            // NULL value.
            using (var c = new SqlConnection(ConnectionString)) { c.Open(); return new SqlCommand(sql, c).ExecuteScalar(); }
        }

        public void Run(string command)
        {
            // Runs website.sh through bash with the fixture's ports and folders added to this
            // process's environment.
            var psi = new ProcessStartInfo("bash", "\"" + Path.Combine(root, "scripts", "website.sh") + "\" " + command) { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true };
            psi.EnvironmentVariables["EVLAVIA_PORT"] = SitePort.ToString();
            psi.EnvironmentVariables["EVLAVIA_SITE"] = Site;
            psi.EnvironmentVariables["SQLSTANDIN_PORT"] = sqlPort.ToString();
            psi.EnvironmentVariables["SQLSTANDIN_DATA"] = data;
            psi.EnvironmentVariables["DVSB_ADMINPWD"] = AdminPassword;
            psi.EnvironmentVariables["DVSB_SAPWD"] = "standin";
            using (var p = Process.Start(psi))
            {
                string output = p.StandardOutput.ReadToEnd() + p.StandardError.ReadToEnd();
                p.WaitForExit();
                if (p.ExitCode != 0 && command == "start") throw new InvalidOperationException("the site did not deploy: " + output);
            }
        }

        public void Dispose()
        {
            try { foreach (var s in new Microsoft.Web.Administration.ServerManager().Sites) s.Stop(); } catch { }
            var psi = new ProcessStartInfo("bash", "\"" + Path.Combine(root, "scripts", "sqlserver.sh") + "\" stop") { UseShellExecute = false };
            psi.EnvironmentVariables["SQLSTANDIN_DATA"] = data;
            psi.EnvironmentVariables["SQLSTANDIN_PORT"] = sqlPort.ToString();
            using (var p = Process.Start(psi)) p.WaitForExit();
        }
    }

    /// <summary>
    /// Tests marked with the "web" collection share one fixture instance and do not run in parallel
    /// with each other.
    /// </summary>
    [CollectionDefinition("web")]
    public class WebCollection : ICollectionFixture<WebManagerFixture> { }

    /// <summary>Answers the message boxes shown while it lives and hands each other dialog of a given type once to its
    /// handler (as tests/Shared/SqlServerFixture.vb's Boxes does for the VB tests).</summary>
    sealed class Boxes : IDisposable
    {
        public readonly List<string> Texts = new List<string>();
        readonly DialogResult answer;
        readonly Dictionary<string, Action<Form>> handlers = new Dictionary<string, Action<Form>>();
        /// <summary>
        /// Tracks forms already handled, so a box's text is recorded once and a handler runs once
        /// per form even though the timer keeps firing.
        /// </summary>
        readonly HashSet<Form> seen = new HashSet<Form>();
        /// <summary>
        /// A Windows Forms timer ticks on the UI thread, so it fires while a modal dialog's message
        /// loop runs.
        /// </summary>
        readonly Timer t = new Timer { Interval = 30 };

        public Boxes(DialogResult answer = DialogResult.OK) { this.answer = answer; t.Tick += Tick; t.Start(); }
        public void On(string typeName, Action<Form> handler) => handlers[typeName] = handler;

        void Tick(object sender, EventArgs e)
        {
            foreach (Form f in Application.OpenForms.Cast<Form>().ToArray())
            {
                if (!f.Visible) continue;
                if (f.GetType().Name == "MessageBoxForm")
                {
                    // Reads the message text from a private field of the runtime's message box
                    // form.
                    if (seen.Add(f)) Texts.Add((string)f.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(f));
                    f.DialogResult = answer;
                    break;
                }
                if (!handlers.TryGetValue(f.GetType().Name, out var h)) continue;
                // Skips a form until its Shown event has been raised, which is read from a private
                // field of Form.
                if (!(bool)typeof(Form).GetField("shown_raised", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(f)) continue;
                // BeginInvoke runs the handler after this tick returns; the form is closed
                // afterwards if the handler left it open.
                if (seen.Add(f)) { f.BeginInvoke(new Action(() => { try { h(f); } finally { if (!f.IsDisposed && f.Visible) f.Close(); } })); break; }
            }
        }

        public void Dispose() { t.Stop(); t.Dispose(); }
    }

    static class R
    {
        const BindingFlags All = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static;
        public static T Get<T>(object o, string name) => (T)o.GetType().GetField(name, All).GetValue(o);
        public static object Call(object o, string name, params object[] args) => o.GetType().GetMethod(name, All).Invoke(o, args);
        public static Type Program => typeof(WebManager.frmWebManager).Assembly.GetType("WebManager.Program");
        public static object Static(string name) => Program.GetField(name, All).GetValue(null);
    }
}
