// Stand-in for SQL Server: one client session. Runs parsed T-SQL (variables, control flow, procedures, functions,
// cursors, transactions) and hands each rewritten statement to SQLite (Microsoft.Data.Sqlite), one file per database.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using Microsoft.Data.Sqlite;

namespace SqlServerStandIn
{
    public class Var { public object V; public string Type; }

    public class Frame
    {
        public Dictionary<string, Var> Vars = new Dictionary<string, Var>(StringComparer.OrdinalIgnoreCase);
        public Dictionary<string, string> Tables = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        public Dictionary<string, List<object[]>> Cursors = new Dictionary<string, List<object[]>>(StringComparer.OrdinalIgnoreCase);
        public Dictionary<string, List<Tok>> CursorSql = new Dictionary<string, List<Tok>>(StringComparer.OrdinalIgnoreCase);
        public int FetchStatus = -1; public object Ret;
        public bool Has(string n) => Vars.ContainsKey(n);
        public string Table(string n) => Tables.TryGetValue(n, out var x) ? x : null;
    }

    public class RParam { public string Name, Type; public List<Tok> Default; public bool Output; }

    public class Routine
    {
        public string Name, Kind, Def, RetType, RetTable; public List<RParam> Params = new List<RParam>(); public Stmt Body; public List<Tok> RetCols, Select;
    }

    // Procedures and functions of one database (kept in the file's __tsql_objects table, shared by the sessions).
    public class Catalog
    {
        public readonly Dictionary<string, Routine> R = new Dictionary<string, Routine>(StringComparer.OrdinalIgnoreCase);
        public int Version;
        static readonly Dictionary<string, Catalog> all = new Dictionary<string, Catalog>(StringComparer.OrdinalIgnoreCase);
        public static Catalog For(string db, SqliteConnection c)
        {
            lock (all)
            {
                if (all.TryGetValue(db, out var cat)) return cat;
                cat = new Catalog();
                using (var cmd = c.CreateCommand())
                {
                    cmd.CommandText = "SELECT def FROM __tsql_objects";
                    using (var r = cmd.ExecuteReader()) while (r.Read()) { var rt = Session.ParseRoutine(r.GetString(0)); cat.R[rt.Name] = rt; }
                }
                return all[db] = cat;
            }
        }
        public static void Drop(string db) { lock (all) all.Remove(db); }
        // After a restore: the routines the new file holds, for the sessions already open on it.
        public static void Reload(string db, SqliteConnection c)
        {
            Catalog cat; lock (all) if (!all.TryGetValue(db, out cat)) return;
            lock (cat.R)
            {
                cat.R.Clear();
                using (var cmd = c.CreateCommand())
                {
                    cmd.CommandText = "SELECT def FROM __tsql_objects";
                    using (var r = cmd.ExecuteReader()) while (r.Read()) { var rt = Session.ParseRoutine(r.GetString(0)); cat.R[rt.Name] = rt; }
                }
                cat.Version++;
            }
        }
    }

    public class Session
    {
        public string Db, LoginDb; public SqliteConnection Conn; public int TranCount; public bool NoCount, FmtOnly;
        public long RowCount; public SqlError LastError; Catalog cat; int catVersion = -1;
        readonly HashSet<string> registered = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        readonly List<string> tvfTables = new List<string>(); int tvfN, depth;
        SqlError pending;
        static readonly bool Trace = Environment.GetEnvironmentVariable("SQLSTANDIN_TRACE") != null;

        // ---- databases ----
        public static string DbFile(string db)
        {
            var f = Directory.GetFiles(Program.DataDir, "*.db").FirstOrDefault(x => Path.GetFileNameWithoutExtension(x).Equals(db, StringComparison.OrdinalIgnoreCase));
            return f;
        }

        public void Login(string db)
        {
            if (DbFile("master") == null) CreateDb("master");
            if (DbFile(db) == null) throw new SqlError(4060, "Cannot open database \"" + db + "\" requested by the login. The login failed.", 11);
            LoginDb = db; Open(db);
        }

        public void Reset(bool tran)
        {
            if (tran && TranCount > 0) Rollback();
            NoCount = FmtOnly = false;
            if (!Db.Equals(LoginDb, StringComparison.OrdinalIgnoreCase)) Open(LoginDb);
        }

        static void CreateDb(string db)
        {
            using (var c = new SqliteConnection("Data Source=" + Path.Combine(Program.DataDir, db + ".db") + ";Pooling=False"))
            {
                c.Open();
                using (var cmd = c.CreateCommand())
                {
                    cmd.CommandText = "PRAGMA journal_mode=WAL; CREATE TABLE IF NOT EXISTS __tsql_objects(name TEXT PRIMARY KEY COLLATE NOCASE, type TEXT, def TEXT)";
                    cmd.ExecuteNonQuery();
                }
            }
        }

