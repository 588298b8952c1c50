// Stand-in for SQL Server: T-SQL's built-in functions and type conversions, as SQLite functions over its values
// (long, double, string, byte[]; dates are kept as 'yyyy-MM-dd HH:mm:ss.fff' text).
using System;
using System.Globalization;
using System.Linq;
using System.Text;
using Microsoft.Data.Sqlite;

namespace SqlServerStandIn
{
    public static class Fn
    {
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
        static readonly Random Rnd = new Random();

        static object N(object v) => v is DBNull ? null : v;

        public static bool IsNum(object v) => v is long || v is double;
        public static double Num(object v) => v is string s ? double.Parse(s.Trim(), Inv) : System.Convert.ToDouble(v, Inv);

        // '+' of T-SQL: numbers add, strings join.
        public static object Add(object a, object b)
        {
            a = N(a); b = N(b);
            if (a == null || b == null) return null;
            if (a is long x && b is long y) return x + y;
            if (IsNum(a) && IsNum(b)) return Num(a) + Num(b);
            if (a is byte[] ba && b is byte[] bb) return ba.Concat(bb).ToArray();
            // A string beside a number that does not parse as one falls through to concatenation
            // here, so 1 + 'a' gives '1a'; SQL Server converts the string to the number's type and
            // fails with error 245.
            if (IsNum(a) && b is string sb && double.TryParse(sb, NumberStyles.Float, Inv, out var db)) return a is long la && long.TryParse(sb, out var lb) ? (object)(la + lb) : Num(a) + db;
            if (IsNum(b) && a is string sa && double.TryParse(sa, NumberStyles.Float, Inv, out var da)) return b is long lb2 && long.TryParse(sa, out var la2) ? (object)(la2 + lb2) : da + Num(b);
            return Str(a) + Str(b);
        }

        public static string Str(object v) => v is double d ? (d == Math.Floor(d) && Math.Abs(d) < 1e15 ? d.ToString("0", Inv) : d.ToString("0.###############", Inv)) : v is byte[] b ? Encoding.UTF8.GetString(b) : System.Convert.ToString(v, Inv);

        public static long ObjId(string n)
        {
            uint h = 2166136261; foreach (var c in (n ?? "").ToUpperInvariant()) { h ^= c; h *= 16777619; }
            return h & 0x7FFFFFFF;
        }

        static string Base(string type, out int len)
        {
            len = -1; type = (type ?? "").Trim().ToLowerInvariant();
            int p = type.IndexOf('(');
            if (p < 0) return type;
            var a = type.Substring(p + 1).TrimEnd(')').Split(',')[0].Trim();
            if (!int.TryParse(a, out len) || a == "max") len = -1;
            return type.Substring(0, p).Trim();
        }

