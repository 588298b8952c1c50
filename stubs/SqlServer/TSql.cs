// Stand-in for SQL Server: the T-SQL side. Lexes and parses batches, runs the control flow, procedures and
// functions itself and rewrites the statements it hands to SQLite (only the T-SQL forms the project uses).
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace SqlServerStandIn
{
    public enum K { W, Q, S, N, V, Op, Hex }

    public class Tok
    {
        public K K; public string S, U;
        public Tok(K k, string s) { K = k; S = s; U = s.ToUpperInvariant(); }
        public bool Is(string w) => K == K.W && U == w;
        public bool IsOp(string o) => K == K.Op && S == o;
        public bool IsName => K == K.W || K == K.Q;
        public override string ToString() => S;
    }

    public static class Lexer
    {
        static bool WordChar(char c) => char.IsLetterOrDigit(c) || c == '_' || c == '#' || c == '$' || c == '@';

        public static List<Tok> Lex(string s)
        {
            var l = new List<Tok>(); int i = 0, n = s.Length;
            while (i < n)
            {
                char c = s[i];
                if (char.IsWhiteSpace(c)) { i++; continue; }
                if (c == '-' && i + 1 < n && s[i + 1] == '-') { while (i < n && s[i] != '\n') i++; continue; }
                if (c == '/' && i + 1 < n && s[i + 1] == '*')
                {
                    int d = 0;
                    do { if (s[i] == '/' && i + 1 < n && s[i + 1] == '*') { d++; i += 2; } else if (s[i] == '*' && i + 1 < n && s[i + 1] == '/') { d--; i += 2; } else i++; } while (i < n && d > 0);
                    continue;
                }
                if ((c == 'N' || c == 'n') && i + 1 < n && s[i + 1] == '\'') { i++; c = '\''; }
                // Double-quoted text always becomes a name token here, whatever SET
                // QUOTED_IDENTIFIER says, whereas SQL Server reads it as a string literal when
                // that option is OFF.
                if (c == '\'' || c == '[' || c == '"')
                {
                    char close = c == '[' ? ']' : c; var sb = new StringBuilder(); i++;
                    // An unclosed quote or bracket silently runs to the end of the text in this
                    // stub, whereas SQL Server rejects the batch with an unclosed quotation mark
                    // error.
                    while (i < n) { if (s[i] == close) { if (i + 1 < n && s[i + 1] == close) { sb.Append(close); i += 2; continue; } break; } sb.Append(s[i++]); }
                    i++; l.Add(new Tok(c == '\'' ? K.S : K.Q, sb.ToString())); continue;
                }
                if (c == '0' && i + 1 < n && (s[i + 1] == 'x' || s[i + 1] == 'X'))
                {
                    int st = i += 2; while (i < n && Uri.IsHexDigit(s[i])) i++;
                    l.Add(new Tok(K.Hex, s.Substring(st, i - st))); continue;
                }
                if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(s[i + 1])))
                {
                    int st = i; while (i < n && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                    if (i < n && (s[i] == 'e' || s[i] == 'E') && i + 1 < n && (char.IsDigit(s[i + 1]) || s[i + 1] == '-' || s[i + 1] == '+')) { i += 2; while (i < n && char.IsDigit(s[i])) i++; }
                    l.Add(new Tok(K.N, s.Substring(st, i - st))); continue;
                }
                if (WordChar(c))
                {
                    int st = i; while (i < n && WordChar(s[i])) i++;
                    var w = s.Substring(st, i - st); l.Add(new Tok(c == '@' ? K.V : K.W, w)); continue;
                }
                string two = i + 1 < n ? s.Substring(i, 2) : "";
                if (two == "<>" || two == "!=" || two == ">=" || two == "<=" || two == "+=" || two == "-=" || two == "*=" || two == "/=" || two == "!<" || two == "!>" || two == "::" || two == "|=" || two == "&=")
                { l.Add(new Tok(K.Op, two)); i += 2; continue; }
                l.Add(new Tok(K.Op, c.ToString())); i++;
            }
            return l;
        }

        // Batches split at GO lines, as the client tools do.
        public static IEnumerable<string> SplitGo(string sql)
        {
            var sb = new StringBuilder();
            foreach (var line in sql.Replace("\r\n", "\n").Split('\n'))
            {
                // A count after GO is accepted but the batch is yielded only once, whereas the SQL
                // Server client tools run the batch that many times.
                if (System.Text.RegularExpressions.Regex.IsMatch(line, @"^\s*GO\s*(\d+\s*)?(--.*)?$", System.Text.RegularExpressions.RegexOptions.IgnoreCase))
                { if (sb.ToString().Trim().Length > 0) yield return sb.ToString(); sb.Clear(); }
                else sb.Append(line).Append('\n');
            }
            if (sb.ToString().Trim().Length > 0) yield return sb.ToString();
        }
    }

    // ---- statements ----
    public abstract class Stmt { }
    class SBlock : Stmt { public List<Stmt> L = new List<Stmt>(); }
    class SIf : Stmt { public List<Tok> Cond; public Stmt Then, Else; }
    class SWhile : Stmt { public List<Tok> Cond; public Stmt Body; }
    class SDeclare : Stmt { public List<List<Tok>> Items = new List<List<Tok>>(); }
    class SCursor : Stmt { public string Op, Name; public List<Tok> Toks; }
    class SSet : Stmt { public string Var, Op; public List<Tok> Expr; }
    class SOpt : Stmt { public List<Tok> Toks; }
    class SReturn : Stmt { public List<Tok> Expr; }
    class SExec : Stmt { public List<Tok> Toks; }
    class SSql : Stmt { public List<Tok> Toks; }
    class SCreate : Stmt { public List<Tok> Toks; }
    class STran : Stmt { public string Op; }
    class SUse : Stmt { public string Db; }
    class SRaise : Stmt { public List<Tok> Toks; public bool Throw; }
    class STry : Stmt { public Stmt Try, Catch; }
    class SFlow : Stmt { public string W; }
    class SNoop : Stmt { }

    public class Parser
    {
        readonly List<Tok> t; int p;
        public Parser(List<Tok> toks) { t = toks; }
        Tok Peek(int o = 0) => p + o < t.Count ? t[p + o] : null;
        bool PeekIs(string w, int o = 0) => Peek(o)?.Is(w) == true;
        public static SqlError Syntax(Tok k) => new SqlError(102, "Incorrect syntax near '" + (k?.S ?? "end of batch") + "'.", 15);

        static readonly HashSet<string> StmtKw = new HashSet<string>("SELECT INSERT UPDATE DELETE DECLARE SET IF ELSE BEGIN END RETURN EXEC EXECUTE PRINT USE CREATE ALTER DROP WHILE RAISERROR THROW TRUNCATE COMMIT ROLLBACK BREAK CONTINUE GO MERGE OPEN FETCH CLOSE DEALLOCATE GRANT DENY REVOKE RECONFIGURE SAVE WAITFOR".Split(' '));

        public List<Stmt> ParseAll()
        {
            var l = new List<Stmt>();
            while (p < t.Count) { var s = ParseStmt(); if (s != null) l.Add(s); }
            return l;
        }

        List<Tok> Take(int e) { var r = t.GetRange(p, e - p); p = e; return r; }

        // End (exclusive) of the statement that starts at i.
        int End(int i, string kind)
        {
            int depth = 0, cas = 0; bool values = false, setSeen = false, cteBody = false;
            for (int j = i; j < t.Count; j++)
            {
                var k = t[j];
                if (k.IsOp("(")) { depth++; continue; }
                if (k.IsOp(")")) { if (--depth < 0) return j; continue; }
                if (depth > 0) continue;
                if (k.IsOp(";")) return j;
                if (k.K != K.W) continue;
                if (k.U == "CASE") { cas++; continue; }
                if (k.U == "END") { if (cas > 0) { cas--; continue; } return j; }
                if (k.U == "VALUES") values = true;
                if (j == i || cas > 0 || !StmtKw.Contains(k.U)) continue;
                var prev = t[j - 1]; bool prevW(params string[] ws) => prev.K == K.W && ws.Contains(prev.U);
                if (kind == "GRANT" || kind == "DENY" || kind == "REVOKE") continue;
                if (kind == "WITH" && !cteBody && prev.IsOp(")") && (k.U == "SELECT" || k.U == "INSERT" || k.U == "UPDATE" || k.U == "DELETE")) { cteBody = true; kind = k.U; continue; }
                switch (k.U)
                {
                    case "SELECT":
                        if (prevW("UNION", "ALL", "EXCEPT", "INTERSECT")) continue;
                        if (kind == "INSERT" && !values && !setSeen) { setSeen = true; continue; }
                        return j;
                    case "SET":
                        if (kind == "UPDATE" && !setSeen) { setSeen = true; continue; }
                        if (kind == "ALTER" || prevW("DELETE", "UPDATE")) continue;
                        return j;
                    case "DELETE": case "UPDATE": if (kind != "SET" && (prevW("ON", "FOR", "AFTER", "OF") || prev.IsOp(","))) continue; return j;
                    case "EXEC": case "EXECUTE": if (kind == "INSERT" && !values && !setSeen) { setSeen = true; continue; } return j;
                    case "IF": if (prevW("TABLE", "PROCEDURE", "PROC", "VIEW", "FUNCTION", "INDEX", "DATABASE")) continue; return j;
                    case "DROP": if (kind == "ALTER") continue; return j;
                    default: return j;
                }
            }
            return t.Count;
        }

        Stmt ParseStmt()
        {
            var k = Peek();
            if (k.IsOp(";")) { p++; return null; }
            if (k.IsOp("(")) return new SSql { Toks = Take(End(p, "SELECT")) };
            if (k.K != K.W) throw Syntax(k);
            bool first = p == 0;
            switch (k.U)
            {
                case "BEGIN":
                    if (PeekIs("TRAN", 1) || PeekIs("TRANSACTION", 1)) { p += 2; SkipTranName(); return new STran { Op = "BEGIN" }; }
                    if (PeekIs("DISTRIBUTED", 1)) { p += 3; SkipTranName(); return new STran { Op = "BEGIN" }; }
                    if (PeekIs("TRY", 1))
                    {
                        p += 2; var tr = Block("TRY");
                        if (!PeekIs("BEGIN") || !PeekIs("CATCH", 1)) throw Syntax(Peek());
                        p += 2; return new STry { Try = tr, Catch = Block("CATCH") };
                    }
                    p++; return Block(null);
                case "IF":
                    {
                        p++; var s = new SIf { Cond = Take(End(p, "IF")) };
                        s.Then = NextStmt();
                        while (Peek()?.IsOp(";") == true) p++;
                        if (PeekIs("ELSE")) { p++; s.Else = NextStmt(); }
                        return s;
                    }
                case "WHILE": { p++; var s = new SWhile { Cond = Take(End(p, "IF")) }; s.Body = NextStmt(); return s; }
                case "DECLARE":
                    {
                        p++;
                        if (Peek()?.K == K.W && (PeekIs("CURSOR", 1) || PeekIs("INSENSITIVE", 1) || PeekIs("SCROLL", 1)))
                        {
                            var name = Peek().U; while (!PeekIs("FOR")) p++; p++;
                            return new SCursor { Op = "DECLARE", Name = name, Toks = Take(End(p, "SELECT")) };
                        }
                        var d = new SDeclare(); var cur = new List<Tok>(); int depth = 0;
                        int e = PeekIs("TABLE", 1) ? End(p + 2, "DECLARE") : End(p, "DECLARE");
                        if (PeekIs("TABLE", 1) && Peek(2)?.IsOp("(") == true) { int dd = 0, j = p + 2; do { if (t[j].IsOp("(")) dd++; else if (t[j].IsOp(")")) dd--; j++; } while (dd > 0); e = j; }
                        foreach (var x in Take(e))
                        {
                            if (x.IsOp("(")) depth++; else if (x.IsOp(")")) depth--;
                            if (depth == 0 && x.IsOp(",")) { d.Items.Add(cur); cur = new List<Tok>(); } else cur.Add(x);
                        }
                        if (cur.Count > 0) d.Items.Add(cur);
                        return d;
                    }
                case "SET":
                    {
                        p++;
                        if (Peek()?.K == K.V && !Peek().S.StartsWith("@@"))
                        {
                            var v = Peek().S; var op = Peek(1)?.S; p += 2;
                            return new SSet { Var = v, Op = op, Expr = Take(End(p, "SET")) };
                        }
                        return new SOpt { Toks = Take(End(p, "SET")) };
                    }
                case "RETURN": p++; if (Peek()?.K == K.W && StmtKw.Contains(Peek().U)) return new SReturn { Expr = new List<Tok>() }; return new SReturn { Expr = Take(End(p, "RETURN")) };   // a bare RETURN before the next statement
                case "EXEC": case "EXECUTE": p++; return new SExec { Toks = Take(End(p, "EXEC")) };
                // PRINT is parsed and dropped, whereas SQL Server sends the text to the client as
                // an informational message.
                case "PRINT": p++; Take(End(p, "PRINT")); return new SNoop();
                case "RAISERROR": case "THROW": p++; return new SRaise { Toks = Take(End(p, "RAISERROR")), Throw = k.U == "THROW" };
                case "USE": p++; var db = Peek().S; p++; return new SUse { Db = db };
                case "CREATE": case "ALTER":
                    {
                        int o = 1; if (PeekIs("OR", 1)) o = 3;
                        var w = Peek(o)?.U;
                        // The procedure, function, view or trigger body takes every remaining
                        // token wherever the statement sits, whereas SQL Server rejects these
                        // CREATE forms unless they start the batch.
                        if (w == "PROC" || w == "PROCEDURE" || w == "FUNCTION" || w == "VIEW" || w == "TRIGGER") return new SCreate { Toks = Take(t.Count) };
                        return new SSql { Toks = Take(End(p, k.U)) };
                    }
                case "COMMIT": case "ROLLBACK":
                    p++; if (PeekIs("TRAN") || PeekIs("TRANSACTION") || PeekIs("WORK")) p++; SkipTranName();
                    return new STran { Op = k.U };
                // No savepoint is recorded, and ROLLBACK drops any name it is given, whereas in
                // SQL Server SAVE TRANSACTION sets a point that ROLLBACK TRANSACTION with that
                // name returns to without ending the transaction.
                case "SAVE": p += 2; SkipTranName(); return new SNoop();
                case "OPEN": case "CLOSE": case "DEALLOCATE":
                    p++; if (PeekIs("GLOBAL")) p++; var cn = Peek().U; p++; return new SCursor { Op = k.U, Name = cn };
                case "FETCH":
                    {
                        p++; while (!PeekIs("FROM")) p++; p++; var name = Peek().U; p++;
                        var c = new SCursor { Op = "FETCH", Name = name, Toks = new List<Tok>() };
                        if (PeekIs("INTO")) { p++; c.Toks = Take(End(p, "FETCH")).Where(x => x.K == K.V).ToList(); }
                        return c;
                    }
                case "BREAK": case "CONTINUE": p++; return new SFlow { W = k.U };
                case "GO": p++; return null;
                case "ELSE": case "END": throw Syntax(k);
                case "SELECT": case "INSERT": case "UPDATE": case "DELETE": case "WITH": case "TRUNCATE": case "DROP": case "MERGE":
                case "GRANT": case "DENY": case "REVOKE": case "RECONFIGURE": case "CHECKPOINT": case "DBCC": case "WAITFOR": case "KILL": case "BACKUP": case "RESTORE":
                    return new SSql { Toks = Take(End(p, k.U)) };
                default:
                    // A label is discarded here, whereas SQL Server keeps it as a GOTO target.
                    if (Peek(1)?.IsOp(":") == true) { p += 2; return null; }
                    if (first) return new SExec { Toks = Take(End(p, "EXEC")) };
                    throw Syntax(k);
            }
        }

        Stmt NextStmt() { Stmt s; do { if (p >= t.Count) throw Syntax(null); s = ParseStmt(); } while (s == null); return s; }

        void SkipTranName() { if (Peek() != null && (Peek().K == K.V || Peek().K == K.W && !StmtKw.Contains(Peek().U))) p++; }

        SBlock Block(string endWord)
        {
            var b = new SBlock();
            while (true)
            {
                if (p >= t.Count) throw Syntax(null);
                if (PeekIs("END") && (endWord == null || PeekIs(endWord, 1))) { p += endWord == null ? 1 : 2; return b; }
                var s = ParseStmt(); if (s != null) b.L.Add(s);
            }
        }
    }
}