        void Open(string db)
        {
            var f = DbFile(db) ?? throw new SqlError(911, "Database '" + db + "' does not exist. Make sure that the name is entered correctly.");
            if (TranCount > 0) Rollback();
            Conn?.Dispose();
            Conn = new SqliteConnection("Data Source=" + f + ";Pooling=False;Default Timeout=30");
            Conn.Open();
            Db = Path.GetFileNameWithoutExtension(f);
            registered.Clear(); catVersion = -1;
            Conn.CreateFunction("tsql_add", (object a, object b) => Fn.Add(a, b), true);
            Conn.CreateFunction("tsql_convert", (object[] a) => Fn.Convert(a), true);
            Conn.CreateFunction("tsql_objid", (string n) => Fn.ObjId(n), true);
            Conn.CreateFunction("tsql_object_id", (string n) => ObjectId(n));
            Conn.CreateFunction("tsql_fulltext", (string db) => FullTextOff.Contains(db ?? Db) ? 0L : 1L);
            Conn.CreateFunction("tsql_dblist", () => "[" + string.Join(",", Directory.GetFiles(Program.DataDir, "*.db").Select(x => "\"" + Path.GetFileNameWithoutExtension(x) + "\"")) + "]");
            // DB_ID and DB_NAME come from the file's position in the directory listing of data
            // files, so a database's id can change when another database is created or dropped.
            // SQL Server keeps a database's id fixed.
            Conn.CreateFunction("tsql_db_id", (string n) => { var l = Directory.GetFiles(Program.DataDir, "*.db").Select(Path.GetFileNameWithoutExtension).ToList(); int i = l.FindIndex(x => x.Equals(n, StringComparison.OrdinalIgnoreCase)); return i < 0 ? null : (object)(long)(i + 1); });
            Conn.CreateFunction("tsql_db_name", (long i) => Directory.GetFiles(Program.DataDir, "*.db").Select(Path.GetFileNameWithoutExtension).ElementAtOrDefault((int)i - 1));
            // A database's file as SQL Server names it: a Windows path, which the callers cut at its '\' (MONO_IOMAP maps it back).
            Conn.CreateFunction("tsql_dbfile", (string n) => Path.Combine(Program.DataDir, n + ".db").Replace('/', '\\'));
            Fn.Register(Conn);
            // as SQL Server's default collation: case and trailing spaces count for nothing ('Email ' = 'email')
            Conn.CreateCollation("NOCASE", (a, b) => string.Compare(a.TrimEnd(' '), b.TrimEnd(' '), StringComparison.OrdinalIgnoreCase));
            Exec("PRAGMA journal_mode=WAL");
            Exec("CREATE TABLE IF NOT EXISTS __tsql_objects(name TEXT PRIMARY KEY COLLATE NOCASE, type TEXT, def TEXT)");
            foreach (var v in Views) Exec("CREATE TEMP VIEW IF NOT EXISTS " + v);
            Exec("CREATE TEMP TABLE IF NOT EXISTS __tsql_bit(__bit BIT PRIMARY KEY); INSERT OR IGNORE INTO __tsql_bit VALUES (0), (1)");
            cat = Catalog.For(Db, Conn);
        }

        /// <summary>
        /// These views only partly match SQL Server's catalog. sys_sysprocesses and
        /// sys_server_principals always return no rows, while SQL Server lists at least the current
        /// session and its logins. TABLE_CATALOG is an empty string instead of the database name.
        /// sys_fulltext_catalogs always returns one fixed row, whatever the database holds.
        /// </summary>
        static readonly string[] Views =
        {
            "sys_objects AS SELECT name COLLATE NOCASE AS name, tsql_objid(name) AS object_id, CASE type WHEN 'table' THEN 'U' ELSE 'V' END AS type, CASE type WHEN 'table' THEN 'USER_TABLE' ELSE 'VIEW' END AS type_desc, 1 AS schema_id, 0 AS parent_object_id, 0 AS is_ms_shipped FROM main.sqlite_master WHERE type IN ('table','view') AND substr(name,1,7) <> 'sqlite_' AND substr(name,1,7) <> '__tsql_' UNION ALL SELECT name, tsql_objid(name), type, CASE type WHEN 'P' THEN 'SQL_STORED_PROCEDURE' WHEN 'FN' THEN 'SQL_SCALAR_FUNCTION' WHEN 'IF' THEN 'SQL_INLINE_TABLE_VALUED_FUNCTION' ELSE 'SQL_TABLE_VALUED_FUNCTION' END, 1, 0, 0 FROM main.__tsql_objects",
            "sysobjects AS SELECT name, object_id AS id, type AS xtype, type, 1 AS uid FROM sys_objects",
            "sys_tables AS SELECT * FROM sys_objects WHERE type = 'U'",
            "sys_views AS SELECT * FROM sys_objects WHERE type = 'V'",
            "sys_procedures AS SELECT * FROM sys_objects WHERE type = 'P'",
            "sys_columns AS SELECT tsql_objid(m.name) AS object_id, p.name COLLATE NOCASE AS name, p.cid + 1 AS column_id FROM main.sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type = 'table' AND substr(m.name,1,7) NOT IN ('sqlite_','__tsql_')",
            "syscolumns AS SELECT object_id AS id, name, column_id AS colid FROM sys_columns",
            "INFORMATION_SCHEMA_TABLES AS SELECT DB_NAME AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, name AS TABLE_NAME, CASE type WHEN 'U' THEN 'BASE TABLE' ELSE 'VIEW' END AS TABLE_TYPE FROM sys_objects, (SELECT '' AS DB_NAME) WHERE type IN ('U','V')",
            "INFORMATION_SCHEMA_COLUMNS AS SELECT 'dbo' AS TABLE_SCHEMA, m.name COLLATE NOCASE AS TABLE_NAME, p.name COLLATE NOCASE AS COLUMN_NAME, p.cid + 1 AS ORDINAL_POSITION, replace(lower(CASE WHEN instr(p.type,'(') > 0 THEN substr(p.type, 1, instr(p.type,'(') - 1) ELSE p.type END), 'integer', 'int') AS DATA_TYPE, CASE p.\"notnull\" WHEN 1 THEN 'NO' ELSE 'YES' END AS IS_NULLABLE FROM main.sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type = 'table' AND substr(m.name,1,7) NOT IN ('sqlite_','__tsql_')",
            "INFORMATION_SCHEMA_ROUTINES AS SELECT 'dbo' AS ROUTINE_SCHEMA, name AS ROUTINE_NAME, CASE type WHEN 'P' THEN 'PROCEDURE' ELSE 'FUNCTION' END AS ROUTINE_TYPE FROM main.__tsql_objects",
            "sys_databases AS SELECT value COLLATE NOCASE AS name, key + 1 AS database_id, 0 AS state, 'ONLINE' AS state_desc FROM json_each(tsql_dblist())",
            "sysdatabases AS SELECT value COLLATE NOCASE AS name, key + 1 AS dbid, tsql_dbfile(value) AS filename FROM json_each(tsql_dblist())",
            "sys_master_files AS SELECT key + 1 AS database_id, value COLLATE NOCASE AS name, 'ROWS' AS type_desc, tsql_dbfile(value) AS physical_name FROM json_each(tsql_dblist())",
            "sys_sysprocesses AS SELECT 51 AS spid, 1 AS dbid, 'sa' AS loginame, 'localhost' AS hostname, '' AS program_name, 'runnable' AS status WHERE 0",
            "sysprocesses AS SELECT * FROM sys_sysprocesses",
            "sys_fulltext_catalogs AS SELECT 'DVSBCatalog' AS name, 5 AS fulltext_catalog_id, 1 AS is_default",
            "sys_fulltext_document_types AS SELECT '.txt' AS document_type, NULL AS class_id, '' AS path, '' AS version, 'SQL Server stand-in (plain text)' AS manufacturer",
            "sys_servers AS SELECT 'STANDIN' AS name, 0 AS server_id, 'SQL Server' AS product",
            "sys_server_principals AS SELECT 'sa' AS name, 1 AS principal_id, 'S' AS type WHERE 0",
        };

