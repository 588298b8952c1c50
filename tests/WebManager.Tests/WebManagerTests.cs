using System;
using System.IO;
using System.Net.Sockets;
using System.Windows.Forms;
using Microsoft.Web.Administration;
using Microsoft.Win32;
using Xunit;

namespace WebManager.Tests
{
    [Collection("web")]
    public class WebManagerTests
    {
        readonly WebManagerFixture fx;
        public WebManagerTests(WebManagerFixture fx) { this.fx = fx; }

        /// <summary>
        /// Main is non-public and static, so it is invoked by reflection with no arguments.
        /// </summary>
        static void Main() => R.Program.GetMethod("Main", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static).Invoke(null, null);

        static bool Listening(int port)
        {
            try { using (var c = new TcpClient()) { c.Connect("127.0.0.1", port); return true; } } catch (SocketException) { return false; }
        }

        /// <summary>The main window as Main opens it after the login, with the database and paths Main sets.</summary>
        frmWebManager Open()
        {
            // Restores the installed config first, since other tests leave it without DocsServer
            // or with another connection string.
            fx.WriteConfig(true);
            R.Program.GetMethod("Applocation").Invoke(null, null);
            R.Program.GetField("WebSiteName").SetValue(null, "EvlaVia");
            R.Program.GetField("LocRM").SetValue(null, new System.Resources.ResourceManager("WebManager.messages", R.Program.Assembly));
            R.Program.GetField("objDB").SetValue(null, new DBOperation.clsSQLDBOperation(fx.ConnectionString));
            var f = new frmWebManager();
            f.Show();
            System.Windows.Forms.Application.DoEvents();
            return f;
        }

        [Fact]
        public void Start_without_the_file_server_setting_opens_the_installer()
        {
            // Drops the DocsServer key. The handler only records that the installer form appeared,
            // and Boxes then closes it.
            fx.WriteConfig(false);
            bool installer = false;
            using (var b = new Boxes())
            {
                b.On("frmInstaller", f => installer = true);
                Main();
            }
            Assert.True(installer);
        }

        [Fact]
        public void Start_with_the_site_installed_logs_in_and_opens_the_main_window()
        {
            fx.WriteConfig(true);
            var key = Registry.LocalMachine.CreateSubKey(@"Software\Melranex\DVWeb");
            object remPass = key.GetValue("RemPass"), userId = key.GetValue("UserID");
            // Forces RemPass to "False" for the run; the finally block restores both values and
            // deletes those that were absent before.
            key.SetValue("RemPass", "False");
            int tabs = -1;
            var texts = new System.Collections.Generic.List<string>();
            try
            {
            using (var b = new Boxes())
            {
                // a wrong password is refused, the one setup stored taken
                b.On("frmLogin", f =>
                {
                    R.Get<DevExpress.XtraEditors.TextEdit>(f, "txtUserName").Text = "ADMIN";
                    R.Get<DevExpress.XtraEditors.TextEdit>(f, "txtPassword").Text = "secret";
                    // This first click is expected to raise one message box, which Boxes answers
                    // before the second click.
                    R.Call(f, "btnOK_Click", f, EventArgs.Empty);
                    R.Get<DevExpress.XtraEditors.TextEdit>(f, "txtPassword").Text = WebManagerFixture.AdminPassword;
                    R.Call(f, "btnOK_Click", f, EventArgs.Empty);
                });
                b.On("frmWebManager", f => tabs = R.Get<DevExpress.XtraTab.XtraTabControl>(f, "tcMain").TabPages.Count);
                Main();
                texts = b.Texts;
            }
            }
            finally
            {
                // the registry values come back as they were
                foreach (var v in new[] { Tuple.Create("RemPass", remPass), Tuple.Create("UserID", userId) })
                    if (v.Item2 == null) key.DeleteValue(v.Item1, false); else key.SetValue(v.Item1, v.Item2);
            }
            // Exactly one box appears, carrying the text Program.Message gives for "UL1", so the
            // wrong password produced it and the right one produced none.
            Assert.Equal(new[] { R.Program.GetMethod("Message").Invoke(null, new object[] { "UL1" }).ToString() }, texts);
            Assert.Equal("UR0001", R.Static("strUserId"));
            // tabs stays -1 unless the main window opened and its handler ran.
            Assert.Equal(7, tabs);
            // the database password Web.config holds encrypted (as the installer writes it) is read back
            Assert.EndsWith(";Password=standin", (string)R.Static("ConnectionString"));
        }