        // Assigning a value to a typed variable, parameter or CAST/CONVERT target.
        public static object Conv(object v, string type)
        {
            v = N(v);
            if (v == null || string.IsNullOrEmpty(type) || v is Tok) return v;
            var b = Base(type, out int len);
            try
            {
                switch (b)
                {
                    // There is no range check in this stub, so CAST(300 AS tinyint) gives 300 and
                    // int or smallint accept any long, while SQL Server raises an arithmetic
                    // overflow error.
                    case "int": case "bigint": case "smallint": case "tinyint": case "integer":
                        if (v is string s) { s = s.Trim(); if (s == "") return 0L; if (long.TryParse(s, NumberStyles.Integer, Inv, out var l)) return l; throw new FormatException(); }
                        if (v is double d) return (long)Math.Truncate(d);
                        return System.Convert.ToInt64(v);
                    case "bit":
                        if (v is string s2) { s2 = s2.Trim(); if (s2.Equals("true", StringComparison.OrdinalIgnoreCase)) return 1L; if (s2.Equals("false", StringComparison.OrdinalIgnoreCase)) return 0L; return Num(s2) != 0 ? 1L : 0L; }
                        return Num(v) != 0 ? 1L : 0L;
                    case "decimal": case "numeric": case "money": case "smallmoney": case "float": case "real":
                        {
                            var x = Num(v); int sc = -1;
                            var m = System.Text.RegularExpressions.Regex.Match(type, @",\s*(\d+)"); if (m.Success) sc = int.Parse(m.Groups[1].Value);
                            else if (b == "decimal" || b == "numeric") sc = 0;
                            if (b == "money" || b == "smallmoney") sc = 4;
                            return sc >= 0 ? Math.Round(x, sc, MidpointRounding.AwayFromZero) : x;
                        }
                    case "datetime": case "date": case "smalldatetime": case "datetime2": case "datetimeoffset":
                        {
                            // An empty string is SQL Server's first day, 1900-01-01.
                            if (v is string e && e.Trim() == "") return new DateTime(1900, 1, 1).ToString(Values.DateFmt, Inv);
                            if (!Values.TryDate(v, out var dt)) throw new FormatException();
                            if (b == "date") dt = dt.Date;
                            return dt.ToString(Values.DateFmt, Inv);
                        }
                    case "time": { if (!Values.TryDate(v, out var dt)) throw new FormatException(); return dt.ToString("HH:mm:ss.fff", Inv); }
                    case "uniqueidentifier": return (v is byte[] g ? new Guid(g) : Guid.Parse(Str(v))).ToString().ToUpperInvariant();
                    case "varbinary": case "binary": case "image": return v is byte[] ? v : Encoding.UTF8.GetBytes(Str(v));
                    case "char": case "nchar": case "varchar": case "nvarchar": case "text": case "ntext": case "sysname": case "xml":
                        {
                            var s3 = Str(v);
                            // A char or varchar with no length gets 30 in every use here, a
                            // declared variable included, while SQL Server gives length 1 there
                            // and 30 only in CAST and CONVERT.
                            if (len < 0 && (b == "varchar" || b == "nvarchar" || b == "char" || b == "nchar") && !type.Contains("(")) len = 30;
                            if (len > 0 && s3.Length > len) s3 = s3.Substring(0, len);
                            return s3;
                        }
                    default: return v;
                }
            }
            catch (Exception e) when (!(e is SqlError))
            {
                // Every failed conversion gets error 245 here, while SQL Server uses other numbers
                // for some targets, such as 241 for text that is not a date.
                throw new SqlError(245, "Conversion failed when converting the value '" + Str(v) + "' to data type " + b + ".");
            }
        }

        // tsql_convert(type, value, style, try)
        public static object Convert(object[] a)
        {
            var type = (string)a[0]; var v = N(a[1]); var style = a.Length > 2 ? N(a[2]) : null; bool tr = a.Length > 3;
            try
            {
                var b = Base(type, out int len);
                if (style != null && v != null)
                {
                    int st = (int)System.Convert.ToInt64(style);
                    if ((b.Contains("char") || b.Contains("text")) && Values.TryDate(v, out var dt) && !(v is long) && !(v is double))
                        return Conv(Format(dt, st), type);
                    if (b.StartsWith("date") && v is string s)
                    {
                        var f = st % 100 == 3 ? "dd/MM/yyyy" : st % 100 == 1 ? "MM/dd/yyyy" : st == 112 ? "yyyyMMdd" : st % 100 == 5 ? "dd-MM-yyyy" : st % 100 == 4 ? "dd.MM.yyyy" : null;
                        if (f != null && DateTime.TryParseExact(s.Trim().Split(' ')[0], new[] { f, f.Replace("dd", "d").Replace("MM", "M") }, Inv, DateTimeStyles.None, out var pd))
                            return pd.ToString(Values.DateFmt, Inv);
                    }
                }
                return Conv(v, type);
            }
            catch (SqlError) when (tr) { return null; }
        }

        static string Format(DateTime d, int st)
        {
            switch (st)
            {
                case 101: return d.ToString("MM/dd/yyyy", Inv); case 1: return d.ToString("MM/dd/yy", Inv);
                case 103: return d.ToString("dd/MM/yyyy", Inv); case 3: return d.ToString("dd/MM/yy", Inv);
                case 104: return d.ToString("dd.MM.yyyy", Inv); case 105: return d.ToString("dd-MM-yyyy", Inv);
                case 106: return d.ToString("dd MMM yyyy", Inv); case 107: return d.ToString("MMM dd, yyyy", Inv);
                case 108: case 8: case 24: return d.ToString("HH:mm:ss", Inv); case 110: return d.ToString("MM-dd-yyyy", Inv);
                case 111: return d.ToString("yyyy/MM/dd", Inv); case 112: return d.ToString("yyyyMMdd", Inv);
                case 23: return d.ToString("yyyy-MM-dd", Inv); case 120: case 20: return d.ToString("yyyy-MM-dd HH:mm:ss", Inv);
                case 126: case 127: return d.ToString("yyyy-MM-ddTHH:mm:ss.fff", Inv);
                case 100: case 0: return d.ToString("MMM d yyyy h:mmtt", Inv);
                default: return d.ToString(Values.DateFmt, Inv);
            }
        }

