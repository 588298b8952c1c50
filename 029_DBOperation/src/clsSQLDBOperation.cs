using System;
using System.Collections;
using System.Data;
using System.Data.SqlClient;

namespace DBOperation
{
    /// <summary>
    /// SQL Server access on one connection, opened by the constructor. Parameter lists are read by
    /// the same index: names (an "@" is put in front when missing), values, directions (1 Input,
    /// 2 Output, 3 InputOutput), SqlDbTypes and sizes. Commands run in the open transaction, if any,
    /// with no time limit.
    /// </summary>
    public class clsSQLDBOperation : IDisposable
    {
        private SqlTransaction tran;

        public SqlConnection sqlcon { get; private set; }
        /// <summary>The last command run; callers dispose it.</summary>
        public SqlCommand sqlcmd { get; private set; }
        public bool blnConOpen { get; private set; }
        /// <summary>True when the login failed (SQL error 18456: wrong user or password).</summary>
        public bool blnDBpwd { get; private set; }
        /// <summary>False when the server took the login but could not open the database (SQL error 4060).</summary>
        public bool blnDBused { get; private set; } = true;
        public bool blnTran { get; private set; }
        /// <summary>The error of the last failed open, or Nothing.</summary>
        public Exception sqlException { get; private set; }

        /// <summary>The connection string of the connection made last (GalbeRio's clsFileStream opens its own on it).</summary>
        public static string LastConnectionString { get; private set; }

        public clsSQLDBOperation() { }

        public clsSQLDBOperation(string connectionString)
        {
            LastConnectionString = connectionString;
            sqlcmd = new SqlCommand();
            try
            {
                sqlcon = new SqlConnection(connectionString);
            }
            catch (Exception ex)
            {
                sqlException = ex;
                return;
            }
            OpenConnection();
        }

        /// <summary>Opens the connection unless it is open; failures are kept, not thrown.</summary>
        public void OpenConnection()
        {
            if (sqlcon == null || sqlcon.State == ConnectionState.Open) return;
            blnDBpwd = false;
            blnDBused = true;
            try
            {
                if (sqlcon.State != ConnectionState.Closed) sqlcon.Close();
                sqlcon.Open();
                blnConOpen = true;
                sqlException = null;
            }
            catch (Exception ex)
            {
                blnConOpen = false;
                sqlException = ex;
                if (ex is SqlException se)
                    foreach (SqlError er in se.Errors)
                    {
                        if (er.Number == 4060) blnDBused = false;
                        if (er.Number == 18456) blnDBpwd = true;
                    }
                // A database that cannot be opened also reports 18456; the password is not the cause.
                if (!blnDBused) blnDBpwd = false;
            }
        }

        public void closeConnection()
        {
            if (sqlcon != null && sqlcon.State != ConnectionState.Closed) sqlcon.Close();
            blnConOpen = false;
            tran = null;
            blnTran = false;
        }

        /// <summary>Closes the connection and frees the last command; the object stays usable (the web client's
        /// explorer goes on with its page's instance after a helper disposed it).</summary>
        public void Dispose()
        {
            closeConnection();
            sqlcmd?.Dispose();
        }

        public void BeginTran()
        {
            tran = sqlcon.BeginTransaction();
            blnTran = true;
        }

        public void CommitTran()
        {
            tran.Commit();
            tran = null;
            blnTran = false;
        }

        public void RollbackTran()
        {
            tran.Rollback();
            tran = null;
            blnTran = false;
        }

        /// <summary>Frees the last command and collects garbage.</summary>
        public void MemoryRefresh()
        {
            sqlcmd?.Dispose();
            GC.Collect();
            GC.WaitForPendingFinalizers();
        }

        private SqlCommand NewCommand(string text, CommandType type, ArrayList names, ArrayList values,
            ArrayList directions, ArrayList dbTypes, ArrayList sizes)
        {
            sqlcmd = new SqlCommand(text, sqlcon, tran) { CommandType = type, CommandTimeout = 0 };
            if (names == null) return sqlcmd;
            for (int i = 0; i < names.Count; i++)
            {
                string name = names[i].ToString();
                if (!name.StartsWith("@")) name = "@" + name;
                SqlParameter p = dbTypes == null ? new SqlParameter(name, values[i])
                    : new SqlParameter(name, (SqlDbType)Convert.ToInt32(dbTypes[i])) { Value = values[i] };
                if (sizes != null) p.Size = Convert.ToInt32(sizes[i]);
                if (directions != null) p.Direction = (ParameterDirection)Convert.ToInt32(directions[i]);
                sqlcmd.Parameters.Add(p);
            }
            return sqlcmd;
        }

        /// <summary>Puts the values of the Output/InputOutput parameters into outValues, in order.</summary>
        private static void ReadOutput(SqlCommand cmd, ref ArrayList outValues)
        {
            if (outValues == null) outValues = new ArrayList();
            foreach (SqlParameter p in cmd.Parameters)
                if (p.Direction == ParameterDirection.Output || p.Direction == ParameterDirection.InputOutput)
                    outValues.Add(p.Value);
        }

        private static void Fill(SqlCommand cmd, DataSet ds, string tableName)
        {
            using (var da = new SqlDataAdapter(cmd))
                if (tableName == null) da.Fill(ds); else da.Fill(ds, tableName);
        }

        private static DataTable Fill(SqlCommand cmd, DataTable dt)
        {
            using (var da = new SqlDataAdapter(cmd)) da.Fill(dt);
            return dt;
        }

