// Stand-in for the SQLINSTANCES library (SQLInfoEnumerator), which lists the SQL Server instances
// found on the network. There is no network browse for SQL Server here: the list comes back empty,
// with the one column that the setup screens read.
using System.Data;

namespace SQLINSTANCES
{
    public class SQLInfoEnumerator
    {
        public DataTable EnumerateSQLServers()
        {
            var table = new DataTable("SQLServers");
            table.Columns.Add("ServerName", typeof(string));
            return table;
        }
    }
}