        [Fact]
        public void The_installer_stops_when_the_file_server_refuses_the_web_client()
        {
            // the file-server stand-in on the port the code names (another one already there answers alike)
            System.Diagnostics.Process server = null;
            // Starts the file-server stub under mono only if nothing already answers on 3831, and
            // kills only a process it started itself.
            if (!Listening(3831))
            {
                // Goes five levels up from the test output folder, into the stubs project's build
                // output.
                string exe = Path.Combine(fx.AppDir, "..", "..", "..", "..", "..", "stubs", "FileServer", "bin", "Debug", "net48", "FileServer.exe");
                server = System.Diagnostics.Process.Start(new System.Diagnostics.ProcessStartInfo("mono", "\"" + exe + "\"") { UseShellExecute = false });
                // Waits at most 100 × 100 ms, which is ten seconds, for the stub to listen.
                for (int i = 0; i < 100 && !Listening(3831); i++) System.Threading.Thread.Sleep(100);
            }
            try
            {
                // This only sets up the Program statics; the window itself is not used.
                Open().Close();
                int sites = new ServerManager().Sites.Count;
                var f = new frmInstaller();
                f.Show();
                using (var b = new Boxes())
                {
                    R.Get<DevExpress.XtraEditors.TextEdit>(f, "txtServerName").Text = "127.0.0.1";
                    // Uses a port that was free when it was picked, so nothing is expected to
                    // answer there.
                    R.Get<DevExpress.XtraEditors.TextEdit>(f, "txtPortNo").Text = WebManagerFixture.FreePort().ToString();
                    f.btnNext_Click(f, EventArgs.Empty);
                    // msg6 from the assembly's Properties resources must be among the texts of the
                    // answered boxes.
                    Assert.Contains(new System.Resources.ResourceManager("WebManager.Properties.Resources", R.Program.Assembly).GetString("msg6"), b.Texts);
                }
                f.Close();
                Assert.Equal(sites, new ServerManager().Sites.Count);
            }
            finally { if (server != null) { server.Kill(); server.WaitForExit(); } }
        }

