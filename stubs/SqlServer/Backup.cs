// Stand-in for SQL Server: BACKUP DATABASE ... TO DISK and RESTORE DATABASE / VERIFYONLY ... FROM DISK.
// A backup is a real copy of the database's SQLite file (taken through SQLite's online backup), written to the
// files named, striped over them in order when several are given; each file starts with one text line that names
// the database, the backup set, its kind, the stripe and a checksum of the whole copy. A DIFFERENTIAL backup holds
// the whole database as it stands (restoring the full and then it gives the same result) and needs a full backup
// taken before it, as SQL Server does. A device holds one backup set: the last written. MOVE is accepted and left
// aside (the stand-in keeps its databases in its data folder).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using Microsoft.Data.Sqlite;

namespace SqlServerStandIn
{
    public static class BackupRestore
    {
        const string Magic = "SQLSTANDIN-BACKUP";
        // Databases restored WITH NORECOVERY: the backup set a differential may follow.
        static readonly Dictionary<string, string> restoring = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

        class Stmt { public string Verb, What, Db; public List<string> Disks = new List<string>(); public Dictionary<string, object> With = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase); }

        class Header
        {
            public Dictionary<string, string> V = new Dictionary<string, string>();
            public string this[string k] => V.TryGetValue(k, out var s) ? s : null;
            public long Offset;
        }

        public static void Run(Session s, Frame f, List<Tok> t)
        {
            var st = Parse(s, f, t);
            if (st.Verb == "BACKUP")
            {
                if (st.What != "DATABASE") throw new SqlError(50000, "BACKUP " + st.What + " is not supported by the stand-in.");
                Backup(st);
            }
            else if (st.What == "DATABASE") Restore(st);
            else if (st.What == "VERIFYONLY") Read(st.Disks);
            else throw new SqlError(50000, "RESTORE " + st.What + " is not supported by the stand-in.");
        }

        static Stmt Parse(Session s, Frame f, List<Tok> t)
        {
            var st = new Stmt { Verb = t[0].U, What = t[1].U };
            int i = 2;
            if (st.What == "DATABASE" || st.What == "LOG") { st.Db = Convert.ToString(t[i].K == K.V ? s.Eval(t.GetRange(i, 1), f) : t[i].S); i++; }
            if (i < t.Count && (t[i].Is("TO") || t[i].Is("FROM"))) i++;
            // DISK = expr [, DISK = expr] ... [WITH option [, option] ...]
            var parts = Rewriter.Args(t, i, t.Count);
            foreach (var (a, b) in parts)
            {
                int e = b, w = t.FindIndex(a, b - a, x => x.Is("WITH"));
                if (w >= 0) e = w;
                if (e > a + 2 && t[a + 1].IsOp("=") && (t[a].Is("DISK") || t[a].Is("TAPE") || t[a].Is("URL")))
                    st.Disks.Add(Convert.ToString(s.Eval(t.GetRange(a + 2, e - a - 2), f)));
                else if (e > a && w < 0) Option(s, f, t, a, e, st);
                if (w >= 0) Option(s, f, t, w + 1, b, st);
            }
            if (st.Disks.Count == 0) throw new SqlError(3206, "No entry in sysdevices for backup device. Update sysdevices and rerun statement.");
            return st;
        }

        static void Option(Session s, Frame f, List<Tok> t, int a, int b, Stmt st)
        {
            if (b <= a) return;
            if (b > a + 2 && t[a + 1].IsOp("=")) st.With[t[a].U] = s.Eval(t.GetRange(a + 2, b - a - 2), f);
            else st.With[t[a].U] = true;
        }

        static string DbFile(string db) => Session.DbFile(db) ?? throw new SqlError(911, "Database '" + db + "' does not exist. Make sure that the name is entered correctly.");
        static string LastFull(string db) => Path.Combine(Program.DataDir, db + ".lastfull");

        static void Backup(Stmt st)
        {
            var src = DbFile(st.Db);
            bool diff = st.With.ContainsKey("DIFFERENTIAL");
            string baseId = "-";
            if (diff)
            {
                if (!File.Exists(LastFull(st.Db)))
                    throw new SqlError(3035, "Cannot perform a differential backup for database \"" + st.Db + "\", because a current database backup does not exist. Perform a full database backup by reissuing BACKUP DATABASE, omitting the WITH DIFFERENTIAL option.");
                baseId = File.ReadAllText(LastFull(st.Db)).Trim();
            }
            var data = Copy(src);
            string id = Guid.NewGuid().ToString("N"), sum = Sum(data);
            int n = st.Disks.Count; long chunk = (data.LongLength + n - 1) / Math.Max(n, 1);
            for (int k = 0; k < n; k++)
            {
                long from = Math.Min(k * chunk, data.LongLength), len = Math.Min(chunk, data.LongLength - from);
                var head = Magic + "|db=" + st.Db + "|type=" + (diff ? "DIFFERENTIAL" : "FULL") + "|id=" + id + "|base=" + baseId
                           + "|stripe=" + k + "|stripes=" + n + "|length=" + data.LongLength + "|sha256=" + sum
                           + "|date=" + DateTime.Now.ToString("s") + "|name=" + Convert.ToString(st.With.TryGetValue("NAME", out var nm) ? nm : "").Replace("|", "/").Replace("\n", " ") + "\n";
                try
                {
                    using (var fs = new FileStream(st.Disks[k], FileMode.Create, FileAccess.Write))
                    {
                        var hb = Encoding.UTF8.GetBytes(head);
                        fs.Write(hb, 0, hb.Length);
                        fs.Write(data, (int)from, (int)len);
                    }
                }
                catch (Exception e) when (e is IOException || e is UnauthorizedAccessException)
                {
                    throw new SqlError(3201, "Cannot open backup device '" + st.Disks[k] + "'. Operating system error: " + e.Message);
                }
            }
            if (!diff && !st.With.ContainsKey("COPY_ONLY")) File.WriteAllText(LastFull(st.Db), id);
        }