        static string Part(object p)
        {
            switch (((string)p).ToLowerInvariant())
            {
                case "yy": case "yyyy": case "year": return "year";
                case "qq": case "q": case "quarter": return "quarter";
                case "mm": case "m": case "month": return "month";
                case "dy": case "y": case "dayofyear": return "dayofyear";
                case "dd": case "d": case "day": return "day";
                case "wk": case "ww": case "week": return "week";
                case "dw": case "w": case "weekday": return "weekday";
                case "hh": case "hour": return "hour";
                case "mi": case "n": case "minute": return "minute";
                case "ss": case "s": case "second": return "second";
                case "ms": case "millisecond": return "millisecond";
                default: throw new SqlError(155, "'" + p + "' is not a recognized datepart option.");
            }
        }

        static DateTime D(object v) { if (!Values.TryDate(N(v), out var d)) throw new SqlError(241, "Conversion failed when converting date and/or time from character string."); return d; }

        static object DateAdd(object[] a)
        {
            if (N(a[1]) == null || N(a[2]) == null) return null;
            var d = D(a[2]); var n = Num(a[1]); int i = (int)n;
            switch (Part(a[0]))
            {
                case "year": d = d.AddYears(i); break; case "quarter": d = d.AddMonths(3 * i); break; case "month": d = d.AddMonths(i); break;
                case "day": case "dayofyear": case "weekday": d = d.AddDays(i); break; case "week": d = d.AddDays(7 * i); break;
                case "hour": d = d.AddHours(i); break; case "minute": d = d.AddMinutes(i); break; case "second": d = d.AddSeconds(i); break;
                case "millisecond": d = d.AddMilliseconds(n); break;
            }
            return d.ToString(Values.DateFmt, Inv);
        }

        static object DateDiff(object[] a)
        {
            if (N(a[1]) == null || N(a[2]) == null) return null;
            var x = D(a[1]); var y = D(a[2]);
            switch (Part(a[0]))
            {
                case "year": return (long)(y.Year - x.Year);
                case "quarter": return (long)((y.Year - x.Year) * 4 + (y.Month - 1) / 3 - (x.Month - 1) / 3);
                case "month": return (long)((y.Year - x.Year) * 12 + y.Month - x.Month);
                case "day": case "dayofyear": case "weekday": return (long)(y.Date - x.Date).TotalDays;
                case "week": return (long)((y.Date.AddDays(-(int)y.DayOfWeek) - x.Date.AddDays(-(int)x.DayOfWeek)).TotalDays / 7);
                case "hour": return (long)(Trunc(y, TimeSpan.TicksPerHour) - Trunc(x, TimeSpan.TicksPerHour)) / TimeSpan.TicksPerHour;
                case "minute": return (long)(Trunc(y, TimeSpan.TicksPerMinute) - Trunc(x, TimeSpan.TicksPerMinute)) / TimeSpan.TicksPerMinute;
                case "second": return (long)(Trunc(y, TimeSpan.TicksPerSecond) - Trunc(x, TimeSpan.TicksPerSecond)) / TimeSpan.TicksPerSecond;
                default: return (long)(y - x).TotalMilliseconds;
            }
        }
        static long Trunc(DateTime d, long unit) => d.Ticks / unit * unit;

        static object DatePart(object[] a)
        {
            if (N(a[1]) == null) return null; var d = D(a[1]);
            switch (Part(a[0]))
            {
                case "year": return (long)d.Year; case "quarter": return (long)((d.Month - 1) / 3 + 1); case "month": return (long)d.Month;
                case "dayofyear": return (long)d.DayOfYear; case "day": return (long)d.Day;
                case "week": return (long)((d.DayOfYear + (int)new DateTime(d.Year, 1, 1).DayOfWeek - 1) / 7 + 1);
                // Sunday is always 1 here, while SQL Server numbers weekdays from the session's
                // SET DATEFIRST setting.
                case "weekday": return (long)d.DayOfWeek + 1; case "hour": return (long)d.Hour; case "minute": return (long)d.Minute;
                case "second": return (long)d.Second; default: return (long)d.Millisecond;
            }
        }

