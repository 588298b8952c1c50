// Stand-in for SQL Server: rewrites T-SQL statements and expressions into SQLite's dialect.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace SqlServerStandIn
{
    public class Rewriter
    {
        readonly Session S; readonly Frame F;
        public readonly HashSet<string> Vars = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        public Rewriter(Session s, Frame f) { S = s; F = f; }

        static readonly HashSet<string> Sep = new HashSet<string>("SELECT FROM WHERE AND OR NOT ON AS WHEN THEN ELSE IS IN LIKE BETWEEN SET VALUES ORDER BY GROUP HAVING JOIN INNER LEFT RIGHT OUTER FULL CROSS UNION ALL DISTINCT TOP INTO UPDATE DELETE INSERT EXISTS ASC DESC RETURN ESCAPE OUTPUT DEFAULT PRIMARY KEY REFERENCES CONSTRAINT UNIQUE COLLATE EXCEPT INTERSECT WITH".Split(' '));
        static readonly HashSet<string> Hints = new HashSet<string>("NOLOCK ROWLOCK UPDLOCK HOLDLOCK READPAST READUNCOMMITTED TABLOCK TABLOCKX PAGLOCK XLOCK NOWAIT INDEX READCOMMITTED SERIALIZABLE REPEATABLEREAD FORCESEEK".Split(' '));

        public static string Q(string name) => "\"" + name.Replace("\"", "\"\"") + "\"";
        public static string Lit(string s) => "'" + s.Replace("'", "''") + "'";

        public string Run(List<Tok> t) => Range(t, 0, t.Count);

        static int Close(List<Tok> t, int i) { int d = 0; for (int j = i; j < t.Count; j++) { if (t[j].IsOp("(")) d++; else if (t[j].IsOp(")") && --d == 0) return j; } throw Parser.Syntax(null); }
        static int CaseEnd(List<Tok> t, int i) { int d = 0; for (int j = i; j < t.Count; j++) { if (t[j].Is("CASE")) d++; else if (t[j].Is("END") && --d == 0) return j; } throw Parser.Syntax(null); }

        // T-SQL's "name = expression" in a select list names a column: it becomes "expression AS name".
        static List<Tok> AliasFirst(List<Tok> t, int s, int e)
        {
            bool list = false; int d = 0;
            for (int j = s; j < e; j++)
            {
                if (t[j].IsOp("(")) d++; else if (t[j].IsOp(")")) d--;
                if (d != 0) continue;
                if (t[j].Is("SELECT")) { list = true; continue; }
                if (t[j].Is("FROM") || t[j].Is("INTO") || t[j].Is("WHERE") || t[j].Is("SET") || t[j].Is("UNION") || t[j].Is("ORDER")) list = false;
                if (!list || j + 2 >= e || !t[j + 1].IsOp("=") || !(t[j].K == K.Q || t[j].K == K.W && !Sep.Contains(t[j].U))) continue;
                if (!(t[j - 1].Is("SELECT") || t[j - 1].Is("DISTINCT") || t[j - 1].IsOp(","))) continue;
                int k = j + 2, dd = 0;
                for (; k < e; k++)
                {
                    if (t[k].IsOp("(")) dd++; else if (t[k].IsOp(")")) dd--;
                    if (dd == 0 && (t[k].IsOp(",") || t[k].Is("FROM") || t[k].Is("INTO"))) break;
                }
                var r = t.GetRange(s, j - s);
                r.AddRange(t.GetRange(j + 2, k - j - 2)); r.Add(new Tok(K.W, "AS")); r.Add(t[j]); r.AddRange(t.GetRange(k, e - k));
                return r;
            }
            return null;
        }

        public static List<(int s, int e)> Args(List<Tok> t, int s, int e)
        {
            var r = new List<(int, int)>(); int d = 0, st = s;
            for (int j = s; j < e; j++)
            {
                if (t[j].IsOp("(")) d++; else if (t[j].IsOp(")")) d--;
                else if (d == 0 && t[j].IsOp(",")) { r.Add((st, j)); st = j + 1; }
            }
            if (e > s) r.Add((st, e));
            return r;
        }

        // Items of one level: a token, a parenthesised group, a CASE..END or a name chain (with its call).
        class Item { public int S, E; public bool Operand, Sep, Plus, Minus, Unwrap; }

        public string Range(List<Tok> t, int s, int e)
        {
            var r = AliasFirst(t, s, e); if (r != null) return Range(r, 0, r.Count);
            var items = new List<Item>();
            for (int i = s; i < e;)
            {
                var k = t[i]; var it = new Item { S = i };
                if (k.IsOp("(")) { it.E = Close(t, i) + 1; it.Operand = true; }
                else if (k.Is("CASE")) { it.E = CaseEnd(t, i) + 1; it.Operand = true; }
                else if (k.IsName && !(k.K == K.W && Sep.Contains(k.U) && !(i + 1 < e && t[i + 1].IsOp("(") && (k.U == "LEFT" || k.U == "RIGHT"))))
                {
                    int j = i + 1;
                    while (j + 1 < e && t[j].IsOp(".") && (t[j + 1].IsName || t[j + 1].IsOp("."))) j += t[j + 1].IsOp(".") ? 1 : 2;
                    if (j < e && t[j].IsOp("(") && k.K == K.W) j = Close(t, j) + 1;
                    it.E = j; it.Operand = true;
                    if (j == i + 1 && items.Count > 0 && items[items.Count - 1].Operand) { it.Operand = false; it.Sep = true; } // a column alias
                }
                else
                {
                    it.E = i + 1;
                    it.Operand = k.K == K.S || k.K == K.N || k.K == K.V || k.K == K.Hex || k.Is("NULL");
                    it.Sep = k.K == K.W || k.IsOp(",") || k.IsOp(";") || k.IsOp("=") || k.IsOp("<>") || k.IsOp("!=") || k.IsOp("<") || k.IsOp(">") || k.IsOp("<=") || k.IsOp(">=");
                }
                items.Add(it); i = it.E;
            }
            for (int x = 0; x < items.Count; x++)
            {
                var k = t[items[x].S]; bool afterOperand = x > 0 && items[x - 1].Operand;
                if (k.IsOp("+") && afterOperand) items[x].Plus = true;
                if (k.IsOp("-") && afterOperand) items[x].Minus = true;
            }
            for (int x = 0; x < items.Count; x++)
            {
                bool Compound(int y) => y < 0 || y >= items.Count || t[items[y].S].Is("UNION") || t[items[y].S].Is("ALL") || t[items[y].S].Is("EXCEPT") || t[items[y].S].Is("INTERSECT") || t[items[y].S].Is("ORDER");
                if (t[items[x].S].IsOp("(") && t[items[x].S + 1].Is("SELECT") && Compound(x - 1) && Compound(x + 1) && (x > 0 || x + 1 < items.Count)) items[x].Unwrap = true;
            }
            var sb = new StringBuilder(); string limit = null;
            int segStart = 0; bool cmp = false;
            for (int x = 0; x <= items.Count; x++)
            {
                if (x < items.Count && !items[x].Sep) continue;
                // text compares case-insensitively, as under SQL Server's default collation
                if (cmp && x > segStart) { var seg = new StringBuilder(); Segment(t, items, segStart, x, seg); sb.Append(" (").Append(seg.ToString().Trim()).Append(") COLLATE NOCASE"); }
                else Segment(t, items, segStart, x, sb);
                cmp = x < items.Count && t[items[x].S].K == K.Op && "= <> != < > <= >=".Split(' ').Contains(t[items[x].S].S);
                if (x < items.Count)
                {
                    var k = t[items[x].S];
                    if (k.Is("TOP"))
                    {
                        var nx = items[x + 1]; limit = nx.E - nx.S > 1 ? Range(t, nx.S, nx.E) : Tokn(t[nx.S]);
                        // TOP n PERCENT drops the limit, so every row comes back instead of that
                        // share.
                        x++; if (x + 1 < items.Count && t[items[x + 1].S].Is("PERCENT")) { x++; limit = null; }
                        // WITH TIES is skipped, so rows tied with the last one are not added as
                        // they are on SQL Server.
                        if (x + 2 < items.Count && t[items[x + 1].S].Is("WITH") && t[items[x + 2].S].Is("TIES")) x += 2;
                    }
                    else if (k.Is("WITH") && x + 1 < items.Count && t[items[x + 1].S].IsOp("(") && t[items[x + 1].S + 1].IsName && Hints.Contains(t[items[x + 1].S + 1].U)) x++;
                    else if (limit != null && (k.Is("UNION") || k.Is("EXCEPT") || k.Is("INTERSECT"))) { sb.Append(" LIMIT ").Append(limit); limit = null; sb.Append(' ').Append(k.S); }
                    else sb.Append(' ').Append(Tokn(k));
                }
                segStart = x + 1;
            }
            if (limit != null) sb.Append(" LIMIT ").Append(limit);
            return sb.ToString();
        }

        void Segment(List<Tok> t, List<Item> items, int a, int b, StringBuilder sb)
        {
            if (a >= b) return;
            if (!items.Skip(a).Take(b - a).Any(i => i.Plus)) { for (int x = a; x < b; x++) sb.Append(' ').Append(ItemSql(t, items[x])); return; }
            string acc = null; int st = a; string op = null;
            for (int x = a; x <= b; x++)
            {
                if (x < b && !items[x].Plus && !items[x].Minus) continue;
                var term = string.Join(" ", items.Skip(st).Take(x - st).Select(i => ItemSql(t, i)));
                acc = acc == null ? term : op == "+" ? "tsql_add(" + acc + "," + term + ")" : "(" + acc + " - " + term + ")";
                if (x < b) op = t[items[x].S].S; st = x + 1;
            }
            sb.Append(' ').Append(acc);
        }

        string ItemSql(List<Tok> t, Item it)
        {
            var k = t[it.S];
            // 'True'/'False' compared with or set into a bit column is 1/0, as SQL Server converts it
            if (k.K == K.S && (k.U == "TRUE" || k.U == "FALSE") && it.S >= 2 && (t[it.S - 1].IsOp("=") || t[it.S - 1].IsOp("<>") || t[it.S - 1].IsOp("!=")) && t[it.S - 2].IsName && S.BitColumns().Contains(t[it.S - 2].S))
                return k.U == "TRUE" ? "1" : "0";
            // text compared with a datetime column is converted to a datetime, as SQL Server does ('MM-dd-yyyy' and the like)
            if (k.K == K.S && DateOperand(t, it.S) && k.S.Any(char.IsDigit) && DateTime.TryParse(k.S, Values.Inv, System.Globalization.DateTimeStyles.AllowWhiteSpaces, out var dt))
                return Lit(dt.ToString(Values.DateFmt, Values.Inv));
            if (k.IsOp("("))
            {
                var inner = t.Skip(it.S + 1).Take(it.E - it.S - 2).ToList();
                if (inner.Count > 0 && inner.All(h => h.IsName && Hints.Contains(h.U) || h.IsOp(","))) return "";
                if (it.Unwrap) return Range(t, it.S + 1, it.E - 1);
                return "(" + Range(t, it.S + 1, it.E - 1) + ")";
            }
            if (k.Is("CASE")) return "CASE " + Range(t, it.S + 1, it.E - 1) + " END";
            if (it.E - it.S == 1) return Tokn(k);
            // name chain, maybe a call
            var parts = new List<Tok>(); int j = it.S;
            while (j < it.E && !t[j].IsOp("("))
            {
                if (t[j].IsOp(".")) { if (j + 1 < it.E && t[j + 1].IsOp(".")) parts.Add(new Tok(K.W, "dbo")); j++; continue; }
                parts.Add(t[j]); j++;
            }
            if (j < it.E) return Call(parts.Last().U, parts, t, j, it.E - 1);
            return Name(parts);
        }

        static bool CmpOp(Tok k) => k.K == K.Op && (k.S == "=" || k.S == "<>" || k.S == "!=" || k.S == "<" || k.S == ">" || k.S == "<=" || k.S == ">=");

        // The literal at i stands beside a datetime column: col op 'x', 'x' op col, col BETWEEN 'x' AND 'y'.
        bool DateOperand(List<Tok> t, int i)
        {
            bool Col(int j) => j >= 0 && j < t.Count && t[j].IsName && !(j + 1 < t.Count && t[j + 1].IsOp(".")) && S.DateColumns().Contains(t[j].S);
            if (i >= 2 && (CmpOp(t[i - 1]) || t[i - 1].Is("BETWEEN")) && Col(i - 2)) return true;
            if (i >= 4 && t[i - 1].Is("AND") && t[i - 2].K == K.S && t[i - 3].Is("BETWEEN") && Col(i - 4)) return true;
            if (i + 2 < t.Count && CmpOp(t[i + 1]))
            {
                int j = i + 2;
                while (j + 2 < t.Count && t[j].IsName && t[j + 1].IsOp(".")) j += 2;
                return Col(j);
            }
            return false;
        }

        string Name(List<Tok> parts)
        {
            var p = parts.ToList();
            // Server and database qualifiers are dropped, so db.dbo.t reads t from the session's
            // current database.
            if (p.Count >= 3) p.RemoveRange(0, p.Count - 2);
            if (p.Count == 2 && (p[0].U == "DBO" || p[0].U == "")) p.RemoveAt(0);
            if (p.Count == 2 && (p[0].U == "SYS" || p[0].U == "INFORMATION_SCHEMA")) return p[0].U.ToLowerInvariant() == "sys" ? "sys_" + p[1].S : "INFORMATION_SCHEMA_" + p[1].S;
            if (p.Count == 1 && p[0].K == K.W && (p[0].U == "SYSDATABASES" || p[0].U == "SYSOBJECTS" || p[0].U == "SYSPROCESSES" || p[0].U == "SYSCOLUMNS")) return p[0].S;
            return string.Join(".", p.Select(x => Ident(x)));
        }

        string Ident(Tok x) => x.K == K.Q || x.S.StartsWith("#") ? Q(x.S) : x.S;

        public string Tokn(Tok k)
        {
            switch (k.K)
            {
                case K.S: return Lit(k.S);
                case K.Q: return Q(k.S);
                case K.Hex: return "X'" + (k.S.Length % 2 == 1 ? "0" : "") + k.S + "'";
                case K.V:
                    {
                        switch (k.U)
                        {
                            case "@@ROWCOUNT": Vars.Add("@__rowcount"); return "@__rowcount";
                            case "@@TRANCOUNT": return S.TranCount.ToString();
                            case "@@FETCH_STATUS": return F.FetchStatus.ToString();
                            case "@@IDENTITY": return "last_insert_rowid()";
                            // @@ERROR is always 0 and @@SPID always 51, while SQL Server gives the
                            // last statement's error number and each session's own id.
                            case "@@ERROR": return "0";
                            case "@@SPID": return "51";
                            case "@@SERVERNAME": case "@@SERVICENAME": return "'STANDIN'";
                            case "@@VERSION": return "'Microsoft SQL Server 2022 (RTM) - 16.0.1000.6 (X64) stand-in'";
                        }
                        if (k.S.StartsWith("@@")) return "NULL";
                        var tv = F.Table(k.S); if (tv != null) return Q(tv);
                        if (!F.Has(k.S)) throw new SqlError(137, "Must declare the scalar variable \"" + k.S + "\".", 15);
                        Vars.Add(k.S); return k.S;
                    }
                case K.W:
                    if (k.U == "CURRENT_TIMESTAMP") return Now;
                    if (k.S.StartsWith("#")) return Q(k.S);
                    return k.S;
                default: return k.S == "==" ? "=" : k.S;
            }
        }

        const string Now = "strftime('%Y-%m-%d %H:%M:%f','now','localtime')";

        string Call(string name, List<Tok> parts, List<Tok> t, int open, int close)
        {
            var args = Args(t, open + 1, close);
            string A(int i) => Range(t, args[i].s, args[i].e);
            string All() => string.Join(",", args.Select(a => Range(t, a.s, a.e)));
            string Part(int i) => Lit(t[args[i].s].S);
            var rt = S.Routine(name);
            if (rt != null && (rt.Kind == "IF" || rt.Kind == "TF")) return Q(S.RunTableFunction(rt, args.Select(a => S.Eval(t.GetRange(a.s, a.e - a.s), F)).ToArray()));
            switch (name)
            {
                // IFNULL does not give its result the first argument's type, so ISNULL(@c,
                // 'abcdef') with a null varchar(2) @c gives 'abcdef' here and 'ab' on SQL Server.
                case "ISNULL": return "IFNULL(" + All() + ")";
                case "GETDATE": case "SYSDATETIME": return Now;
                case "GETUTCDATE": case "SYSUTCDATETIME": return "strftime('%Y-%m-%d %H:%M:%f','now')";
                case "LEN": return "length(rtrim(" + A(0) + "))";
                case "DATALENGTH": return "tsql_datalength(" + A(0) + ")";
                case "SUBSTRING": return "substr(" + All() + ")";
                case "LEFT": return "substr(" + A(0) + ",1," + A(1) + ")";
                // Both become SQLite's last inserted rowid, so scope is not kept and
                // IDENT_CURRENT's table argument is ignored.
                case "SCOPE_IDENTITY": case "IDENT_CURRENT": return "last_insert_rowid()";
                case "NEWID": return "tsql_newid()";
                case "DATEADD": case "DATEDIFF": case "DATEPART": case "DATENAME":
                    return "tsql_" + name.ToLowerInvariant() + "(" + Part(0) + "," + string.Join(",", args.Skip(1).Select(a => Range(t, a.s, a.e))) + ")";
                case "YEAR": case "MONTH": case "DAY": return "tsql_datepart('" + name + "'," + A(0) + ")";
                case "CAST": case "TRY_CAST":
                    {
                        int asAt = Enumerable.Range(open + 1, close - open - 1).Last(i => t[i].Is("AS"));
                        return Bit(TypeText(t, asAt + 1, close), "tsql_convert(" + Lit(TypeText(t, asAt + 1, close)) + "," + Range(t, open + 1, asAt) + (name == "TRY_CAST" ? ",NULL,1" : "") + ")");
                    }
                case "CONVERT": case "TRY_CONVERT":
                    return Bit(TypeText(t, args[0].s, args[0].e), "tsql_convert(" + Lit(TypeText(t, args[0].s, args[0].e)) + "," + A(1) + (args.Count > 2 ? "," + A(2) : ",NULL") + (name == "TRY_CONVERT" ? ",1" : "") + ")");
                case "CEILING": return "tsql_ceiling(" + A(0) + ")";
                case "COUNT_BIG": return "count(" + All() + ")";
                case "NCHAR": return "char(" + A(0) + ")";
                case "ASCII": return "unicode(" + A(0) + ")";
                case "OBJECT_ID": return "tsql_object_id(" + A(0) + ")";
                case "DB_NAME": return args.Count == 0 ? Lit(S.Db) : "tsql_db_name(" + A(0) + ")";
                case "DB_ID": return args.Count == 0 ? "tsql_db_id(" + Lit(S.Db) + ")" : "tsql_db_id(" + A(0) + ")";
                // These are fixed names here, while SQL Server gives the login name for
                // SUSER_SNAME and SUSER_NAME and the database user for USER_NAME and CURRENT_USER.
                case "SUSER_SNAME": case "SUSER_NAME": case "USER_NAME": case "CURRENT_USER": return "'dbo'";
                case "HOST_NAME": return "'localhost'";
                // This is always empty here, while SQL Server returns the application name the
                // client sent at login.
                case "APP_NAME": return "''";
                // The session's last error is read even outside a CATCH block, where SQL Server
                // returns NULL; ERROR_STATE, ERROR_LINE and ERROR_PROCEDURE below are fixed
                // values.
                case "ERROR_MESSAGE": return Lit(S.LastError?.Message ?? "");
                case "ERROR_NUMBER": return (S.LastError?.Number ?? 0).ToString();
                case "ERROR_SEVERITY": return (S.LastError?.Class ?? 0).ToString();
                case "ERROR_STATE": return "1";
                case "ERROR_LINE": return "1";
                case "ERROR_PROCEDURE": return "NULL";
                case "DATABASEPROPERTYEX": return "(CASE upper(" + A(1) + ") WHEN 'COLLATION' THEN 'SQL_Latin1_General_CP1_CI_AS' WHEN 'STATUS' THEN 'ONLINE' WHEN 'RECOVERY' THEN 'SIMPLE' WHEN 'USERACCESS' THEN 'MULTI_USER' WHEN 'ISFULLTEXTENABLED' THEN tsql_fulltext(" + A(0) + ") END)";
                case "SERVERPROPERTY": return "tsql_serverproperty(" + A(0) + ")";
                case "FULLTEXTSERVICEPROPERTY": return "1";
                case "IS_SRVROLEMEMBER": return "1"; // the stand-in's logins are sysadmins
                case "DM_FTS_INDEX_KEYWORDS": return "(SELECT NULL AS display_term, 0 AS keyword, 0 AS column_id, 0 AS document_count WHERE 0)";
                case "CONTAINS": case "FREETEXT": return "tsql_contains(" + A(0) + "," + A(1) + "," + (name == "FREETEXT" ? "1" : "0") + ")";
                case "ISNUMERIC": case "ISDATE": case "CHARINDEX": case "RIGHT": case "REPLICATE": case "STUFF": case "REVERSE": case "CONCAT": case "FLOOR": case "POWER": case "SQRT": case "STR": case "SPACE": case "PATINDEX": case "FORMAT": case "SIGN": case "SQUARE": case "LOG": case "EXP": case "RAND": case "QUOTENAME":
                    return "tsql_" + name.ToLowerInvariant() + "(" + All() + ")";
                default: return name.StartsWith("#") ? Q(parts.Last().S) + "(" + All() + ")" : Bit(rt?.RetType, parts.Last().S + "(" + All() + ")");
            }
        }

        // A bit value read through the bit-typed column of __tsql_bit, so that its result column is typed bit as on SQL Server
        static string Bit(string type, string sql) => type == "bit" ? "(SELECT __bit FROM __tsql_bit WHERE __bit = " + sql + ")" : sql;

        public static string TypeText(List<Tok> t, int s, int e) => string.Concat(t.Skip(s).Take(e - s).Select(x => x.S)).ToLowerInvariant();
    }
}