        [Fact]
        public void Site_settings_are_saved_to_SERVERSETTINGS_and_the_session_timeout_to_web_config()
        {
            var f = Open();
            using (new Boxes())
            {
                R.Get<DevExpress.XtraEditors.TextEdit>(f, "txtExNodeName").Text = "Outside";
                R.Call(f, "btnExtNodeName_Click", f, EventArgs.Empty);
                // The spin value is saved without any button press, since the Web.config assertion
                // runs only after the form closes.
                R.Get<DevExpress.XtraEditors.SpinEdit>(f, "spSession").Value = 45;
            }
            using (new Boxes(DialogResult.Yes))
            {
                // the site URL: Edit unlocks its box, Save (answered Yes) stores it
                R.Call(f, "btnSiteUrlEdit_Click", f, EventArgs.Empty);
                R.Get<DevExpress.XtraEditors.TextEdit>(f, "txtSiteURL").Text = "http://127.0.0.1:8080/";
                R.Call(f, "btnSiteUrlEdit_Click", f, EventArgs.Empty);
            }
            f.Close();
            Assert.Equal("Outside", fx.Scalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='EXTNODENAME'"));
            Assert.Equal("http://127.0.0.1:8080/", fx.Scalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='WEBHOST'"));
            Assert.Contains("timeout=\"45\"", File.ReadAllText(Path.Combine(fx.AppDir, "Web.config")));
        }

        [Fact]
        public void The_upload_size_is_stored_in_bytes_and_Save_writes_each_key_once()
        {
            var f = Open();
            using (new Boxes(DialogResult.Yes))
            {
                // 40 is read as megabytes: 40 × 1024 × 1024 = 41943040 bytes, the value asserted
                // below.
                R.Get<DevExpress.XtraEditors.TextEdit>(f, "txtFileSize").Text = "40";
                R.Call(f, "btnFileSize_Click", f, EventArgs.Empty);
                // simpleButton1 acts as Save. The check below counts key="RemeberMe", spelled as
                // in the config, so a duplicate key fails the test.
                R.Call(f, "simpleButton1_Click", f, EventArgs.Empty);
            }
            f.Close();
            string config = File.ReadAllText(Path.Combine(fx.AppDir, "Web.config"));
            Assert.Contains("<add key=\"MaxSize\" value=\"41943040\" />", config);
            Assert.Single(System.Text.RegularExpressions.Regex.Matches(config, "key=\"RemeberMe\""));
        }

        [Fact]
        public void A_web_connection_is_cleared()
        {
            var f = Open();
            using (new Boxes(DialogResult.Yes))
            {
                R.Call(f, "getConnectedUser");
                // The grid is expected to hold one connected user, the seeded UR0002.
                Assert.Equal(1, R.Get<DevExpress.XtraGrid.Views.Grid.GridView>(f, "gvUser").RowCount);
                R.Call(f, "btnClearConnection_Click", f, EventArgs.Empty);
            }
            f.Close();
            // Clearing the connection resets the clerk's LOGIN flag, which is read back as a bit.
            Assert.False((bool)fx.Scalar("SELECT LOGIN FROM USERMASTER WHERE USERID='UR0002'"));
        }

        [Fact]
        public void A_public_share_is_edited_then_deleted()
        {
            var f = Open();
            using (var b = new Boxes(DialogResult.Yes))
            {
                // Runs when btnEdit_Click opens the share dialog: it turns on the password, sets
                // "pw" and confirms.
                b.On("frmShareConfig", d =>
                {
                    R.Get<DevExpress.XtraEditors.CheckEdit>(d, "chkPassword").Checked = true;
                    R.Get<DevExpress.XtraEditors.TextEdit>(d, "txtPwd").Text = "pw";
                    R.Call(d, "btnOK_Click", d, EventArgs.Empty);
                });
                R.Call(f, "getShares");
                R.Call(f, "btnEdit_Click", f, EventArgs.Empty);
                Assert.True((bool)fx.Scalar("SELECT SETPWD FROM SHARELINK WHERE TOKENID='TOKEN1'"));
                // The password is stored as a string with the PBKDF2$ prefix, not as typed.
                Assert.StartsWith("PBKDF2$", (string)fx.Scalar("SELECT PWD FROM SHARELINK WHERE TOKENID='TOKEN1'"));
                // Delete is confirmed by the Yes answer; the row is gone afterwards.
                R.Call(f, "btnDelete_Click", f, EventArgs.Empty);
            }
            f.Close();
            Assert.Null(fx.Scalar("SELECT TOKENID FROM SHARELINK WHERE TOKENID='TOKEN1'"));
        }

        [Fact]
        public void The_site_is_started_and_stopped_through_the_IIS_stand_in()
        {
            var site = new ServerManager().Sites["EvlaVia"];
            // The site is started straight through ServerManager, before the window exists, so
            // getServiceStatus reports a state set outside the window.
            Assert.Equal(ObjectState.Started, site.Start());
            Assert.True(Listening(fx.SitePort));
            var f = Open();
            // Both sides are compared upper-cased, so the case of the status text does not matter.
            Assert.Equal("STARTED", ((string)R.Call(f, "getServiceStatus", "EvlaVia")).ToUpper());
            site.Stop();
            Assert.Equal("STOPPED", ((string)R.Call(f, "getServiceStatus", "EvlaVia")).ToUpper());
            f.Close();
            Assert.False(Listening(fx.SitePort));
        }

        [Fact]
        public void A_connection_string_without_a_password_is_used_as_configured()
        {
            fx.WriteConfig(true);
            string config = Path.Combine(fx.AppDir, "Web.config"), conn = fx.ConnectionString.Replace(";Password=x", "");
            // Replaces only the ConnStr entry's connectionString value; ${1} keeps the text up to
            // and including the opening quote.
            File.WriteAllText(config, System.Text.RegularExpressions.Regex.Replace(File.ReadAllText(config), "(name=\"ConnStr\"[^>]*connectionString=\")[^\"]*", "${1}" + conn));
            var key = Registry.LocalMachine.CreateSubKey(@"Software\Melranex\DVWeb");
            object remPass = key.GetValue("RemPass");
            key.SetValue("RemPass", "False");
            // The login handler does nothing, so Boxes just closes the form.
            try { using (var b = new Boxes()) { b.On("frmLogin", f => { }); Main(); } }
            finally { if (remPass == null) key.DeleteValue("RemPass", false); else key.SetValue("RemPass", remPass); fx.WriteConfig(true); }
            // Program.ConnectionString must equal the configured string unchanged, with no
            // password appended.
            Assert.Equal(conn, R.Static("ConnectionString"));
        }

        [Fact]
        public void A_folder_share_shows_its_user_and_expiry()
        {
            // Adds a second share by the clerk, expiring three days from today and bound as @p0.
            fx.Exec("INSERT INTO SHARELINK (TOKENID, FFID, USERID, SETPWD, EXPIREDT) VALUES ('TOKEN2', 'FD00000001', 'UR0002', 0, @p0)", DateTime.Today.AddDays(3));
            var f = Open();
            try
            {
                R.Call(f, "getShares");
                var row = ((System.Data.DataTable)R.Get<DevExpress.XtraGrid.GridControl>(f, "gdShare").DataSource).Select("TOKENID='TOKEN2'")[0];
                Assert.Equal("CLERK", row["USERNAME"]);
                Assert.Equal(DateTime.Today.AddDays(3), row["EXPIREDT"]);
            }
            finally { f.Close(); fx.Exec("DELETE FROM SHARELINK WHERE TOKENID='TOKEN2'"); }
        }

        [Fact]
        public void A_stored_watermark_shows_each_index_name_when_one_id_begins_another()
        {
            var dtIndex = new System.Data.DataTable();
            dtIndex.Columns.Add("PROPERTYID"); dtIndex.Columns.Add("PROPERTYNAME");
            // P947 is a prefix of P9476, so the expected result maps P9476 to Region rather than
            // to Dept followed by "6".
            dtIndex.Rows.Add("P947", "Dept"); dtIndex.Rows.Add("P9476", "Region");
            var f = Open();
            try { Assert.Equal("<<Region>> <<Dept>>", R.Call(f, "Convert_PropID_NAME", "P9476 P947", dtIndex)); }
            finally { f.Close(); }
        }

        [Fact]
        public void A_named_login_background_colour_is_saved()
        {
            string xml = Path.Combine(Directory.CreateDirectory(Path.Combine(fx.AppDir, "images")).FullName, "Background.xml");
            // The file is deleted first, so the assertion reads only what this run writes.
            File.Delete(xml);
            var f = Open();
            R.Get<DevExpress.XtraEditors.ColorPickEdit>(f, "clrPicker").Text = "Red";
            R.Call(f, "btnLoginBackground_Click", f, EventArgs.Empty);
            f.Close();
            // The colour name "Red" is stored as the hex code #FF0000.
            Assert.Contains("<Color>#FF0000</Color>", File.ReadAllText(xml));
        }
    }
}