        static void Restore(Stmt st)
        {
            var (h, data) = Read(st.Disks);
            bool diff = h["type"] == "DIFFERENTIAL";
            if (diff && (!restoring.TryGetValue(st.Db, out var prev) || prev != h["base"]))
                throw new SqlError(3117, "The log or differential backup cannot be restored because no files are ready to rollforward.");
            var target = Session.DbFile(st.Db) ?? Path.Combine(Program.DataDir, st.Db + ".db");
            var tmp = Path.Combine(Program.DataDir, "restore-" + Guid.NewGuid().ToString("N") + ".tmp");
            try
            {
                File.WriteAllBytes(tmp, data);
                using (var from = new SqliteConnection("Data Source=" + tmp + ";Pooling=False"))
                using (var to = new SqliteConnection("Data Source=" + target + ";Pooling=False;Default Timeout=30"))
                {
                    from.Open(); to.Open();
                    from.BackupDatabase(to);
                    Catalog.Reload(st.Db, to);
                }
            }
            finally { foreach (var x in new[] { tmp, tmp + "-wal", tmp + "-shm" }) if (File.Exists(x)) File.Delete(x); }
            if (!diff) File.WriteAllText(LastFull(st.Db), h["id"]);
            if (st.With.ContainsKey("NORECOVERY")) restoring[st.Db] = diff ? h["base"] : h["id"];
            else restoring.Remove(st.Db);
        }

        // Reads the stripes of one backup set from the devices, in stripe order, and checks them whole.
        static (Header, byte[]) Read(List<string> disks)
        {
            var heads = new List<(Header h, string path)>();
            foreach (var d in disks)
            {
                if (!File.Exists(d)) throw new SqlError(3201, "Cannot open backup device '" + d + "'. Operating system error 2(The system cannot find the file specified.).");
                var h = ReadHeader(d) ?? throw new SqlError(3241, "The media family on device '" + d + "' is incorrectly formed. SQL Server cannot process this media family.");
                heads.Add((h, d));
            }
            var first = heads[0].h;
            int n = int.Parse(first["stripes"]);
            if (heads.Any(x => x.h["id"] != first["id"]) || heads.Select(x => x.h["stripe"]).Distinct().Count() != heads.Count)
                throw new SqlError(3227, "The volume on device '" + heads.Last().path + "' is a duplicate of stripe or belongs to another media set.");
            if (heads.Count != n)
                throw new SqlError(3132, "The media set has " + n + " media families but only " + heads.Count + " are provided. All members must be provided.");
            var ms = new MemoryStream();
            foreach (var (h, path) in heads.OrderBy(x => int.Parse(x.h["stripe"])))
                using (var fs = File.OpenRead(path)) { fs.Position = h.Offset; fs.CopyTo(ms); }
            var data = ms.ToArray();
            if (data.LongLength != long.Parse(first["length"]) || Sum(data) != first["sha256"])
                throw new SqlError(3189, "Damage to the backup set was detected.");
            return (first, data);
        }

        static Header ReadHeader(string path)
        {
            using (var fs = File.OpenRead(path))
            {
                var line = new List<byte>(); int b;
                while ((b = fs.ReadByte()) >= 0 && b != '\n' && line.Count < 4096) line.Add((byte)b);
                var text = Encoding.UTF8.GetString(line.ToArray()).Split('|');
                if (b != '\n' || text[0] != Magic) return null;
                var h = new Header { Offset = fs.Position };
                foreach (var kv in text.Skip(1)) { int e = kv.IndexOf('='); if (e > 0) h.V[kv.Substring(0, e)] = kv.Substring(e + 1); }
                return h;
            }
        }

        // A consistent copy of the database file through SQLite's online backup.
        static byte[] Copy(string src)
        {
            var tmp = Path.Combine(Program.DataDir, "backup-" + Guid.NewGuid().ToString("N") + ".tmp");
            try
            {
                using (var from = new SqliteConnection("Data Source=" + src + ";Pooling=False;Default Timeout=30"))
                using (var to = new SqliteConnection("Data Source=" + tmp + ";Pooling=False"))
                {
                    from.Open(); to.Open();
                    from.BackupDatabase(to);
                }
                return File.ReadAllBytes(tmp);
            }
            finally { foreach (var x in new[] { tmp, tmp + "-wal", tmp + "-shm" }) if (File.Exists(x)) File.Delete(x); }
        }

        static string Sum(byte[] data) { using (var sha = SHA256.Create()) return BitConverter.ToString(sha.ComputeHash(data)).Replace("-", ""); }
    }
}
