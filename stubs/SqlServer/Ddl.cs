// Stand-in for SQL Server: statements other than SELECT (CREATE/ALTER/DROP TABLE, INDEX, DATABASE; INSERT, UPDATE,
// DELETE, TRUNCATE) rewritten for SQLite; BACKUP and RESTORE in Backup.cs; other server-level statements are accepted
// and do nothing.
using System;
using System.Collections.Generic;
using System.Linq;

namespace SqlServerStandIn
{
    public static class Ddl
    {
        public static string Name(List<Tok> t, ref int j)
        {
            var parts = new List<Tok>();
            while (j < t.Count && (t[j].IsName || t[j].IsOp(".")))
            {
                if (t[j].IsName) { if (parts.Count > 0 && !t[j - 1].IsOp(".")) break; parts.Add(t[j]); }
                j++;
            }
            return parts.Last().S;
        }

        public static string Statement(Session s, Frame f, List<Tok> t, out HashSet<string> vars)
        {
            var rw = new Rewriter(s, f); vars = rw.Vars; int j;
            string w = t[0].U, w1 = t.Count > 1 ? t[1].U : "";
            switch (w)
            {
                case "INSERT":
                    if (!t[1].Is("INTO")) t.Insert(1, new Tok(K.W, "INTO"));
                    // INSERT ... EXEC fails with error 50000 here, though SQL Server inserts the
                    // procedure's result rows.
                    if (t.FindIndex(x => x.Is("EXEC") || x.Is("EXECUTE")) is int ex && ex > 0) throw new SqlError(50000, "INSERT ... EXEC is not supported by the stand-in.");
                    DateValues(s, t);
                    return rw.Run(t);
                case "DELETE":
                    if (!t[1].Is("FROM")) t.Insert(1, new Tok(K.W, "FROM"));
                    return rw.Run(t);
                case "UPDATE": return Update(rw, t);
                case "WITH": return rw.Run(t);
                // A plain DELETE replaces TRUNCATE, so an IDENTITY column keeps counting from its
                // last value, where SQL Server's TRUNCATE TABLE resets it to the seed.
                case "TRUNCATE": j = 2; return "DELETE FROM " + Rewriter.Q(Name(t, ref j));
                case "CREATE":
                    {
                        j = 1; bool unique = false;
                        while (j < t.Count && (t[j].Is("UNIQUE") || t[j].Is("CLUSTERED") || t[j].Is("NONCLUSTERED"))) { unique |= t[j].Is("UNIQUE"); j++; }
                        var what = t[j].U; j++;
                        if (what == "TABLE")
                        {
                            var name = Name(t, ref j);
                            return "CREATE " + (name.StartsWith("#") ? "TEMP " : "") + "TABLE " + Rewriter.Q(name) + " " + Columns(s, f, t, j, t.Count);
                        }
                        if (what == "INDEX")
                        {
                            var ix = Name(t, ref j); j++; var tbl = Name(t, ref j);
                            int close = t.FindIndex(j, x => x.IsOp(")"));
                            var cols = string.Join(", ", Rewriter.Args(t, j + 1, close).Select(a => Rewriter.Q(t[a.s].S) + (a.e - a.s > 1 && t[a.e - 1].Is("DESC") ? " DESC" : "")));
                            // With IF NOT EXISTS, creating an index that already exists is
                            // silently skipped, where SQL Server raises an error.
                            return "CREATE " + (unique ? "UNIQUE " : "") + "INDEX IF NOT EXISTS " + Rewriter.Q(tbl + "_" + ix) + " ON " + Rewriter.Q(tbl) + " (" + cols + ")";
                        }
                        if (what == "DATABASE") { s.CreateDatabase(t[j].S); return null; }
                        return null; // LOGIN, USER, ROLE, SCHEMA, FULLTEXT, TYPE, ...
                    }
                case "ALTER":
                    {
                        // Only ADD of columns and DROP COLUMN are translated; ALTER COLUMN, ADD or
                        // DROP CONSTRAINT and other ALTER TABLE forms do nothing here, unlike SQL
                        // Server.
                        if (w1 != "TABLE") return null;
                        j = 2; var name = Name(t, ref j);
                        if (j < t.Count && t[j].Is("WITH")) j += 2;
                        if (j < t.Count && t[j].Is("ADD") && !(t[j + 1].Is("CONSTRAINT") || t[j + 1].Is("PRIMARY") || t[j + 1].Is("FOREIGN") || t[j + 1].Is("UNIQUE") || t[j + 1].Is("CHECK") || t[j + 1].Is("DEFAULT")))
                        {
                            var defs = Rewriter.Args(t, j + 1, t.Count).Select(a => Column(s, f, t.GetRange(a.s, a.e - a.s), null)).Where(x => x != null).ToList();
                            foreach (var d in defs.Take(defs.Count - 1)) Exec(s, "ALTER TABLE " + Rewriter.Q(name) + " ADD COLUMN " + d);
                            return defs.Count == 0 ? null : "ALTER TABLE " + Rewriter.Q(name) + " ADD COLUMN " + defs.Last();
                        }
                        if (j + 1 < t.Count && t[j].Is("DROP") && t[j + 1].Is("COLUMN"))
                            return "ALTER TABLE " + Rewriter.Q(name) + " DROP COLUMN " + Rewriter.Q(t[j + 2].S);
                        return null;
                    }
                case "DROP":
                    {
                        j = 2; if (j + 1 < t.Count && t[j].Is("IF") && t[j + 1].Is("EXISTS")) j += 2;
                        var names = Rewriter.Args(t, j, t.Count).Select(a => { int k = a.s; return Name(t, ref k); }).ToList();
                        switch (w1)
                        {
                            case "TABLE": case "VIEW":
                                // IF EXISTS is always added, so dropping a missing table or view
                                // succeeds silently, where SQL Server raises error 3701 unless the
                                // statement says IF EXISTS.
                                foreach (var n in names.Take(names.Count - 1)) Exec(s, "DROP " + w1 + " IF EXISTS " + Rewriter.Q(n));
                                return "DROP " + w1 + " IF EXISTS " + Rewriter.Q(names.Last());
                            case "PROC": case "PROCEDURE": case "FUNCTION": foreach (var n in names) s.DropRoutine(n); return null;
                            case "INDEX":
                                {
                                    int k = 2; var first = new List<Tok>(); while (k < t.Count && (t[k].IsName || t[k].IsOp("."))) { if (t[k].IsName) first.Add(t[k]); k++; }
                                    string ix, tbl;
                                    if (k < t.Count && t[k].Is("ON")) { ix = first.Last().S; k++; tbl = Name(t, ref k); } else { ix = first.Last().S; tbl = first[first.Count - 2].S; }
                                    return "DROP INDEX IF EXISTS " + Rewriter.Q(tbl + "_" + ix);
                                }
                            case "DATABASE": s.DropDatabase(names.Last()); return null;
                            default: return null;
                        }
                    }
                case "MERGE": throw new SqlError(50000, "MERGE is not supported by the stand-in.");
                case "BACKUP": case "RESTORE": BackupRestore.Run(s, f, t); return null;
                default: return null; // GRANT, DENY, REVOKE, RECONFIGURE, CHECKPOINT, DBCC, ...
            }
        }