        /// <summary>Returns -1 for no row or a null value unless blnNOTNULL is True.</summary>
        public object cmdExecuteScalar(string cmdText, bool blnNOTNULL = false)
        {
            object r = NewCommand(cmdText, CommandType.Text, null, null, null, null, null).ExecuteScalar();
            if (!blnNOTNULL && (r == null || r is DBNull)) return -1;
            return r;
        }

        public DataTable cmdDataTable(string cmdText)
        {
            return Fill(NewCommand(cmdText, CommandType.Text, null, null, null, null, null), new DataTable());
        }

        public DataSet cmdDataset(string cmdText)
        {
            DataSet ds = new DataSet();
            cmdDataset(cmdText, ref ds);
            return ds;
        }

        /// <summary>Fills ds (made when Nothing) under tableName, or "Table" when tableName is Nothing.</summary>
        public void cmdDataset(string cmdText, ref DataSet ds, string tableName = null)
        {
            if (ds == null) ds = new DataSet();
            Fill(NewCommand(cmdText, CommandType.Text, null, null, null, null, null), ds, tableName);
        }

        public void cmdExecuteNonQuery(string cmdText, ArrayList arrayParam = null, ArrayList arrayValue = null,
            ArrayList paramDbType = null, ArrayList paramSize = null)
        {
            NewCommand(cmdText, CommandType.Text, arrayParam, arrayValue, null, paramDbType, paramSize).ExecuteNonQuery();
        }

        /// <summary>Adds the columns, types and keys of the query's result to ds as table tableName, with no rows.</summary>
        public void cmdSchema(string cmdText, DataSet ds, string tableName)
        {
            using (var da = new SqlDataAdapter(NewCommand(cmdText, CommandType.Text, null, null, null, null, null)))
                da.FillSchema(ds, SchemaType.Source, tableName);
        }

        /// <summary>Returns the number of rows affected.</summary>
        public int storeProcedureNonQuery(string NameObject, ArrayList namesParameter, ArrayList valuesParameter)
        {
            return NewCommand(NameObject, CommandType.StoredProcedure, namesParameter, valuesParameter, null, null, null).ExecuteNonQuery();
        }

        public int storeProcedureNonQuery(string NameObject, ArrayList namesParameter, ArrayList valuesParameter,
            ArrayList sTypes, ref ArrayList nameOutput, ArrayList sQLDbType, ArrayList sLenght)
        {
            SqlCommand cmd = NewCommand(NameObject, CommandType.StoredProcedure, namesParameter, valuesParameter, sTypes, sQLDbType, sLenght);
            int n = cmd.ExecuteNonQuery();
            ReadOutput(cmd, ref nameOutput);
            return n;
        }

        public object storeProcedureScalar(string NameObject, ArrayList namesParameter, ArrayList valuesParameter)
        {
            ArrayList nameOutput = null;
            return storeProcedureScalar(NameObject, namesParameter, valuesParameter, null, ref nameOutput, null, null);
        }

        /// <summary>
        /// Returns the first column of the first row; when there is none, the return value: the
        /// RETURN status of a procedure, or the result of a scalar function such as DBO.[NAMEPATH].
        /// </summary>
        public object storeProcedureScalar(string NameObject, ArrayList namesParameter, ArrayList valuesParameter,
            ArrayList sTypes, ref ArrayList nameOutput, ArrayList sQLDbType, ArrayList sLenght)
        {
            SqlCommand cmd = NewCommand(NameObject, CommandType.StoredProcedure, namesParameter, valuesParameter, sTypes, sQLDbType, sLenght);
            SqlParameter ret = cmd.Parameters.Add(new SqlParameter("@RETURN_VALUE", SqlDbType.Variant) { Direction = ParameterDirection.ReturnValue });
            object r = cmd.ExecuteScalar();
            ReadOutput(cmd, ref nameOutput);
            return r ?? ret.Value;
        }

        public DataTable storeProcedureDataTable(string NameObject, ArrayList namesParameter, ArrayList valuesParameter,
            ArrayList sQLDbType = null)
        {
            DataTable dt = new DataTable();
            storeProcedureDataTable(NameObject, ref dt, namesParameter, valuesParameter, sQLDbType);
            return dt;
        }

        /// <summary>Fills dt (made when Nothing).</summary>
        public void storeProcedureDataTable(string NameObject, ref DataTable dt, ArrayList namesParameter,
            ArrayList valuesParameter, ArrayList sQLDbType = null)
        {
            if (dt == null) dt = new DataTable();
            Fill(NewCommand(NameObject, CommandType.StoredProcedure, namesParameter, valuesParameter, null, sQLDbType, null), dt);
        }

        public DataSet storeProcedureDataset(string NameObject, ArrayList namesParameter, ArrayList valuesParameter,
            string tableName = null, ArrayList sTypes = null, ArrayList sQLDbType = null, ArrayList sLenght = null)
        {
            DataSet ds = new DataSet();
            Fill(NewCommand(NameObject, CommandType.StoredProcedure, namesParameter, valuesParameter, sTypes, sQLDbType, sLenght), ds, tableName);
            return ds;
        }

        /// <summary>Fills ds (made when Nothing) under tableName, or "Table" when tableName is Nothing.</summary>
        public void storeProcedureDataset(string NameObject, ref DataSet ds, ArrayList namesParameter,
            ArrayList valuesParameter, string tableName, ArrayList sTypes = null)
        {
            if (ds == null) ds = new DataSet();
            Fill(NewCommand(NameObject, CommandType.StoredProcedure, namesParameter, valuesParameter, sTypes, null, null), ds, tableName);
        }
    }
}
