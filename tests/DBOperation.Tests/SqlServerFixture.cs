/*
 * Gives the database tests one server process and database for a whole test collection. The
 * constructor finds and starts the server under mono with a fresh data folder, waits for it to
 * report that it listens, and builds DBOPTEST through master. Tests connect through
 * ConnectionString, and Dispose ends the process and removes the folder.
 */
using System;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using Xunit;

namespace DBOperation.Tests
{
    /// <summary>Starts the SQL Server stand-in (stubs/SqlServer) on a free port with a small test database.</summary>
    public sealed class SqlServerFixture : IDisposable
    {
        readonly Process server;
        /// <summary>
        /// Unique per fixture. If it was never created, Dispose's delete throws
        /// DirectoryNotFoundException, an IOException, which is ignored.
        /// </summary>
        readonly string data = Path.Combine(Path.GetTempPath(), "dbop-tests-" + Guid.NewGuid().ToString("N"));
        public readonly int Port;

        public SqlServerFixture()
        {
            var dir = AppDomain.CurrentDomain.BaseDirectory.TrimEnd('/', '\\');
            // E.g. .../bin/Debug/net48/ trims to .../bin/Debug/net48, whose parent is named Debug,
            // so the server is taken from its own Debug build.
            var cfg = Path.GetFileName(Path.GetDirectoryName(dir)); // bin/<Configuration>/net48
            while (!File.Exists(Path.Combine(dir, "stubs", "SqlServer", "SqlServer.csproj"))) dir = Path.GetDirectoryName(dir.TrimEnd('/', '\\'));
            var exe = Path.Combine(dir, "stubs", "SqlServer", "bin", cfg, "net48", "SqlServer.exe");
            // The free port is picked before the stand-in binds it: test hosts started together may take the same one, so a
            // start that fails is tried again on another port.
            for (var attempt = 1; ; attempt++)
            {
                var l = new TcpListener(IPAddress.Loopback, 0); l.Start(); Port = ((IPEndPoint)l.LocalEndpoint).Port; l.Stop();
                server = Process.Start(new ProcessStartInfo("mono", "\"" + exe + "\" " + Port + " \"" + data + "\"") { UseShellExecute = false, RedirectStandardOutput = true });
                // ReadLine blocks until the first line arrives. A server that exits without output
                // gives null, which also counts as a failed start.
                if (server.StandardOutput.ReadLine()?.StartsWith("listening") == true) break;
                if (!server.HasExited) server.Kill();
                // After the third failed start the constructor throws, so the tests of the
                // collection cannot run.
                if (attempt == 3) throw new InvalidOperationException("the SQL Server stand-in did not start: " + exe);
            }
            using (var c = new SqlConnection(ConnectionString("master")))
            {
                c.Open();
                new SqlCommand("CREATE DATABASE [DBOPTEST]", c).ExecuteNonQuery();
                c.ChangeDatabase("DBOPTEST");
                // IDENTITY(1,1) on a new table gives the seeded rows IDs 1 and 2, so ISFIRST(1) is
                // 1 for 'first'. ITEMS_GET returns two result sets, the matching rows and the
                // total count, and ITEMS_ADD returns the new ID through an OUTPUT parameter.
                foreach (var sql in new[] {
                    "CREATE TABLE [dbo].[ITEMS]([ID] [int] IDENTITY(1,1) NOT NULL, [NAME] [nvarchar](50) NOT NULL, CONSTRAINT [PK_ITEMS] PRIMARY KEY CLUSTERED ([ID] ASC))",
                    "INSERT INTO ITEMS (NAME) VALUES (N'first') INSERT INTO ITEMS (NAME) VALUES (N'second')",
                    "CREATE PROCEDURE [dbo].[ITEMS_GET] @NAME nvarchar(50) AS\nBEGIN\n SET NOCOUNT ON\n SELECT ID, NAME FROM ITEMS WHERE NAME = @NAME\n SELECT COUNT(*) AS TOTAL FROM ITEMS\nEND",
                    "CREATE PROCEDURE [dbo].[ITEMS_ADD] @NAME nvarchar(50), @ID int OUTPUT AS\nBEGIN\n INSERT INTO ITEMS (NAME) VALUES (@NAME)\n SET @ID = SCOPE_IDENTITY()\nEND",
                    "CREATE FUNCTION [dbo].[ISFIRST](@ID int) RETURNS BIT AS\nBEGIN\n RETURN CASE WHEN @ID = 1 THEN 1 ELSE 0 END\nEND" })
                    new SqlCommand(sql, c).ExecuteNonQuery();
            }
        }

        /// <summary>
        /// DataSource uses SqlClient's "host,port" form. Encrypt asks for TLS, and
        /// TrustServerCertificate accepts the server's certificate without checking it.
        /// </summary>
        public string ConnectionString(string db) =>
            new SqlConnectionStringBuilder { DataSource = "127.0.0.1," + Port, UserID = "DVSBSA", Password = "x", InitialCatalog = db, Encrypt = true, TrustServerCertificate = true }.ConnectionString;

        public void Dispose()
        {
            if (!server.HasExited) server.Kill();
            server.WaitForExit(5000);
            try { Directory.Delete(data, true); } catch (IOException) { }
        }
    }

    [CollectionDefinition("db")]
    public class DbCollection : ICollectionFixture<SqlServerFixture> { }
}