        // Text given for a datetime column in INSERT ... VALUES is stored as a date, as SQL Server converts it.
        static void DateValues(Session s, List<Tok> t)
        {
            int open = t.FindIndex(x => x.IsOp("(")), vals = t.FindIndex(x => x.Is("VALUES"));
            if (open < 0 || vals < open) return;
            var cols = Rewriter.Args(t, open + 1, t.FindIndex(open, x => x.IsOp(")"))).Select(a => t[a.e - 1].S).ToList();
            for (int i = vals + 1; i < t.Count && t[i].IsOp("(");)
            {
                int close = i, d = 0;
                for (; close < t.Count; close++) if (t[close].IsOp("(")) d++; else if (t[close].IsOp(")") && --d == 0) break;
                var args = Rewriter.Args(t, i + 1, close);
                for (int k = 0; k < args.Count && k < cols.Count; k++)
                    if (args[k].e - args[k].s == 1 && t[args[k].s].K == K.S && t[args[k].s].S.Any(char.IsDigit) && s.DateColumns().Contains(cols[k])
                        && DateTime.TryParse(t[args[k].s].S, Values.Inv, System.Globalization.DateTimeStyles.AllowWhiteSpaces, out var dt))
                        t[args[k].s] = new Tok(K.S, dt.ToString(Values.DateFmt, Values.Inv));
                i = close + 1; if (i < t.Count && t[i].IsOp(",")) i++;
            }
        }

        static int At(List<Tok> t, string w, int from)
        {
            int d = 0;
            for (int i = from; i < t.Count; i++) { if (t[i].IsOp("(")) d++; else if (t[i].IsOp(")")) d--; else if (d == 0 && t[i].Is(w)) return i; }
            return -1;
        }

