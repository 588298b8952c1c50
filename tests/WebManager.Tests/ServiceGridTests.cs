/*
 * Drives the web manager's main window against the deployed site, then checks that a Web.config
 * edit survives a run of website.sh. Both tests share the "web" collection's fixture, so they see
 * one site, one database and one config folder, and each test sets back the site state or setting
 * it changes.
 */
using System.Data;
using System.IO;
using System.Net.Sockets;
using Microsoft.Web.Administration;
using Xunit;

namespace WebManager.Tests
{
    /// <summary>Site Information's service grid (the pool's and the site's rows, Start/Stop) and the site's settings kept
    /// across a restart of scripts/website.sh.</summary>
    [Collection("web")]
    public class ServiceGridTests
    {
        readonly WebManagerFixture fx;
        public ServiceGridTests(WebManagerFixture fx) { this.fx = fx; }

        /// <summary>
        /// Returns true only when a TCP connection to the loopback port succeeds; a refused
        /// connection raises SocketException and gives false.
        /// </summary>
        static bool Listening(int port)
        {
            try { using (var c = new TcpClient()) { c.Connect("127.0.0.1", port); return true; } } catch (SocketException) { return false; }
        }

        [Fact]
        public void The_service_grid_lists_the_pool_and_the_site_and_stops_and_starts_the_site()
        {
            // scripts/website.sh registered the site with the IIS stand-in, as the installer does
            fx.WriteConfig(true);
            // Fills the Program statics that the window reads, by reflection, before the form is
            // built.
            R.Program.GetMethod("Applocation").Invoke(null, null);
            R.Program.GetField("WebSiteName").SetValue(null, "EvlaVia");
            R.Program.GetField("LocRM").SetValue(null, new System.Resources.ResourceManager("WebManager.messages", R.Program.Assembly));
            R.Program.GetField("objDB").SetValue(null, new DBOperation.clsSQLDBOperation(fx.ConnectionString));
            var f = new frmWebManager();
            f.Show();
            System.Windows.Forms.Application.DoEvents();
            try
            {
                // the installer's InstallbyUs (website.sh writes it) adds the site's row below the pool's
                var rows = (DataTable)R.Get<DevExpress.XtraGrid.GridControl>(f, "gcWeb").DataSource;
                Assert.Equal(new[] { "MelranexAppPool", "EvlaVia" }, new[] { (string)rows.Rows[0]["Name"], (string)rows.Rows[1]["Name"] });
                var view = R.Get<DevExpress.XtraGrid.Views.Grid.GridView>(f, "gvWeb");
                // Row handle 1 is the site's row, the second row in the table asserted above, so
                // Start and Stop act on the site rather than the pool.
                view.FocusedRowHandle = 1;
                R.Call(f, "btnStart_Click", f, System.EventArgs.Empty);
                Assert.True(Listening(fx.SitePort));
                R.Call(f, "btnStop_Click", f, System.EventArgs.Empty);
                Assert.False(Listening(fx.SitePort));
            }
            finally { f.Close(); new ServerManager().Sites["EvlaVia"]?.Stop(); }
        }

        [Fact]
        public void A_setting_written_into_the_sites_web_config_is_kept_across_a_restart()
        {
            string config = Path.Combine(fx.Site, "Web.config");
            File.WriteAllText(config, File.ReadAllText(config).Replace("<add key=\"MaxFileCount\" value=\"10\" />", "<add key=\"MaxFileCount\" value=\"33\" />"));
            fx.Run("start");
            fx.Run("stop");
            string kept = File.ReadAllText(config);
            // The file is set back to 10 before the assertion, so a failing check still leaves the
            // config as it was.
            File.WriteAllText(config, kept.Replace("value=\"33\"", "value=\"10\""));
            Assert.Contains("<add key=\"MaxFileCount\" value=\"33\" />", kept);
        }
    }
}
