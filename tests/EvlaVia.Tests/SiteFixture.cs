using System;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>Deploys and starts the site on free ports through scripts/website.sh (its own SQL Server stand-in and
    /// data folder), then adds the rows the tests read: a user with the administrator's stored password, a cabinet with a
    /// file ("hello"), and the test hook ApiToken.ashx. The administrator's web access is a new database's own
    /// (DEFAULTEFORMS.sql); his password is AdminPassword, stored by the setup script encrypted as setup stores it.</summary>
    public sealed class SiteFixture : IDisposable
    {
        public const string AdminPassword = "admin";
        public readonly string Url;
        readonly string root, site, data;
        readonly int sqlPort, port;

        static int FreePort() { var l = new TcpListener(IPAddress.Loopback, 0); l.Start(); int p = ((IPEndPoint)l.LocalEndpoint).Port; l.Stop(); return p; }

        public SiteFixture()
        {
            var dir = AppDomain.CurrentDomain.BaseDirectory.TrimEnd('/', '\\');
            while (!File.Exists(Path.Combine(dir, "scripts", "website.sh"))) dir = Path.GetDirectoryName(dir);
            root = dir;
            string tmp = Path.Combine(Path.GetTempPath(), "evlavia-tests-" + Guid.NewGuid().ToString("N"));
            site = tmp + "-site"; data = tmp + "-db";
            sqlPort = FreePort();
            do port = FreePort(); while (port + 1000 > 65535);
            Run("start");
            Url = "http://127.0.0.1:" + port + "/";
            using (var c = new SqlConnection("Data Source=127.0.0.1," + sqlPort + ";Initial Catalog=DVSB;User ID=DVSBSA;Password=x;Encrypt=True;TrustServerCertificate=True"))
            {
                c.Open();
                foreach (string sql in new[] {
                    "INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR0002', 'CLERK', PASSWARD, 'N', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'",
                    "INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERDESC, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00000001', 'Contracts', 'Cabinet of contracts', '0', GETDATE(), GETDATE(), 'UR0001', 1, 1, 'N')",
                    "INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00000001', 'offer.txt', 'Offer', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 5, 1, 1, 0x68656C6C6F, 'N')" })
                    new SqlCommand(sql, c).ExecuteNonQuery();
            }
            // the test hook that hands out REST API tokens (tests/EvlaVia.Tests/site/ApiToken.ashx)
            File.Copy(Path.Combine(root, "tests", "EvlaVia.Tests", "site", "ApiToken.ashx"), Path.Combine(site, "ApiToken.ashx"), true);
            File.Copy(Path.Combine(root, "tests", "EvlaVia.Tests", "site", "AnalyticsTool.ashx"), Path.Combine(site, "AnalyticsTool.ashx"), true);   // and the one that sets ShowAnalyticsTool
            File.Copy(Path.Combine(root, "tests", "EvlaVia.Tests", "site", "FolderCheckInOut.ashx"), Path.Combine(site, "FolderCheckInOut.ashx"), true);   // and the one that checks a folder out and in
        }

        /// <summary>Runs SQL on the site's database (its SQL Server stand-in); the first value of the answer.</summary>
        public object Sql(string sql)
        {
            using (var c = new SqlConnection("Data Source=127.0.0.1," + sqlPort + ";Initial Catalog=DVSB;User ID=DVSBSA;Password=x;Encrypt=True;TrustServerCertificate=True"))
            {
                c.Open();
                return new SqlCommand(sql, c).ExecuteScalar();
            }
        }

        void Run(string command)
        {
            var psi = new ProcessStartInfo("bash", "\"" + Path.Combine(root, "scripts", "website.sh") + "\" " + command) { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true };
            psi.EnvironmentVariables["EVLAVIA_PORT"] = port.ToString();
            psi.EnvironmentVariables["EVLAVIA_SITE"] = site;
            psi.EnvironmentVariables["SQLSTANDIN_PORT"] = sqlPort.ToString();
            psi.EnvironmentVariables["SQLSTANDIN_DATA"] = data;
            psi.EnvironmentVariables["MONO_REGISTRY_PATH"] = data + "-registry";
            psi.EnvironmentVariables["WEBADMIN_STATE"] = data + "-iis";
            psi.EnvironmentVariables["DVSB_ADMINPWD"] = AdminPassword;
            using (var p = Process.Start(psi))
            {
                string output = p.StandardOutput.ReadToEnd() + p.StandardError.ReadToEnd();
                p.WaitForExit();
                if (p.ExitCode != 0 && command == "start") throw new InvalidOperationException("the site did not start: " + output);
            }
        }

        public void Dispose()
        {
            Run("stop");
            var psi = new ProcessStartInfo("bash", "\"" + Path.Combine(root, "scripts", "sqlserver.sh") + "\" stop") { UseShellExecute = false };
            psi.EnvironmentVariables["SQLSTANDIN_DATA"] = data;
            psi.EnvironmentVariables["SQLSTANDIN_PORT"] = sqlPort.ToString();
            using (var p = Process.Start(psi)) p.WaitForExit();
        }
    }

    [CollectionDefinition("site")]
    public class SiteCollection : ICollectionFixture<SiteFixture> { }
}