        static readonly System.Collections.Concurrent.ConcurrentDictionary<string, System.Text.RegularExpressions.Regex> likes = new System.Collections.Concurrent.ConcurrentDictionary<string, System.Text.RegularExpressions.Regex>();

        // T-SQL LIKE: % _ [set] [^set], case-insensitive
        static object Like(object p, object v, object e)
        {
            if (N(p) == null || N(v) == null) return null;
            string pat = Str(p), esc = N(e) == null ? null : Str(e);
            var rx = likes.GetOrAdd(pat + "\0" + esc, _ =>
            {
                var sb = new StringBuilder("^");
                for (int i = 0; i < pat.Length; i++)
                {
                    char c = pat[i];
                    if (esc != null && esc.Length > 0 && c == esc[0] && i + 1 < pat.Length) sb.Append(System.Text.RegularExpressions.Regex.Escape(pat[++i].ToString()));
                    else if (c == '%') sb.Append(".*");
                    else if (c == '_') sb.Append('.');
                    else if (c == '[' && pat.IndexOf(']', i + 1) > i + 1)
                    {
                        int end = pat.IndexOf(']', i + 1); var set = pat.Substring(i + 1, end - i - 1); bool neg = set.StartsWith("^");
                        sb.Append('[').Append(neg ? "^" : "").Append(System.Text.RegularExpressions.Regex.Escape(neg ? set.Substring(1) : set).Replace("]", "\\]")).Append(']'); i = end;
                    }
                    else sb.Append(System.Text.RegularExpressions.Regex.Escape(c.ToString()));
                }
                return new System.Text.RegularExpressions.Regex(sb.Append('$').ToString(), System.Text.RegularExpressions.RegexOptions.IgnoreCase | System.Text.RegularExpressions.RegexOptions.Singleline);
            });
            return rx.IsMatch(Str(v)) ? 1L : 0L;
        }