        object ObjectId(string n)
        {
            if (n == null) return null;
            var name = n.Split('.').Last().Trim('[', ']', '"');
            using (var cmd = Conn.CreateCommand())
            {
                cmd.CommandText = "SELECT count(*) FROM (SELECT name FROM main.sqlite_master UNION ALL SELECT name FROM temp.sqlite_master UNION ALL SELECT name FROM main.__tsql_objects) WHERE name = $n COLLATE NOCASE";
                cmd.Parameters.AddWithValue("$n", name);
                return (long)cmd.ExecuteScalar() > 0 ? (object)Fn.ObjId(name) : null;
            }
        }

        void Exec(string sql) { using (var cmd = Conn.CreateCommand()) { cmd.CommandText = sql; cmd.ExecuteNonQuery(); } }

        void SyncCatalog()
        {
            if (catVersion == cat.Version) return;
            lock (cat.R)
                foreach (var r in cat.R.Values.Where(x => x.Kind == "FN" && !registered.Contains(x.Name)))
                {
                    var name = r.Name;
                    Conn.CreateFunction(name, (object[] a) => CallFunction(name, a));
                    registered.Add(name);
                }
            catVersion = cat.Version;
        }

        HashSet<string> bits;
        public HashSet<string> BitColumns()
        {
            if (bits != null) return bits;
            bits = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            using (var cmd = Conn.CreateCommand())
            {
                cmd.CommandText = "SELECT p.name FROM main.sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type = 'table' AND lower(p.type) = 'bit'";
                using (var r = cmd.ExecuteReader()) while (r.Read()) bits.Add(r.GetString(0));
            }
            return bits;
        }

        // Names of the datetime columns: text compared with one of them is read as a date (Rewriter).
        HashSet<string> dates;
        public HashSet<string> DateColumns()
        {
            if (dates != null) return dates;
            dates = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            using (var cmd = Conn.CreateCommand())
            {
                cmd.CommandText = "SELECT p.name FROM main.sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type = 'table' AND lower(p.type) IN ('datetime','date','smalldatetime','datetime2','datetimeoffset')";
                using (var r = cmd.ExecuteReader()) while (r.Read()) dates.Add(r.GetString(0));
            }
            return dates;
        }

        public Routine Routine(string name) { lock (cat.R) return cat.R.TryGetValue(name, out var r) ? r : null; }

