// Stand-in for SQL Server Management Objects (Microsoft.SqlServer.Management.Smo.Server and the
// few objects around it): each member runs the T-SQL that SMO would send, through the
// ServerConnection's System.Data.SqlClient connection, with the values as parameters.
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using Microsoft.SqlServer.Management.Common;

namespace Microsoft.SqlServer.Management.Smo
{
    public enum AttachOptions { None = 0, EnableBroker = 1, NewBroker = 2, ErrorBrokerConversations = 3, RebuildLog = 4 }

    public class Server
    {
        public Server(ServerConnection serverConnection)
        {
            ConnectionContext = serverConnection ?? throw new ArgumentNullException(nameof(serverConnection));
            Databases = new DatabaseCollection(this);
        }

        public Server(string name) : this(new ServerConnection(name)) { }

        public ServerConnection ConnectionContext { get; }
        public DatabaseCollection Databases { get; }
        public string Name => ConnectionContext.ServerInstance;

        // Ends every session that uses the database (as SMO does, with KILL for each).
        public void KillAllProcesses(string databaseName)
        {
            var spids = new List<int>();
            using (var cmd = ConnectionContext.NewCommand(
                "SELECT spid FROM master.dbo.sysprocesses WHERE dbid = DB_ID(@db) AND spid <> @@SPID",
                new Dictionary<string, object> { ["@db"] = databaseName }))
            using (var rd = cmd.ExecuteReader())
                while (rd.Read()) spids.Add(Convert.ToInt32(rd[0]));
            foreach (var spid in spids)
                using (var cmd = ConnectionContext.NewCommand("KILL " + spid, null)) cmd.ExecuteNonQuery();
        }

        public void KillDatabase(string database)
        {
            KillAllProcesses(database);
            Run("DECLARE @s nvarchar(max) = N'DROP DATABASE ' + QUOTENAME(@db); EXEC (@s)", new Dictionary<string, object> { ["@db"] = database });
        }

        public void AttachDatabase(string name, StringCollection files, AttachOptions attachOptions)
        {
            var p = new Dictionary<string, object> { ["@db"] = name };
            var sql = "DECLARE @s nvarchar(max) = N'CREATE DATABASE ' + QUOTENAME(@db) + N' ON '";
            for (int i = 0; i < files.Count; i++)
            {
                p["@f" + i] = files[i];
                sql += (i > 0 ? " + N', '" : "") + " + N'(FILENAME = N''' + REPLACE(@f" + i + ", N'''', N'''''') + N''')'";
            }
            // Only RebuildLog changes the statement here; EnableBroker, NewBroker and
            // ErrorBrokerConversations all give a plain FOR ATTACH, where SMO adds ENABLE_BROKER,
            // NEW_BROKER or ERROR_BROKER_CONVERSATIONS.
            sql += attachOptions == AttachOptions.RebuildLog ? " + N' FOR ATTACH_REBUILD_LOG'" : " + N' FOR ATTACH'";
            Run(sql + "; EXEC (@s)", p);
        }

        public void AttachDatabase(string name, StringCollection files) => AttachDatabase(name, files, AttachOptions.None);

        public void DetachDatabase(string databaseName, bool updateStatistics)
        {
            Run("EXEC master.dbo.sp_detach_db @dbname = @db, @skipchecks = @skip",
                new Dictionary<string, object> { ["@db"] = databaseName, ["@skip"] = updateStatistics ? "false" : "true" });
        }

        /// <summary>
        /// A failing statement comes out here as the SqlException itself, not wrapped in the
        /// FailedOperationException that SMO throws for a failed server operation.
        /// </summary>
        internal void Run(string sql, IDictionary<string, object> parameters)
        {
            using (var cmd = ConnectionContext.NewCommand(sql, parameters)) cmd.ExecuteNonQuery();
        }

        internal object Scalar(string sql, IDictionary<string, object> parameters)
        {
            using (var cmd = ConnectionContext.NewCommand(sql, parameters)) return cmd.ExecuteScalar();
        }
    }

    public class DatabaseCollection
    {
        private readonly Server server;
        internal DatabaseCollection(Server server) { this.server = server; }

        // The database of that name, or Nothing when the server has none.
        public Database this[string name]
        {
            get
            {
                var found = server.Scalar("SELECT name FROM master.sys.databases WHERE name = @db", new Dictionary<string, object> { ["@db"] = name });
                return found == null || found is DBNull ? null : new Database(server, Convert.ToString(found));
            }
        }

        public bool Contains(string name) => this[name] != null;
    }

    public class Database
    {
        internal Database(Server parent, string name) { Parent = parent; Name = name; }
        public Server Parent { get; }
        public string Name { get; }
    }
}