        public static void Register(SqliteConnection c)
        {
            c.CreateFunction("like", (object p, object v) => Like(p, v, null), true);
            c.CreateFunction("like", (object p, object v, object e) => Like(p, v, e), true);
            c.CreateFunction("upper", (object v) => N(v) == null ? null : Str(v).ToUpperInvariant(), true);
            c.CreateFunction("lower", (object v) => N(v) == null ? null : Str(v).ToLowerInvariant(), true);
            c.CreateFunction("tsql_newid", () => Guid.NewGuid().ToString().ToUpperInvariant());
            // Every string counts two bytes a character and every number eight, as if all text
            // were nvarchar and all numbers bigint or float; SQL Server gives one byte a character
            // for varchar and four bytes for int.
            c.CreateFunction("tsql_datalength", (object v) => N(v) == null ? null : (object)(long)(v is byte[] b ? b.Length : v is string s ? s.Length * 2 : 8));
            c.CreateFunction("tsql_dateadd", (object[] a) => DateAdd(a));
            c.CreateFunction("tsql_datediff", (object[] a) => DateDiff(a));
            c.CreateFunction("tsql_datepart", (object[] a) => DatePart(a));
            c.CreateFunction("tsql_datename", (object[] a) =>
            {
                if (N(a[1]) == null) return null; var p = Part(a[0]); var d = D(a[1]);
                return p == "month" ? d.ToString("MMMM", Inv) : p == "weekday" ? d.DayOfWeek.ToString() : Str(DatePart(a));
            });
            c.CreateFunction("tsql_ceiling", (object v) => N(v) == null ? null : (object)Math.Ceiling(Num(v)));
            c.CreateFunction("tsql_floor", (object v) => N(v) == null ? null : (object)Math.Floor(Num(v)));
            c.CreateFunction("tsql_power", (object a, object b) => N(a) == null || N(b) == null ? null : (object)Math.Pow(Num(a), Num(b)));
            // SQRT of a negative gives NaN and LOG of zero or less gives -Infinity or NaN here,
            // while SQL Server raises an invalid floating point operation error; LOG also takes no
            // base argument.
            c.CreateFunction("tsql_sqrt", (object a) => N(a) == null ? null : (object)Math.Sqrt(Num(a)));
            c.CreateFunction("tsql_square", (object a) => N(a) == null ? null : (object)(Num(a) * Num(a)));
            c.CreateFunction("tsql_log", (object a) => N(a) == null ? null : (object)Math.Log(Num(a)));
            c.CreateFunction("tsql_exp", (object a) => N(a) == null ? null : (object)Math.Exp(Num(a)));
            c.CreateFunction("tsql_sign", (object a) => N(a) == null ? null : (object)(long)Math.Sign(Num(a)));
            // Any seed argument is ignored, so RAND(5) is not repeatable as it is on SQL Server.
            c.CreateFunction("tsql_rand", (object[] a) => Rnd.NextDouble());
            // SERVERPROPERTY: a function, so that an unnamed column's name (the call's text) stays short
            c.CreateFunction<object, object>("tsql_serverproperty", p => { switch (Str(p).ToUpperInvariant()) { case "PRODUCTVERSION": return "16.0.1000.6"; case "COLLATION": return "SQL_Latin1_General_CP1_CI_AS"; case "EDITION": return "Express Edition (64-bit)"; case "SERVERNAME": case "MACHINENAME": return "STANDIN"; case "ISFULLTEXTINSTALLED": return 1L; case "FILESTREAMCONFIGUREDLEVEL": return 2L; default: return null; } });
            c.CreateFunction("tsql_isnumeric", (object v) => N(v) != null && (IsNum(v) || double.TryParse(Str(v), NumberStyles.Any, Inv, out _)) ? 1L : 0L);
            c.CreateFunction("tsql_isdate", (object v) => N(v) != null && !IsNum(v) && Values.TryDate(v, out _) ? 1L : 0L);
            c.CreateFunction("tsql_charindex", (object[] a) =>
            {
                if (N(a[0]) == null || N(a[1]) == null) return null;
                int st = a.Length > 2 && N(a[2]) != null ? Math.Max(1, (int)Num(a[2])) : 1; var h = Str(a[1]);
                if (st > h.Length || Str(a[0]) == "") return (object)0L;   // an empty string is found nowhere, as under SQL Server
                return (object)(long)(h.IndexOf(Str(a[0]), st - 1, StringComparison.OrdinalIgnoreCase) + 1);
            });
            c.CreateFunction("tsql_patindex", (object p, object s) =>
            {
                if (N(p) == null || N(s) == null) return null;
                var rx = "^" + System.Text.RegularExpressions.Regex.Escape(Str(p)).Replace("%", ".*").Replace("_", ".").Replace(@"\[", "[");
                // The pattern may match anywhere, so PATINDEX('abc', 'xabc') gives 2 here, while
                // SQL Server, whose pattern must cover the whole string when no % surrounds it,
                // gives 0.
                var m = System.Text.RegularExpressions.Regex.Match(Str(s), rx.TrimStart('^').Trim('.', '*'), System.Text.RegularExpressions.RegexOptions.IgnoreCase);
                return (object)(long)(m.Success ? m.Index + 1 : 0);
            });
            // A negative count gives an empty string here, while SQL Server raises an invalid
            // length parameter error.
            c.CreateFunction("tsql_right", (object s, object n) => { if (N(s) == null || N(n) == null) return null; var x = Str(s); int k = Math.Max(0, Math.Min(x.Length, (int)Num(n))); return x.Substring(x.Length - k); });
            // A negative count gives an empty string here and in tsql_space, while SQL Server's
            // REPLICATE and SPACE return NULL.
            c.CreateFunction("tsql_replicate", (object s, object n) => N(s) == null || N(n) == null ? null : string.Concat(Enumerable.Repeat(Str(s), Math.Max(0, (int)Num(n)))));
            c.CreateFunction("tsql_space", (object n) => N(n) == null ? null : new string(' ', Math.Max(0, (int)Num(n))));
            c.CreateFunction("tsql_reverse", (object s) => N(s) == null ? null : new string(Str(s).Reverse().ToArray()));
            c.CreateFunction("tsql_stuff", (object[] a) =>
            {
                if (a.Take(3).Any(x => N(x) == null)) return null; var s = Str(a[0]); int st = (int)Num(a[1]) - 1, l = (int)Num(a[2]);
                if (st < 0 || st > s.Length) return null;
                return s.Substring(0, st) + Str(N(a[3]) ?? "") + s.Substring(Math.Min(s.Length, st + l));
            });
            // full-text predicates as plain word matches: CONTAINS takes AND/OR of terms ("x*" a prefix), FREETEXT any word
            c.CreateFunction("tsql_contains", (object doc, object cond, long any) =>
            {
                if (N(doc) == null || N(cond) == null) return 0L;
                var text = Str(doc); bool Has(string w) => text.IndexOf(w.Trim().Trim('"').TrimEnd('*'), StringComparison.OrdinalIgnoreCase) >= 0;
                var c2 = Str(cond);
                if (any == 1) return c2.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries).Any(Has) ? 1L : 0L;
                return System.Text.RegularExpressions.Regex.Split(c2, @"\s+OR\s+", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    .Any(o => System.Text.RegularExpressions.Regex.Split(o, @"\s+AND\s+", System.Text.RegularExpressions.RegexOptions.IgnoreCase).All(Has)) ? 1L : 0L;
            });
            c.CreateFunction("tsql_concat", (object[] a) => string.Concat(a.Select(x => N(x) == null ? "" : Str(x))));
            // A number wider than the length comes back whole here, while SQL Server's STR returns
            // that many asterisks, as for STR(12345678901) with the default length 10.
            c.CreateFunction("tsql_str", (object[] a) => N(a[0]) == null ? null : Math.Round(Num(a[0]), a.Length > 2 ? (int)Num(a[2]) : 0).ToString(a.Length > 2 ? "F" + (int)Num(a[2]) : "0", Inv).PadLeft(a.Length > 1 ? (int)Num(a[1]) : 10));
            // The optional quote-character argument is ignored and long input is never refused,
            // while SQL Server uses the given character and returns NULL for input over 128
            // characters.
            c.CreateFunction("tsql_quotename", (object[] a) => N(a[0]) == null ? null : "[" + Str(a[0]).Replace("]", "]]") + "]");
            c.CreateFunction("tsql_format", (object[] a) =>
            {
                if (N(a[0]) == null) return null; var f = Str(a[1]);
                if (Values.TryDate(a[0], out var d) && !IsNum(a[0])) return d.ToString(f, Inv);
                return Num(a[0]).ToString(f, Inv);
            });
        }