        // UPDATE x SET ... FROM tables WHERE ...: each column is set from a correlated subquery over the FROM part.
        static string Update(Rewriter rw, List<Tok> t)
        {
            int set = At(t, "SET", 1), from = At(t, "FROM", set), where = from < 0 ? -1 : At(t, "WHERE", from);
            if (from < 0) return rw.Run(t);
            int j = 1; var target = Name(t, ref j); string table = target, alias = target;
            for (int i = from + 1; i < (where < 0 ? t.Count : where); i++)
                if (t[i].IsName && t[i].S.Equals(target, StringComparison.OrdinalIgnoreCase) && i > from + 1 && (t[i - 1].IsName || t[i - 1].Is("AS")))
                { int k = t[i - 1].Is("AS") ? i - 2 : i - 1; table = t[k].S; }
            bool inFrom = t.Skip(from + 1).Take((where < 0 ? t.Count : where) - from - 1).Any(x => x.IsName && x.S.Equals(target, StringComparison.OrdinalIgnoreCase));
            string src = (inFrom ? "" : Rewriter.Q(table) + ", ") + rw.Range(t, from + 1, where < 0 ? t.Count : where), cond = where < 0 ? "1" : "(" + rw.Range(t, where + 1, t.Count) + ")";
            string row = Rewriter.Q(alias) + ".rowid";
            var sets = Rewriter.Args(t, set + 1, from).Select(a =>
            {
                int eq = t.FindIndex(a.s, x => x.IsOp("="));
                return Rewriter.Q(t[eq - 1].S) + " = (SELECT " + rw.Range(t, eq + 1, a.e) + " FROM " + src + " WHERE " + cond + " AND " + row + " = __u.rowid)";
            });
            return "UPDATE " + Rewriter.Q(table) + " AS __u SET " + string.Join(", ", sets) + " WHERE __u.rowid IN (SELECT " + row + " FROM " + src + " WHERE " + cond + ")";
        }

        static void Exec(Session s, string sql) { using (var c = s.Conn.CreateCommand()) { c.CommandText = sql; try { c.ExecuteNonQuery(); } catch (Microsoft.Data.Sqlite.SqliteException e) { throw Fn.Map(e); } } }

        static bool IsConstraint(Tok k) => k.Is("CONSTRAINT") || k.Is("PRIMARY") || k.Is("UNIQUE") || k.Is("FOREIGN") || k.Is("CHECK") || k.Is("INDEX");

        // "( column defs, table constraints )" of CREATE TABLE or a table variable.
        public static string Columns(Session s, Frame f, List<Tok> t, int open, int end)
        {
            int close = open; { int d = 0; for (int j = open; j < end; j++) { if (t[j].IsOp("(")) d++; else if (t[j].IsOp(")") && --d == 0) { close = j; break; } } }
            var defs = Rewriter.Args(t, open + 1, close).Select(a => t.GetRange(a.s, a.e - a.s)).ToList();
            var identity = defs.FirstOrDefault(d => !IsConstraint(d[0]) && d.Any(x => x.Is("IDENTITY")))?[0].S;
            var outp = new List<string>();
            foreach (var d in defs)
            {
                if (!IsConstraint(d[0])) { var c = Column(s, f, d, identity); if (c != null) outp.Add(c); continue; }
                int i = 0; if (d[0].Is("CONSTRAINT")) i = 2;
                bool pk = d[i].Is("PRIMARY"), uq = d[i].Is("UNIQUE");
                // FOREIGN KEY and CHECK table constraints are dropped, so SQL Server's checks on
                // them are not enforced here.
                if (!pk && !uq) continue;
                int o = d.FindIndex(i, x => x.IsOp("(")); int cl = d.FindIndex(o, x => x.IsOp(")"));
                var cols = Rewriter.Args(d, o + 1, cl).Select(a => d[a.s].S).ToList();
                if (pk && identity != null && cols.Count == 1 && cols[0].Equals(identity, StringComparison.OrdinalIgnoreCase)) continue;
                outp.Add((pk && identity == null ? "PRIMARY KEY" : "UNIQUE") + " (" + string.Join(", ", cols.Select(Rewriter.Q)) + ")");
            }
            return "(" + string.Join(", ", outp) + ")";
        }

        static readonly string[] TextTypes = { "char", "nchar", "varchar", "nvarchar", "text", "ntext", "sysname", "xml" };

