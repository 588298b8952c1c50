// Stand-in for SQL Server Management Objects (Microsoft.SqlServer.Management.Common.ServerConnection).
// The served SMO package is built on Microsoft.Data.SqlClient and cannot take the
// System.Data.SqlClient connections that the code hands it, so this class runs its T-SQL through
// that connection (or one it opens from the instance name, login and password), splitting scripts
// at their GO lines as SMO does.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Text;
using System.Text.RegularExpressions;

namespace Microsoft.SqlServer.Management.Common
{
    public class ServerConnection
    {
        private SqlConnection connection;

        public ServerConnection() { }

        public ServerConnection(SqlConnection sqlConnection)
        {
            connection = sqlConnection ?? throw new ArgumentNullException(nameof(sqlConnection));
            ServerInstance = sqlConnection.DataSource;
        }

        public ServerConnection(string serverInstance) { ServerInstance = serverInstance; LoginSecure = true; }

        public ServerConnection(string serverInstance, string userName, string password)
        {
            ServerInstance = serverInstance;
            Login = userName;
            Password = password;
            LoginSecure = false;
        }

        public string ServerInstance { get; set; }
        public string Login { get; set; }
        public string Password { get; set; }
        public bool LoginSecure { get; set; }
        public string DatabaseName { get; set; } = "master";
        // Seconds; 0 waits without limit, as in SMO.
        public int ConnectTimeout { get; set; } = 15;
        public int StatementTimeout { get; set; } = 600;
        public bool IsOpen => connection != null && connection.State == ConnectionState.Open;

        public SqlConnection SqlConnectionObject
        {
            get
            {
                if (connection == null)
                {
                    var csb = new SqlConnectionStringBuilder { DataSource = ServerInstance, InitialCatalog = DatabaseName, ConnectTimeout = ConnectTimeout };
                    if (LoginSecure) csb.IntegratedSecurity = true;
                    else { csb.UserID = Login ?? ""; csb.Password = Password ?? ""; }
                    connection = new SqlConnection(csb.ConnectionString);
                }
                return connection;
            }
        }

        public void Connect()
        {
            if (!IsOpen) SqlConnectionObject.Open();
        }

        public void Disconnect()
        {
            if (connection != null && connection.State != ConnectionState.Closed) connection.Close();
        }

        // As SMO: the transaction is the server's (T-SQL), so other commands on the shared connection run in it.
        public void BeginTransaction()
        {
            Connect();
            ExecuteNonQuery("BEGIN TRANSACTION");
        }

        public void CommitTransaction() => ExecuteNonQuery("COMMIT TRANSACTION");

        public void RollBackTransaction() => ExecuteNonQuery("ROLLBACK TRANSACTION");

        // Runs a script batch by batch (split at GO lines) and returns the rows affected.
        public int ExecuteNonQuery(string sqlCommand)
        {
            int total = 0;
            foreach (var batch in SplitBatches(sqlCommand))
                using (var cmd = NewCommand(batch, null))
                {
                    int n = cmd.ExecuteNonQuery();
                    if (n > 0) total += n;
                }
            return total;
        }

        public int ExecuteNonQuery(System.Collections.Specialized.StringCollection sqlCommands)
        {
            int total = 0;
            foreach (var s in sqlCommands) total += ExecuteNonQuery(s);
            return total;
        }

        public object ExecuteScalar(string sqlCommand)
        {
            object result = null;
            foreach (var batch in SplitBatches(sqlCommand))
                using (var cmd = NewCommand(batch, null)) result = cmd.ExecuteScalar();
            return result;
        }

        public DataSet ExecuteWithResults(string sqlCommand)
        {
            var ds = new DataSet();
            foreach (var batch in SplitBatches(sqlCommand))
                using (var cmd = NewCommand(batch, null))
                using (var da = new SqlDataAdapter(cmd))
                {
                    var t = new DataTable();
                    da.Fill(t);
                    ds.Tables.Add(t);
                }
            return ds;
        }

        // Runs one batch whose values travel as parameters (used by Server, Backup and Restore).
        internal SqlCommand NewCommand(string text, IDictionary<string, object> parameters)
        {
            Connect();
            var cmd = connection.CreateCommand();
            cmd.CommandText = text;
            cmd.CommandTimeout = StatementTimeout;
            if (parameters != null)
                foreach (var p in parameters) cmd.Parameters.AddWithValue(p.Key, p.Value ?? DBNull.Value);
            return cmd;
        }

        private static readonly Regex GoLine = new Regex(@"^\s*GO\s*(--.*)?$", RegexOptions.IgnoreCase);

        // Splits a script at lines that hold only GO, dropping empty batches.
        internal static List<string> SplitBatches(string script)
        {
            var batches = new List<string>();
            var current = new StringBuilder();
            foreach (var line in (script ?? "").Replace("\r\n", "\n").Split('\n'))
            {
                if (GoLine.IsMatch(line))
                {
                    if (current.ToString().Trim().Length > 0) batches.Add(current.ToString());
                    current.Clear();
                }
                else current.Append(line).Append("\r\n");
            }
            if (current.ToString().Trim().Length > 0) batches.Add(current.ToString());
            return batches;
        }
    }
}