        public static SqlError Map(SqliteException e)
        {
            var m = e.Message;
            var x = System.Text.RegularExpressions.Regex.Match(m, "'(.*)'");
            var d = x.Success ? x.Groups[1].Value : m;
            System.Text.RegularExpressions.Match g(string p) => System.Text.RegularExpressions.Regex.Match(d, p);
            if (g("no such table: (.*)").Success) return new SqlError(208, "Invalid object name '" + g("no such table: (.*)").Groups[1].Value.Replace("main.", "") + "'.");
            if (g("no such column: (.*)").Success) return new SqlError(207, "Invalid column name '" + g("no such column: (.*)").Groups[1].Value + "'.");
            if (g("no such function: (.*)").Success) return new SqlError(195, "'" + g("no such function: (.*)").Groups[1].Value + "' is not a recognized built-in function name.", 15);
            if (d.Contains("incomplete input")) return new SqlError(102, "Incorrect syntax near the end of the batch.", 15);
            if (g("near \"(.*)\": syntax error").Success) return new SqlError(102, "Incorrect syntax near '" + g("near \"(.*)\": syntax error").Groups[1].Value + "'.", 15);
            // Every UNIQUE failure is reported as a primary key violation with no constraint name,
            // while SQL Server names the constraint, reports a unique constraint as such and uses
            // error 2601 for a unique index.
            if (g("UNIQUE constraint failed: ([^.]*)").Success) return new SqlError(2627, "Violation of PRIMARY KEY constraint. Cannot insert duplicate key in object 'dbo." + g("UNIQUE constraint failed: ([^.]*)").Groups[1].Value + "'.", 14);
            if (g("NOT NULL constraint failed: ([^.]*)\\.(.*)").Success) { var n = g("NOT NULL constraint failed: ([^.]*)\\.(.*)"); return new SqlError(515, "Cannot insert the value NULL into column '" + n.Groups[2].Value + "', table '" + n.Groups[1].Value + "'; column does not allow nulls. INSERT fails."); }
            if (g("table (.*) already exists").Success) return new SqlError(2714, "There is already an object named '" + g("table \"?([^\" ]*)\"? already exists").Groups[1].Value + "' in the database.");
            return new SqlError(50000, d);
        }
    }
}