        static string Column(Session s, Frame f, List<Tok> d, string identity)
        {
            if (d.Count < 2) return null;
            if (d[1].Is("AS")) { int e = d.FindIndex(2, x => x.Is("PERSISTED") || x.Is("NOT") || x.Is("NULL")); return Rewriter.Q(d[0].S) + " GENERATED ALWAYS AS (" + new Rewriter(s, f).Range(d, 2, e < 0 ? d.Count : e) + ") VIRTUAL"; }
            var name = d[0].S; int i = 1;
            var type = d[i].S.ToLowerInvariant(); i++;
            if (i < d.Count && d[i].IsOp("("))
            {
                int cl = d.FindIndex(i, x => x.IsOp(")"));
                type += "(" + string.Join("", d.Skip(i + 1).Take(cl - i - 1).Select(x => x.Is("MAX") ? "-1" : x.S)) + ")"; i = cl + 1;
            }
            if (type == "text") type = "ntext"; if (type == "real") type = "float";
            bool isText = TextTypes.Contains(type.Split('(')[0]);
            bool ident = d.Any(x => x.Is("IDENTITY"));
            var attrs = new List<string>();
            while (i < d.Count)
            {
                var k = d[i];
                // IDENTITY seed and increment are skipped: values start at 1 and rise by 1
                // whatever IDENTITY(seed, increment) says, unlike SQL Server.
                if (k.Is("IDENTITY")) { i++; if (i < d.Count && d[i].IsOp("(")) i = d.FindIndex(i, x => x.IsOp(")")) + 1; continue; }
                if (k.Is("NOT") && i + 1 < d.Count && d[i + 1].Is("NULL")) { attrs.Add("NOT NULL"); i += 2; continue; }
                if (k.Is("NOT") && i + 1 < d.Count && d[i + 1].Is("FOR")) { i += 3; continue; }
                if (k.Is("NULL")) { i++; continue; }
                if (k.Is("CONSTRAINT")) { i += 2; continue; }
                // COLLATE is ignored and text columns always get NOCASE below, so a case-sensitive
                // collation declared here still compares without regard to case, unlike SQL
                // Server.
                if (k.Is("COLLATE")) { i += 2; continue; }
                if (k.Is("DEFAULT"))
                {
                    int st = ++i;
                    if (d[i].IsOp("(")) i = Close(d, i) + 1;
                    else { if (d[i].IsOp("-")) i++; i++; if (i < d.Count && d[i].IsOp("(")) i = Close(d, i) + 1; }
                    attrs.Add("DEFAULT (" + new Rewriter(s, f).Range(d, st, i) + ")"); continue;
                }
                if (k.Is("PRIMARY")) { i += 2; if (!ident) attrs.Add(identity == null ? "PRIMARY KEY" : "UNIQUE"); continue; }
                if (k.Is("UNIQUE")) { i++; attrs.Add("UNIQUE"); continue; }
                // Column CHECK and REFERENCES clauses are skipped, so neither is enforced, unlike
                // in SQL Server.
                if (k.Is("CHECK")) { i = Close(d, i + 1) + 1; continue; }
                if (k.Is("REFERENCES"))
                {
                    i++; while (i < d.Count && (d[i].IsName || d[i].IsOp("."))) i++;
                    if (i < d.Count && d[i].IsOp("(")) i = Close(d, i) + 1;
                    while (i + 2 < d.Count && d[i].Is("ON")) i += d[i + 2].Is("NO") || d[i + 2].Is("SET") ? 4 : 3;
                    continue;
                }
                i++; // CLUSTERED, NONCLUSTERED, ROWGUIDCOL, FILESTREAM, SPARSE, ASC, DESC ...
            }
            // An IDENTITY column always becomes the table's INTEGER PRIMARY KEY, even where SQL
            // Server would not make it a key.
            if (ident) return Rewriter.Q(name) + " INTEGER PRIMARY KEY AUTOINCREMENT" + (attrs.Contains("NOT NULL") ? " NOT NULL" : "");
            return Rewriter.Q(name) + " " + type + (isText ? " COLLATE NOCASE" : "") + (attrs.Count > 0 ? " " + string.Join(" ", attrs) : "");
        }

        static int Close(List<Tok> t, int i) { int d = 0; for (int j = i; j < t.Count; j++) { if (t[j].IsOp("(")) d++; else if (t[j].IsOp(")") && --d == 0) return j; } return t.Count - 1; }
    }
}