        // ---- transactions ----
        public void BeginTran() { if (TranCount++ == 0) Exec("BEGIN"); }
        public void Commit()
        {
            if (TranCount == 0) throw new SqlError(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.");
            if (--TranCount == 0) { Exec("COMMIT"); routinesInTran = false; }
        }
        // A routine created or dropped in the transaction is undone with it, as on SQL Server (the catalog is read again only then).
        bool routinesInTran;
        public void Rollback() { if (TranCount > 0) { TranCount = 0; Exec("ROLLBACK"); if (routinesInTran) Catalog.Reload(Db, Conn); routinesInTran = false; } }

        // ---- entry points ----
        public void ExecBatch(string sql, IResults r)
        {
            try
            {
                foreach (var part in Lexer.SplitGo(sql))
                {
                    SyncCatalog(); bits = dates = null;
                    var stmts = new Parser(Lexer.Lex(part)).ParseAll();
                    Run(new SBlock { L = stmts }, new Frame(), r);
                }
            }
            finally { DropTvf(); }
        }

        public List<Param> ExecSql(string sql, List<Param> ps, IResults r)
        {
            SyncCatalog(); bits = dates = null;
            var f = new Frame();
            foreach (var p in ps) f.Vars[p.Name] = new Var { V = Values.Norm(p.Value) };
            try { Run(new SBlock { L = new Parser(Lexer.Lex(sql)).ParseAll() }, f, r); }
            finally { DropTvf(); }
            return ps.Where(p => p.Output).Select(p => new Param { Name = p.Name, Value = f.Vars[p.Name].V }).ToList();
        }

        static readonly HashSet<string> FullTextOff = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        /// <summary>
        /// The procedures listed here are accepted with any arguments and do nothing, except that
        /// sp_fulltext_database switches the flag that DATABASEPROPERTYEX reads. On SQL Server each
        /// one changes server or database settings.
        /// </summary>
        static readonly HashSet<string> NoopProcs = new HashSet<string>("SP_CONFIGURE SP_ADDSRVROLEMEMBER SP_ADDLOGIN SP_GRANTDBACCESS SP_ADDUSER SP_ADDROLEMEMBER SP_DEFAULTDB SP_PASSWORD SP_DBOPTION SP_FULLTEXT_DATABASE SP_FULLTEXT_CATALOG SP_FULLTEXT_TABLE SP_FULLTEXT_COLUMN SP_CHANGE_USERS_LOGIN SP_DROPLOGIN SP_DROPUSER SP_DROPSRVROLEMEMBER SP_CHANGEDBOWNER SP_DBCMPTLEVEL SP_GRANTLOGIN SP_DENYLOGIN SP_SETAPPROLE SP_RESET_CONNECTION SP_UPDATESTATS SP_RECOMPILE SP_REFRESHVIEW SP_DETACH_DB SP_ATTACH_DB SP_SERVEROPTION SP_ADDEXTENDEDPROPERTY SP_MSFOREACHTABLE".Split(' '));

        public List<Param> ExecProcRpc(string name, List<Param> ps, IResults r, out int rc)
        {
            SyncCatalog(); bits = dates = null;
            try
            {
                var args = ps.Select(p => (p.Name, Values.Norm(p.Value), p.Output)).ToList();
                var fn = Routine(ProcName(name));
                if (fn != null && fn.Kind == "FN") { rc = 0; return new List<Param> { new Param { Name = "", Value = CallFunction(fn.Name, fn.Params.Select(p => args.FirstOrDefault(a => p.Name.Equals(a.Name, StringComparison.OrdinalIgnoreCase)).Item2).ToArray()), Type = Values.Choose(fn.RetType, new object[0]) } }; }
                var outs = CallProc(ProcName(name), args, r, out rc);
                return outs.Select(o => new Param { Name = o.Key, Value = o.Value }).ToList();
            }
            finally { DropTvf(); }
        }

        static string ProcName(string n) => n.Split('.').Last().Trim('[', ']', '"');

        Dictionary<string, object> CallProc(string name, List<(string name, object val, bool output)> args, IResults r, out int rc)
        {
            rc = 0; var outs = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            var rt = Routine(name);
            if (rt == null || rt.Kind != "P")
            {
                // a database's full-text search switched by sp_fulltext_database 'enable'/'disable' (read by DATABASEPROPERTYEX)
                if (name.Equals("SP_FULLTEXT_DATABASE", StringComparison.OrdinalIgnoreCase) && args.Count > 0)
                {
                    if (string.Equals(Convert.ToString(args[0].val), "disable", StringComparison.OrdinalIgnoreCase)) FullTextOff.Add(Db); else FullTextOff.Remove(Db);
                }
                if (NoopProcs.Contains(name.ToUpperInvariant())) return outs;
                throw new SqlError(2812, "Could not find stored procedure '" + name + "'.");
            }
            bool nc = NoCount; var temps = TempTables();
            if (++depth > 32) { depth = 0; throw new SqlError(217, "Maximum stored procedure, function, trigger, or view nesting level exceeded (limit 32)."); }
            try
            {
                var f = Bind(rt, args);
                Run(rt.Body, f, r);
                rc = f.Ret == null ? 0 : Convert.ToInt32(f.Ret);
                foreach (var p in rt.Params.Where(p => p.Output)) outs[p.Name] = f.Vars[p.Name].V;
                return outs;
            }
            finally
            {
                depth--; NoCount = nc;
                // as SQL Server: a #table that the procedure created is dropped when it ends, also when it failed
                foreach (var t in TempTables()) if (!temps.Contains(t)) try { Exec("DROP TABLE IF EXISTS temp." + Rewriter.Q(t)); } catch { }
            }
        }

        HashSet<string> TempTables()
        {
            var s = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            using (var cmd = Conn.CreateCommand())
            {
                cmd.CommandText = "SELECT name FROM temp.sqlite_master WHERE type = 'table' AND name LIKE '#%'";
                using (var rd = cmd.ExecuteReader()) while (rd.Read()) s.Add(rd.GetString(0));
            }
            return s;
        }

        Frame Bind(Routine rt, IList<(string name, object val, bool output)> args)
        {
            var f = new Frame(); int pos = 0;
            foreach (var p in rt.Params)
            {
                object v; bool found = false;
                var a = args.FirstOrDefault(x => x.name != null && x.name.Equals(p.Name, StringComparison.OrdinalIgnoreCase));
                if (a.name != null) { v = a.val; found = true; }
                else if (pos < args.Count && string.IsNullOrEmpty(args[pos].name)) { v = args[pos].val; found = true; }
                else v = null;
                pos++;
                if (found && v is Tok dk && dk.Is("DEFAULT")) found = false;
                if (!found)
                {
                    if (p.Default == null) throw new SqlError(201, "Procedure or function '" + rt.Name + "' expects parameter '" + p.Name + "', which was not supplied.");
                    v = Eval(p.Default, f);
                }
                f.Vars[p.Name] = new Var { Type = p.Type, V = Fn.Conv(v, p.Type) };
            }
            return f;
        }

        object CallFunction(string name, object[] a)
        {
            var rt = Routine(name);
            var f = Bind(rt, a.Select(x => ((string)null, x is DBNull ? null : x, false)).ToList());
            try { Run(rt.Body, f, null); }
            catch (SqlError e) { pending = e; throw; }
            return Fn.Conv(f.Ret, rt.RetType) ?? DBNull.Value;
        }

        public string RunTableFunction(Routine rt, object[] args)
        {
            var f = Bind(rt, args.Select(x => ((string)null, x, false)).ToList());
            var name = "__tvf" + (++tvfN); tvfTables.Add(name);
            if (rt.Kind == "IF")
            {
                var rw = new Rewriter(this, f); var sql = "CREATE TEMP TABLE " + Rewriter.Q(name) + " AS " + rw.Run(rt.Select);
                Query(sql, rw.Vars, f);
            }
            else
            {
                Query("CREATE TEMP TABLE " + Rewriter.Q(name) + " (" + new Rewriter(this, f).Range(rt.RetCols, 0, rt.RetCols.Count) + ")", new HashSet<string>(), f);
                f.Tables[rt.RetTable] = name;
                Run(rt.Body, f, null);
            }
            return name;
        }

        void DropTvf()
        {
            if (Conn == null) return;
            foreach (var t in tvfTables) try { Exec("DROP TABLE IF EXISTS temp." + Rewriter.Q(t)); } catch { }
            tvfTables.Clear();
        }

        // ---- the interpreter ----
        enum Flow { Normal, Break, Continue, Return }

        Flow Run(Stmt s, Frame f, IResults r)
        {
            switch (s)
            {
                case SBlock b:
                    foreach (var x in b.L) { var fl = Run(x, f, r); if (fl != Flow.Normal) return fl; }
                    return Flow.Normal;
                case SIf i: return Cond(i.Cond, f) ? Run(i.Then, f, r) : i.Else != null ? Run(i.Else, f, r) : Flow.Normal;
                case SWhile w:
                    for (int n = 0; Cond(w.Cond, f); n++)
                    {
                        // A WHILE loop that runs past ten million passes stops with error 50000.
                        // SQL Server places no limit on loop passes.
                        if (n > 10000000) throw new SqlError(50000, "loop limit");
                        var fl = Run(w.Body, f, r);
                        if (fl == Flow.Break) break; if (fl == Flow.Return) return fl;
                    }
                    return Flow.Normal;
                case SFlow fw: return fw.W == "BREAK" ? Flow.Break : Flow.Continue;
                case SDeclare d: foreach (var it in d.Items) Declare(it, f); return Flow.Normal;
                case SSet st:
                    {
                        if (!f.Vars.TryGetValue(st.Var, out var v)) throw new SqlError(137, "Must declare the scalar variable \"" + st.Var + "\".", 15);
                        var val = Eval(st.Expr, f);
                        if (st.Op == "+=") val = Fn.Add(v.V, val);
                        else if (st.Op == "-=") val = v.V == null || val == null ? null : Fn.Num(v.V) - Fn.Num(val);
                        else if (st.Op != "=") throw Parser.Syntax(new Tok(K.Op, st.Op ?? ""));
                        v.V = Fn.Conv(val, v.Type); RowCount = 1;
                        return Flow.Normal;
                    }
                case SOpt o:
                    if (o.Toks.Count > 1 && o.Toks[0].Is("NOCOUNT")) NoCount = o.Toks[1].Is("ON");
                    if (o.Toks.Count > 1 && o.Toks[0].Is("FMTONLY")) FmtOnly = o.Toks[1].Is("ON");
                    return Flow.Normal;
                case SReturn rt:
                    f.Ret = rt.Expr.Count > 0 ? Eval(rt.Expr, f) : null; return Flow.Return;
                case SExec e: ExecStmt(e.Toks, f, r); return Flow.Normal;
                case SSql q: Sql(q.Toks, f, r); return Flow.Normal;
                case SCreate c: Create(c.Toks); return Flow.Normal;
                case STran t:
                    if (t.Op == "BEGIN") BeginTran(); else if (t.Op == "COMMIT") Commit();
                    else { if (TranCount == 0) throw new SqlError(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION."); Rollback(); }
                    return Flow.Normal;
                case SUse u:
                    {
                        // USE of the database in use keeps its connection (and the open transaction).
                        if (string.Equals(u.Db, Db, StringComparison.OrdinalIgnoreCase)) return Flow.Normal;
                        var old = Db; Open(u.Db); SyncCatalog(); r?.DbChanged(Db, old); return Flow.Normal;
                    }
                case SRaise ra:
                    {
                        var args = Rewriter.Args(ra.Toks, ra.Toks.Count > 0 && ra.Toks[0].IsOp("(") ? 1 : 0, ra.Toks.Count > 0 && ra.Toks[0].IsOp("(") ? ra.Toks.FindLastIndex(x => x.IsOp(")")) : ra.Toks.Count)
                            .Select(a => Eval(ra.Toks.GetRange(a.s, a.e - a.s), f)).ToList();
                        if (ra.Throw) { if (args.Count == 0) throw LastError ?? new SqlError(50000, ""); throw new SqlError(Convert.ToInt32(args[0]), Convert.ToString(args[1])); }
                        var msg = Convert.ToString(args[0]); int ai = 3;
                        msg = System.Text.RegularExpressions.Regex.Replace(msg, "%[-+ 0#]*\\d*[sdiuxXo]", m => ai < args.Count ? Convert.ToString(args[ai++], Values.Inv) : "(null)");
                        int sev = args.Count > 1 ? Convert.ToInt32(args[1]) : 16;
                        // A RAISERROR of severity 10 or less is dropped here without a message
                        // reaching the client. SQL Server sends it as an informational message.
                        if (sev <= 10) return Flow.Normal;
                        // Severity is capped at 16 here, so a RAISERROR with severity 17 or 18
                        // reaches the client as 16. SQL Server keeps the severity that was given.
                        throw new SqlError(50000, msg, (byte)Math.Min(sev, 16));
                    }
                case STry tc:
                    try { return Run(tc.Try, f, r); }
                    catch (SqlError e) { LastError = e; return Run(tc.Catch, f, r); }
                case SCursor c: Cursor(c, f); return Flow.Normal;
                default: return Flow.Normal;
            }
        }

        void Declare(List<Tok> it, Frame f)
        {
            var name = it[0].S; int i = 1; if (i < it.Count && it[i].Is("AS")) i++;
            if (i < it.Count && it[i].Is("TABLE"))
            {
                var tn = "__tv" + (++tvfN) + name.Substring(1); tvfTables.Add(tn);
                Query("CREATE TEMP TABLE " + Rewriter.Q(tn) + Ddl.Columns(this, f, it, i + 1, it.Count), new HashSet<string>(), f);
                f.Tables[name] = tn; return;
            }
            int eq = it.FindIndex(x => x.IsOp("="));
            var type = Rewriter.TypeText(it, i, eq < 0 ? it.Count : eq);
            f.Vars[name] = new Var { Type = type };
            if (eq >= 0) f.Vars[name].V = Fn.Conv(Eval(it.GetRange(eq + 1, it.Count - eq - 1), f), type);
        }

        void Cursor(SCursor c, Frame f)
        {
            switch (c.Op)
            {
                case "DECLARE": f.CursorSql[c.Name] = c.Toks; break;
                case "OPEN":
                    {
                        var rw = new Rewriter(this, f); var sql = rw.Run(f.CursorSql[c.Name]);
                        f.Cursors[c.Name] = Query(sql, rw.Vars, f).rows; break;
                    }
                case "FETCH":
                    {
                        var rows = f.Cursors[c.Name];
                        if (rows.Count == 0) { f.FetchStatus = -1; break; }
                        var row = rows[0]; rows.RemoveAt(0); f.FetchStatus = 0;
                        for (int i = 0; i < c.Toks.Count && i < row.Length; i++) { var v = f.Vars[c.Toks[i].S]; v.V = Fn.Conv(row[i], v.Type); }
                        break;
                    }
                case "CLOSE": f.Cursors.Remove(c.Name); break;
                case "DEALLOCATE": f.CursorSql.Remove(c.Name); break;
            }
        }

        public object Eval(List<Tok> t, Frame f)
        {
            if (t.Count == 1)
            {
                var k = t[0];
                if (k.K == K.S) return k.S;
                if (k.K == K.V && !k.S.StartsWith("@@") && f.Vars.TryGetValue(k.S, out var v)) return v.V;
                if (k.K == K.N && long.TryParse(k.S, out var l)) return l;
                if (k.Is("NULL")) return null;
                if (k.Is("DEFAULT")) return k;
            }
            var rw = new Rewriter(this, f);
            var sql = "SELECT " + rw.Run(t);
            var res = Query(sql, rw.Vars, f).rows;
            return res.Count > 0 ? res[0][0] : null;
        }

        bool Cond(List<Tok> t, Frame f)
        {
            var rw = new Rewriter(this, f);
            var sql = "SELECT CASE WHEN " + rw.Run(t) + " THEN 1 ELSE 0 END";
            return Convert.ToInt64(Query(sql, rw.Vars, f).rows[0][0]) == 1;
        }

        // Runs one SQLite statement with the variables it names bound; returns the result when it has columns.
        (string[] names, string[] decl, List<object[]> rows) Query(string sql, HashSet<string> vars, Frame f)
        {
            if (Trace) Console.Error.WriteLine(sql);
            using (var cmd = Conn.CreateCommand())
            {
                cmd.CommandText = sql;
                foreach (var v in vars)
                    cmd.Parameters.AddWithValue(v, (v == "@__rowcount" ? RowCount : f.Vars[v].V) ?? DBNull.Value);
                try
                {
                    using (var rd = cmd.ExecuteReader())
                    {
                        var rows = new List<object[]>();
                        if (rd.FieldCount == 0) { RowCount = rd.RecordsAffected; return (null, null, rows); }
                        var names = Enumerable.Range(0, rd.FieldCount).Select(rd.GetName).ToArray();
                        var decl = Enumerable.Range(0, rd.FieldCount).Select(i => { try { var d = rd.GetDataTypeName(i); return d == "INTEGER" ? "int" : d == "REAL" ? "float" : d == "TEXT" || d == "BLOB" ? "" : d; } catch { return ""; } }).ToArray();
                        while (rd.Read()) { var row = new object[rd.FieldCount]; rd.GetValues(row); for (int i = 0; i < row.Length; i++) if (row[i] is DBNull) row[i] = null; rows.Add(row); }
                        RowCount = rows.Count;
                        return (names, decl, rows);
                    }
                }
                catch (SqliteException e) { var p = pending; pending = null; throw p ?? Fn.Map(e); }
            }
        }

        void Sql(List<Tok> t, Frame f, IResults r)
        {
            var w = t[0].IsOp("(") ? "SELECT" : t[0].U;
            if (FmtOnly && w != "SELECT") return;
            if (w == "SELECT")
            {
                // SELECT @v = expr, ... assigns from the last row
                var vars = new List<string>(); var body = new List<Tok>(t); int start = 1;
                if (body.Count > start && body[start].Is("DISTINCT")) start++;
                if (body.Count > start && body[start].Is("TOP")) start += body[start + 1].IsOp("(") ? 2 + body.FindIndex(start + 1, x => x.IsOp(")")) - (start + 1) : 2;
                for (int i = start; i < body.Count; i++)
                {
                    if (i + 1 < body.Count && body[i].K == K.V && !body[i].S.StartsWith("@@") && body[i + 1].IsOp("=") && (i == start || body[i - 1].IsOp(",")) && Depth0(body, i))
                    { vars.Add(body[i].S); body.RemoveRange(i, 2); }
                    if (body[i].Is("FROM") && Depth0(body, i)) break;
                }
                int into = vars.Count == 0 ? body.FindIndex(x => x.Is("INTO")) : -1;
                var rw = new Rewriter(this, f);
                if (into > 0 && Depth0(body, into))
                {
                    var tn = body[into + 1]; body.RemoveRange(into, 2);
                    Query("CREATE " + (tn.S.StartsWith("#") ? "TEMP " : "") + "TABLE " + Rewriter.Q(tn.S) + " AS " + rw.Run(body), rw.Vars, f);
                    if (!NoCount) r?.Count(RowCount);
                    return;
                }
                var res = Query(rw.Run(body), rw.Vars, f);
                if (vars.Count > 0)
                {
                    if (res.rows.Count > 0) { var last = res.rows.Last(); for (int i = 0; i < vars.Count; i++) { if (!f.Vars.TryGetValue(vars[i], out var v)) throw new SqlError(137, "Must declare the scalar variable \"" + vars[i] + "\".", 15); v.V = Fn.Conv(last[i], v.Type); } }
                    return;
                }
                // Error 444 is raised only when a SELECT inside a function actually runs. SQL
                // Server rejects such a function when CREATE FUNCTION is executed.
                if (r == null) throw new SqlError(444, "Select statements included within a function cannot return data to a client.");
                r.ResultSet(res.names, res.decl, FmtOnly ? new List<object[]>() : res.rows);
                return;
            }
            var sql = Ddl.Statement(this, f, t, out var rwv);
            if (sql == null) return;
            var q = Query(sql, rwv, f);
            if (q.names != null) { r?.ResultSet(q.names, q.decl, q.rows); return; }
            if ((w == "INSERT" || w == "UPDATE" || w == "DELETE" || w == "MERGE") && !NoCount) r?.Count(RowCount);
        }

        static bool Depth0(List<Tok> t, int i) { int d = 0; for (int j = 0; j < i; j++) { if (t[j].IsOp("(")) d++; else if (t[j].IsOp(")")) d--; } return d == 0; }

        void ExecStmt(List<Tok> t, Frame f, IResults r)
        {
            if (t.Count == 0) return;
            int i = 0; string rcVar = null;
            if (t[0].K == K.V && t.Count > 1 && t[1].IsOp("=")) { rcVar = t[0].S; i = 2; }
            if (t[i].IsOp("("))
            {
                var sql = Convert.ToString(Eval(t.GetRange(i + 1, t.FindLastIndex(x => x.IsOp(")")) - i - 1), f));
                Run(new SBlock { L = new Parser(Lexer.Lex(sql)).ParseAll() }, new Frame(), r);
                return;
            }
            string name; int j = i;
            if (t[j].K == K.V) { name = Convert.ToString(f.Vars[t[j].S].V); j++; }
            else name = Ddl.Name(t, ref j);
            name = ProcName(name);
            var args = new List<(string name, object val, bool output)>(); var outVars = new List<(string param, string var, int pos)>();
            foreach (var (s, e) in Rewriter.Args(t, j, t.Count))
            {
                int a = s, b = e; string pn = null; bool output = false;
                if (t[a].K == K.V && a + 1 < b && t[a + 1].IsOp("=")) { pn = t[a].S; a += 2; }
                if (b - 1 > a && (t[b - 1].Is("OUTPUT") || t[b - 1].Is("OUT"))) { output = true; b--; }
                var expr = t.GetRange(a, b - a);
                if (output && expr.Count == 1 && expr[0].K == K.V) outVars.Add((pn, expr[0].S, args.Count));
                args.Add((pn, expr.Count == 1 && expr[0].K == K.W && !expr[0].Is("NULL") && !expr[0].Is("DEFAULT") ? expr[0].S : Eval(expr, f), output));
            }
            if (name.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
            {
                var nf = new Frame(); var sql = Convert.ToString(args[0].val);
                if (args.Count > 1)
                {
                    var decl = Lexer.Lex(Convert.ToString(args[1].val));
                    foreach (var (s, e) in Rewriter.Args(decl, 0, decl.Count))
                    {
                        var it = decl.GetRange(s, e - s); bool o = it.Last().Is("OUTPUT") || it.Last().Is("OUT"); if (o) it.RemoveAt(it.Count - 1);
                        Declare(it, nf);
                    }
                    int pos = 0;
                    foreach (var a in args.Skip(2)) { var key = a.name ?? nf.Vars.Keys.ElementAt(pos); nf.Vars[key].V = Fn.Conv(a.val, nf.Vars[key].Type); pos++; }
                }
                Run(new SBlock { L = new Parser(Lexer.Lex(sql)).ParseAll() }, nf, r);
                foreach (var o in outVars) { var key = o.param ?? nf.Vars.Keys.ElementAt(o.pos - 2); f.Vars[o.var].V = Fn.Conv(nf.Vars[key].V, f.Vars[o.var].Type); }
                return;
            }
            var outs = CallProc(name, args, r, out int rc);
            var rt = Routine(name);
            foreach (var o in outVars)
            {
                var pname = o.param ?? rt?.Params.ElementAtOrDefault(o.pos)?.Name;
                if (pname != null && outs.TryGetValue(pname, out var v)) f.Vars[o.var].V = Fn.Conv(v, f.Vars[o.var].Type);
            }
            if (rcVar != null) f.Vars[rcVar].V = (long)rc;
        }

        // ---- CREATE/ALTER PROCEDURE, FUNCTION, VIEW ----
        void Create(List<Tok> t)
        {
            int o = t[1].Is("OR") ? 3 : 1; var kind = t[o].U;
            bool alter = t[0].Is("ALTER") || o == 3;
            // CREATE or ALTER TRIGGER is accepted and ignored, so no trigger ever fires. On SQL
            // Server the trigger is created and runs on its table's changes.
            if (kind == "TRIGGER") return;
            int j = o + 1; var name = Ddl.Name(t, ref j);
            if (kind == "VIEW")
            {
                int asAt = t.FindIndex(j, x => x.Is("AS"));
                if (alter) Exec("DROP VIEW IF EXISTS " + Rewriter.Q(name));
                var rw = new Rewriter(this, new Frame());
                Query("CREATE VIEW " + Rewriter.Q(name) + " AS " + rw.Run(t.GetRange(asAt + 1, t.Count - asAt - 1)), rw.Vars, new Frame());
                return;
            }
            var text = string.Join(" ", t.Select(Src));
            var rt = ParseRoutine(text);
            lock (cat.R)
            {
                if (!alter && cat.R.ContainsKey(rt.Name)) throw new SqlError(2714, "There is already an object named '" + rt.Name + "' in the database.");
                using (var cmd = Conn.CreateCommand())
                {
                    cmd.CommandText = "INSERT OR REPLACE INTO __tsql_objects(name, type, def) VALUES ($n, $t, $d)";
                    cmd.Parameters.AddWithValue("$n", rt.Name); cmd.Parameters.AddWithValue("$t", rt.Kind); cmd.Parameters.AddWithValue("$d", text);
                    cmd.ExecuteNonQuery();
                }
                cat.R[rt.Name] = rt; cat.Version++; routinesInTran |= TranCount > 0;
            }
            SyncCatalog();
        }

        public void DropRoutine(string name)
        {
            lock (cat.R)
            {
                using (var cmd = Conn.CreateCommand()) { cmd.CommandText = "DELETE FROM __tsql_objects WHERE name = $n"; cmd.Parameters.AddWithValue("$n", name); cmd.ExecuteNonQuery(); }
                cat.R.Remove(name); cat.Version++; routinesInTran |= TranCount > 0;
            }
        }

        public void CreateDatabase(string name)
        {
            if (DbFile(name) != null) throw new SqlError(1801, "Database '" + name + "' already exists. Choose a different database name.");
            CreateDb(name);
        }

        public void DropDatabase(string name)
        {
            var fl = DbFile(name); if (fl == null) throw new SqlError(3701, "Cannot drop the database '" + name + "', because it does not exist or you do not have permission.");
            // Only the current session's own database is refused here. SQL Server also refuses to
            // drop a database that other sessions are using.
            if (Db.Equals(name, StringComparison.OrdinalIgnoreCase)) throw new SqlError(3702, "Cannot drop database \"" + name + "\" because it is currently in use.");
            SqliteConnection.ClearAllPools();
            foreach (var x in new[] { fl, fl + "-wal", fl + "-shm" }) if (File.Exists(x)) File.Delete(x);
            Catalog.Drop(name);
        }

        static string Src(Tok k)
        {
            switch (k.K)
            {
                case K.S: return "N" + Rewriter.Lit(k.S);
                case K.Q: return "[" + k.S.Replace("]", "]]") + "]";
                case K.Hex: return "0x" + k.S;
                default: return k.S;
            }
        }

        public static Routine ParseRoutine(string text)
        {
            var t = Lexer.Lex(text);
            int o = t[1].Is("OR") ? 3 : 1; var rt = new Routine { Def = text };
            var kind = t[o].U; int j = o + 1; rt.Name = Ddl.Name(t, ref j);
            if (t[j].IsOp(";")) j += 2;
            bool paren = t[j].IsOp("(");
            int pe = paren ? Close(t, j) : t.FindIndex(j, x => x.Is("AS") || x.Is("WITH") || x.Is("RETURNS"));
            foreach (var (s, e) in Rewriter.Args(t, paren ? j + 1 : j, pe))
            {
                var it = t.GetRange(s, e - s); if (it.Count == 0 || it[0].K != K.V) continue;
                var p = new RParam { Name = it[0].S }; int k = 1; if (k < it.Count && it[k].Is("AS")) k++;
                int ts = k; while (k < it.Count && !it[k].IsOp("=") && !it[k].Is("OUTPUT") && !it[k].Is("OUT") && !it[k].Is("READONLY") && !it[k].Is("VARYING")) k++;
                p.Type = Rewriter.TypeText(it, ts, k);
                if (k < it.Count && it[k].IsOp("=")) { int ds = ++k; while (k < it.Count && !it[k].Is("OUTPUT") && !it[k].Is("OUT") && !it[k].Is("READONLY")) k++; p.Default = it.GetRange(ds, k - ds); }
                p.Output = it.Skip(k).Any(x => x.Is("OUTPUT") || x.Is("OUT"));
                rt.Params.Add(p);
            }
            j = paren ? pe + 1 : pe;
            if (kind == "FUNCTION")
            {
                j++; // RETURNS
                if (t[j].Is("TABLE")) { rt.Kind = "IF"; j++; }
                else if (t[j].K == K.V) { rt.Kind = "TF"; rt.RetTable = t[j].S; int ce = Close(t, j + 2); rt.RetCols = t.GetRange(j + 3, ce - j - 3); j = ce + 1; }
                else { rt.Kind = "FN"; int s = j; while (!t[j].Is("AS") && !t[j].Is("WITH") && !t[j].Is("BEGIN")) { if (t[j].IsOp("(")) j = Close(t, j); j++; } rt.RetType = Rewriter.TypeText(t, s, j); }
            }
            else rt.Kind = "P";
            if (t[j].Is("WITH")) while (!t[j].Is("AS")) j++;
            if (t[j].Is("AS")) j++;
            var body = t.GetRange(j, t.Count - j);
            if (rt.Kind == "IF")
            {
                if (body[0].Is("BEGIN")) body = body.GetRange(1, body.Count - 2);
                if (body[0].Is("RETURN")) body.RemoveAt(0);
                while (body.Count > 0 && body.Last().IsOp(";")) body.RemoveAt(body.Count - 1);
                if (body[0].IsOp("(") && Close(body, 0) == body.Count - 1) body = body.GetRange(1, body.Count - 2);
                rt.Select = body;
            }
            else rt.Body = new SBlock { L = new Parser(body).ParseAll() };
            return rt;
        }

        static int Close(List<Tok> t, int i) { int d = 0; for (int j = i; j < t.Count; j++) { if (t[j].IsOp("(")) d++; else if (t[j].IsOp(")") && --d == 0) return j; } throw Parser.Syntax(null); }
    }
}
