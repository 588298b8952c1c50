// Stand-in for SQL Server: the TDS side (packets, pre-login, login7, SQL batches, RPC, transaction requests, tokens).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace SqlServerStandIn
{
    public class TdsType
    {
        public byte Type; public int Len; public byte Prec, Scale;
        public bool Plp => Type == 0xF1 || Len == 0xFFFF && (Type == 0xE7 || Type == 0xA7 || Type == 0xA5 || Type == 0xEF || Type == 0xAF || Type == 0xAD);
        public TdsType(byte t, int len, byte p = 0, byte s = 0) { Type = t; Len = len; Prec = p; Scale = s; }
        public bool IsText => Type == 0xF1 || Type == 0xE7 || Type == 0xA7 || Type == 0xEF || Type == 0xAF || Type == 0x63 || Type == 0x23;
        public bool IsBinary => Type == 0xA5 || Type == 0xAD || Type == 0x22;
        public bool IsDate => Type == 0x6F || Type == 0x28 || Type == 0x2A || Type == 0x3D || Type == 0x3A;
        public bool IsInt => Type == 0x26 || Type == 0x30 || Type == 0x34 || Type == 0x38 || Type == 0x7F;
        public bool IsFloat => Type == 0x6D || Type == 0x3E || Type == 0x3B;
        public bool IsDecimal => Type == 0x6A || Type == 0x6C || Type == 0x6E || Type == 0x3C || Type == 0x7A;
        public bool IsBit => Type == 0x68 || Type == 0x32;
        public bool IsGuid => Type == 0x24;
    }

    public class Param { public string Name; public TdsType Type; public object Value; public bool Output; }

    public interface IResults
    {
        void ResultSet(string[] names, string[] decl, List<object[]> rows);
        void Count(long n);
        void DbChanged(string nv, string ov);
    }

    public class SqlError : Exception
    {
        public int Number; public byte Class;
        public SqlError(int number, string msg, byte cls = 16) : base(msg) { Number = number; Class = cls; }
    }

    public class TdsConnection : IResults
    {
        public Stream Stream;
        readonly Session session = new Session();
        MemoryStream outBuf = new MemoryStream(); BinaryWriter w;
        int packetSize = 4096; bool inProc;
        static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
        static readonly Encoding U = Encoding.Unicode;

        public TdsConnection(Stream s) { Stream = s; w = new BinaryWriter(outBuf); }

        public static byte[] ReadExact(Stream s, int n)
        {
            var b = new byte[n]; int o = 0;
            while (o < n) { int r = s.Read(b, o, n - o); if (r <= 0) throw new EndOfStreamException(); o += r; }
            return b;
        }

        byte[] ReadMessage(out byte type, out byte status)
        {
            var ms = new MemoryStream(); type = 0; status = 0;
            while (true)
            {
                var h = ReadExact(Stream, 8);
                type = h[0]; status |= h[1];
                int len = ((h[2] << 8) | h[3]) - 8;
                ms.Write(ReadExact(Stream, len), 0, len);
                if ((h[1] & 1) != 0) return ms.ToArray();
            }
        }

        void Send()
        {
            var data = outBuf.ToArray(); int max = packetSize - 8, o = 0; byte id = 1;
            do
            {
                int n = Math.Min(max, data.Length - o);
                var h = new byte[] { 4, (byte)(o + n >= data.Length ? 1 : 0), (byte)((n + 8) >> 8), (byte)(n + 8), 0, 0x33, id++, 0 };
                Stream.Write(h, 0, 8); Stream.Write(data, o, n); o += n;
            } while (o < data.Length);
            Stream.Flush();
            outBuf.SetLength(0);
        }

        // Pre-login: returns true when the client asks for encryption (the caller then runs TLS).
        public bool PreLogin()
        {
            var m = ReadMessage(out byte type, out _);
            if (type != 0x12) throw new IOException("expected pre-login");
            byte enc = 2; int i = 0;
            while (m[i] != 0xFF)
            {
                int off = (m[i + 1] << 8) | m[i + 2];
                if (m[i] == 1) enc = m[off];
                i += 5;
            }
            // When the client sends 0 (encryption off), this stub replies 2 (not supported), so
            // the whole session runs without TLS. SQL Server replies 0 in that case and still
            // encrypts the login packet.
            bool tls = enc == 1 || enc == 3;
            var opts = new List<(byte, byte[])> { (0, new byte[] { 16, 0, 0x10, 0x00, 0, 0 }), (1, new[] { tls ? (byte)1 : (byte)2 }), (2, new byte[] { 0 }), (3, new byte[0]), (4, new byte[] { 0 }) };
            int pos = opts.Count * 5 + 1;
            foreach (var (k, v) in opts) { w.Write(k); w.Write((byte)(pos >> 8)); w.Write((byte)pos); w.Write((byte)(v.Length >> 8)); w.Write((byte)v.Length); pos += v.Length; }
            w.Write((byte)0xFF);
            foreach (var (_, v) in opts) w.Write(v);
            Send();
            return tls;
        }

        public void Run()
        {
            while (true)
            {
                var m = ReadMessage(out byte type, out byte status);
                try
                {
                    if ((status & 0x18) != 0) { session.Reset((status & 0x10) == 0); EnvChange(18, new byte[0], new byte[0]); }
                    switch (type)
                    {
                        case 0x10: Login(m); break;
                        case 0x01: Batch(m); break;
                        case 0x03: Rpc(m); break;
                        case 0x0E: Tm(m); break;
                        case 0x06: Done(0xFD, 0x20, 0); break;
                        default: throw new SqlError(50000, "unsupported request " + type);
                    }
                }
                catch (SqlError e) { if (Environment.GetEnvironmentVariable("SQLSTANDIN_TRACE") != null) Console.Error.WriteLine(e); Error(e); Done(inProc ? 0xFE : 0xFD, 2, 0); }
                catch (Exception e) when (!(e is IOException)) { Console.Error.WriteLine(e); Error(new SqlError(50000, e.Message)); Done(0xFD, 2, 0); }
                inProc = false;
                Send();
            }
        }

        static int Skip(byte[] m) => BitConverter.ToInt32(m, 0); // ALL_HEADERS total length

        void Login(byte[] m)
        {
            packetSize = BitConverter.ToInt32(m, 8);
            if (packetSize < 512 || packetSize > 32767) packetSize = 4096;
            string F(int idx) { int off = BitConverter.ToUInt16(m, 36 + idx * 4), len = BitConverter.ToUInt16(m, 38 + idx * 4); return U.GetString(m, off, len * 2); }
            string db = F(8); // ibDatabase
            // The user name and password in the login record are never checked here, so any
            // credentials are accepted unless opening the database fails. SQL Server authenticates
            // them and rejects bad ones with error 18456.
            try { session.Login(string.IsNullOrEmpty(db) ? "master" : db); }
            catch (SqlError e) { Error(e); throw new SqlError(18456, "Login failed for user '" + F(1) + "'.", 14); }
            EnvChange(1, session.Db, "master");
            EnvChange(7, Collation, new byte[0]);
            EnvChange(4, packetSize.ToString(), packetSize.ToString());
            var prog = "Microsoft SQL Server";
            w.Write((byte)0xAD); w.Write((ushort)(1 + 4 + 1 + prog.Length * 2 + 4));
            // The LOGINACK always reports the same fixed TDS version and server version, whatever
            // version the client asked for. SQL Server negotiates the TDS version from the one the
            // client requests.
            w.Write((byte)1); w.Write(new byte[] { 0x74, 0, 0, 4 }); BVar(prog); w.Write(new byte[] { 16, 0, 0, 1 });
            Done(0xFD, 0, 0);
        }

        void Batch(byte[] m)
        {
            int h = Skip(m);
            string sql = U.GetString(m, h, m.Length - h);
            session.ExecBatch(sql, this);
            Done(0xFD, 0, 0);
        }

        void Tm(byte[] m)
        {
            int h = Skip(m); int req = BitConverter.ToUInt16(m, h);
            // Every transaction gets the same fixed descriptor of 1, where SQL Server gives each
            // transaction its own descriptor. Only begin (5), commit (7) and rollback (8) do
            // anything here, and any other request just gets a DONE. The transaction name and
            // isolation level in the begin request are ignored.
            var id = BitConverter.GetBytes(1L);
            if (req == 5) { session.BeginTran(); EnvChange(8, id, new byte[0]); }
            else if (req == 7) { session.Commit(); EnvChange(9, new byte[0], id); }
            else if (req == 8) { session.Rollback(); EnvChange(10, new byte[0], id); }
            Done(0xFD, 0, 0);
        }

        void Rpc(byte[] m)
        {
            int p = Skip(m);
            while (p < m.Length)
            {
                string name; int nl = BitConverter.ToUInt16(m, p); p += 2;
                // Procedure id 10 is the only id given a name; any other id becomes "#" plus the
                // number and is passed on unchanged. SQL Server maps a whole set of system
                // procedure ids to their procedures.
                if (nl == 0xFFFF) { int id = BitConverter.ToUInt16(m, p); p += 2; name = id == 10 ? "sp_executesql" : "#" + id; }
                else { name = U.GetString(m, p, nl * 2); p += nl * 2; }
                p += 2; // option flags
                var ps = new List<Param>();
                while (p < m.Length && m[p] != 0x80 && m[p] != 0xFF && m[p] != 0xFE)
                {
                    int l = m[p++]; var pr = new Param { Name = U.GetString(m, p, l * 2) }; p += l * 2;
                    pr.Output = (m[p++] & 1) != 0;
                    pr.Type = ReadTypeInfo(m, ref p);
                    pr.Value = ReadValue(m, ref p, pr.Type);
                    ps.Add(pr);
                }
                inProc = true;
                int rc = 0; List<Param> outs;
                if (name == "sp_executesql")
                {
                    var stmt = Convert.ToString(ps[0].Value);
                    outs = session.ExecSql(stmt, ps.Skip(ps.Count > 1 && ps[1].Name == "" || ps.Count > 1 && ps[1].Name.Equals("@params", StringComparison.OrdinalIgnoreCase) ? 2 : 1).ToList(), this);
                }
                else outs = session.ExecProcRpc(name, ps, this, out rc);
                var udf = outs.FirstOrDefault(o => o.Name == "");
                if (udf != null)
                {
                    var v = udf.Value is DBNull ? null : udf.Value;
                    w.Write((byte)0xAC); w.Write((ushort)0); BVar(""); w.Write((byte)2); w.Write(0); w.Write((ushort)1);
                    WriteTypeInfo(udf.Type); WriteValue(udf.Type, Values.To(v, udf.Type));
                }
                else { w.Write((byte)0x79); w.Write(rc); }
                ushort ord = 0;
                foreach (var o in ps)
                {
                    if (o.Output)
                    {
                        var v = outs.FirstOrDefault(x => x.Name.Equals(o.Name, StringComparison.OrdinalIgnoreCase))?.Value;
                        var t = OutType(o.Type);
                        w.Write((byte)0xAC); w.Write(ord); BVar(o.Name); w.Write((byte)1); w.Write(0); w.Write((ushort)1);
                        WriteTypeInfo(t); WriteValue(t, Values.To(v, t));
                    }
                    ord++;
                }
                bool more = p < m.Length; if (more) p++;
                Done(0xFE, more ? 1 : 0, 0);
            }
        }

        static TdsType OutType(TdsType t)
        {
            if (t.IsText) return new TdsType(0xE7, 0xFFFF);
            if (t.IsBinary) return new TdsType(0xA5, 0xFFFF);
            // Output parameters of every date and time type are returned as datetime, which keeps
            // only about 1/300-second precision. Integers come back as intn, float and real as
            // 8-byte floats, and text as nvarchar(max). SQL Server returns each output parameter
            // in its declared type.
            if (t.IsDate) return new TdsType(0x6F, 8);
            if (t.Type == 0x7F) return new TdsType(0x26, 8);
            if (t.Type == 0x38 || t.Type == 0x34 || t.Type == 0x30) return new TdsType(0x26, t.Len);
            if (t.IsFloat) return new TdsType(0x6D, 8);
            if (t.Type == 0x6E) return new TdsType(0x6E, 8);
            if (t.Type == 0x32) return new TdsType(0x68, 1);
            return t;
        }

        // ---- reading parameter types and values ----
        static TdsType ReadTypeInfo(byte[] m, ref int p)
        {
            byte t = m[p++];
            switch (t)
            {
                case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24: return new TdsType(t, m[p++]);
                case 0x6A: case 0x6C: { var r = new TdsType(t, m[p], m[p + 1], m[p + 2]); p += 3; return r; }
                case 0x30: return new TdsType(t, 1); case 0x34: return new TdsType(t, 2); case 0x38: return new TdsType(t, 4);
                case 0x7F: return new TdsType(t, 8); case 0x3E: return new TdsType(t, 8); case 0x32: return new TdsType(t, 1);
                case 0x28: return new TdsType(t, 3);
                case 0x29: case 0x2A: case 0x2B: return new TdsType(t, 0, 0, m[p++]);
                case 0xE7: case 0xA7: case 0xEF: case 0xAF: { var r = new TdsType(t, BitConverter.ToUInt16(m, p)); p += 7; return r; }
                case 0xA5: case 0xAD: { var r = new TdsType(t, BitConverter.ToUInt16(m, p)); p += 2; return r; }
                case 0x63: case 0x23: { var r = new TdsType(t, BitConverter.ToInt32(m, p)); p += 9; return r; }
                case 0x22: { var r = new TdsType(t, BitConverter.ToInt32(m, p)); p += 4; return r; }
                case 0xF1: if (m[p++] != 0) throw new SqlError(50000, "typed XML parameters are not supported"); return new TdsType(t, 0xFFFF);
                default: throw new SqlError(50000, "unsupported parameter type 0x" + t.ToString("X2"));
            }
        }

        static object ReadValue(byte[] m, ref int p, TdsType t)
        {
            byte[] data;
            if (t.Plp)
            {
                ulong total = BitConverter.ToUInt64(m, p); p += 8;
                if (total == ulong.MaxValue) return null;
                var ms = new MemoryStream();
                while (true) { int cl = BitConverter.ToInt32(m, p); p += 4; if (cl == 0) break; ms.Write(m, p, cl); p += cl; }
                data = ms.ToArray();
            }
            else if (t.Type == 0xE7 || t.Type == 0xA7 || t.Type == 0xEF || t.Type == 0xAF || t.Type == 0xA5 || t.Type == 0xAD)
            {
                int l = BitConverter.ToUInt16(m, p); p += 2; if (l == 0xFFFF) return null;
                data = m.Skip(p).Take(l).ToArray(); p += l;
            }
            else if (t.Type == 0x63 || t.Type == 0x23 || t.Type == 0x22)
            {
                int l = BitConverter.ToInt32(m, p); p += 4; if (l == -1) return null;
                data = m.Skip(p).Take(l).ToArray(); p += l;
            }
            else if (t.Type == 0x30 || t.Type == 0x34 || t.Type == 0x38 || t.Type == 0x7F || t.Type == 0x3E || t.Type == 0x32)
            { data = m.Skip(p).Take(t.Len).ToArray(); p += t.Len; }
            else
            {
                int l = m[p++]; if (l == 0) return null;
                data = m.Skip(p).Take(l).ToArray(); p += l;
            }
            switch (t.Type)
            {
                case 0xE7: case 0xEF: case 0x63: return U.GetString(data);
                case 0xF1: return U.GetString(data).TrimStart('\uFEFF');
                case 0xA7: case 0xAF: case 0x23: return Encoding.GetEncoding(1252).GetString(data);
                case 0xA5: case 0xAD: case 0x22: return data;
                case 0x26: case 0x30: case 0x34: case 0x38: case 0x7F:
                    return data.Length == 1 ? data[0] : data.Length == 2 ? BitConverter.ToInt16(data, 0) : data.Length == 4 ? BitConverter.ToInt32(data, 0) : BitConverter.ToInt64(data, 0);
                case 0x68: case 0x32: return data[0] != 0 ? 1L : 0L;
                case 0x6D: case 0x3E: return data.Length == 4 ? BitConverter.ToSingle(data, 0) : BitConverter.ToDouble(data, 0);
                case 0x6E: return data.Length == 4 ? BitConverter.ToInt32(data, 0) / 10000m : (((long)BitConverter.ToInt32(data, 0) << 32) | BitConverter.ToUInt32(data, 4)) / 10000m;
                case 0x6F:
                    if (data.Length == 4) return new DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(data, 0)).AddMinutes(BitConverter.ToUInt16(data, 2));
                    return new DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(data, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(data, 4) / 0.3));
                case 0x24: return new Guid(data);
                case 0x6A: case 0x6C:
                    {
                        var b = new byte[12]; Array.Copy(data, 1, b, 0, Math.Min(12, data.Length - 1));
                        return new decimal(BitConverter.ToInt32(b, 0), BitConverter.ToInt32(b, 4), BitConverter.ToInt32(b, 8), data[0] == 0, t.Scale);
                    }
                case 0x28: return new DateTime(1, 1, 1).AddDays(data[0] | data[1] << 8 | data[2] << 16);
                case 0x2A: case 0x29:
                    {
                        int tl = t.Type == 0x29 ? data.Length : data.Length - 3; long ticks = 0;
                        for (int i = tl - 1; i >= 0; i--) ticks = ticks << 8 | data[i];
                        for (int i = t.Scale; i < 7; i++) ticks *= 10;
                        var d = t.Type == 0x29 ? new DateTime(1900, 1, 1) : new DateTime(1, 1, 1).AddDays(data[tl] | data[tl + 1] << 8 | data[tl + 2] << 16);
                        return d.AddTicks(ticks);
                    }
                default: throw new SqlError(50000, "unsupported parameter type");
            }
        }

        // ---- writing tokens ----
        void BVar(string s) { w.Write((byte)s.Length); w.Write(U.GetBytes(s)); }
        void UsVar(string s) { w.Write((ushort)s.Length); w.Write(U.GetBytes(s)); }

        void EnvChange(byte type, string nv, string ov)
        {
            w.Write((byte)0xE3); w.Write((ushort)(3 + (nv.Length + ov.Length) * 2)); w.Write(type); BVar(nv); BVar(ov);
        }
        void EnvChange(byte type, byte[] nv, byte[] ov)
        {
            w.Write((byte)0xE3); w.Write((ushort)(3 + nv.Length + ov.Length)); w.Write(type);
            w.Write((byte)nv.Length); w.Write(nv); w.Write((byte)ov.Length); w.Write(ov);
        }
        public void DbChanged(string nv, string ov) => EnvChange(1, nv, ov);

        void Done(int token, int status, long count, ushort cmd = 0xC1)
        {
            w.Write((byte)token); w.Write((ushort)status); w.Write(cmd); w.Write(count);
        }

        void Error(SqlError e)
        {
            var msg = e.Message; var srv = "STANDIN";
            w.Write((byte)0xAA); w.Write((ushort)(4 + 1 + 1 + 2 + msg.Length * 2 + 1 + srv.Length * 2 + 1 + 4));
            w.Write(e.Number); w.Write((byte)1); w.Write(e.Class); UsVar(msg); BVar(srv); w.Write((byte)0); w.Write(1);
        }

        public void Count(long n) => Done(inProc ? 0xFF : 0xFD, 0x11, n, 0xC5);

        public void ResultSet(string[] names, string[] decl, List<object[]> rows)
        {
            var types = new TdsType[names.Length];
            // Column types are inferred from the declared type text and the row values, and each
            // column's flags are the fixed value 0x0009. SQL Server describes each column from its
            // actual type and properties.
            for (int c = 0; c < names.Length; c++) types[c] = Values.Choose(decl[c], rows.Select(r => r[c]));
            w.Write((byte)0x81); w.Write((ushort)names.Length);
            for (int c = 0; c < names.Length; c++)
            {
                w.Write(0); w.Write((ushort)0x0009); WriteTypeInfo(types[c]); BVar(names[c] ?? "");
            }
            foreach (var r in rows)
            {
                w.Write((byte)0xD1);
                for (int c = 0; c < names.Length; c++) WriteValue(types[c], Values.To(r[c], types[c]));
            }
            Done(inProc ? 0xFF : 0xFD, 0x11, rows.Count);
        }

        void WriteTypeInfo(TdsType t)
        {
            w.Write(t.Type);
            switch (t.Type)
            {
                case 0xE7: w.Write((ushort)t.Len); w.Write(Collation); break;
                case 0xA5: w.Write((ushort)t.Len); break;
                case 0x6A: w.Write((byte)17); w.Write(t.Prec); w.Write(t.Scale); break;
                default: w.Write((byte)t.Len); break;
            }
        }

        void WriteValue(TdsType t, object v)
        {
            if (t.Type == 0xE7 || t.Type == 0xA5)
            {
                byte[] d = v == null ? null : v as byte[] ?? U.GetBytes((string)v);
                if (!t.Plp) { if (d == null) w.Write((ushort)0xFFFF); else { w.Write((ushort)d.Length); w.Write(d); } return; }
                if (d == null) { w.Write(ulong.MaxValue); return; }
                w.Write((ulong)d.Length); if (d.Length > 0) { w.Write(d.Length); w.Write(d); } w.Write(0); return;
            }
            if (v == null) { w.Write((byte)0); return; }
            switch (t.Type)
            {
                case 0x26:
                    w.Write((byte)t.Len); long l = (long)v;
                    if (t.Len == 1) w.Write((byte)l); else if (t.Len == 2) w.Write((short)l); else if (t.Len == 4) w.Write((int)l); else w.Write(l);
                    break;
                case 0x68: w.Write((byte)1); w.Write((bool)v ? (byte)1 : (byte)0); break;
                case 0x6D: w.Write((byte)8); w.Write((double)v); break;
                case 0x6E: { w.Write((byte)8); long x = (long)Math.Round((decimal)v * 10000m); w.Write((int)(x >> 32)); w.Write((uint)x); break; }
                case 0x6F:
                    {
                        var d = (DateTime)v; var b = new DateTime(1900, 1, 1);
                        w.Write((byte)8); w.Write((d.Date - b).Days); w.Write((uint)Math.Round((d - d.Date).TotalMilliseconds * 0.3)); break;
                    }
                case 0x24: w.Write((byte)16); w.Write(((Guid)v).ToByteArray()); break;
                case 0x6A:
                    {
                        decimal d = Math.Round((decimal)v, t.Scale); decimal s = d; for (int i = 0; i < t.Scale; i++) s *= 10;
                        var bits = decimal.GetBits(decimal.Truncate(Math.Abs(s)));
                        w.Write((byte)17); w.Write(d < 0 ? (byte)0 : (byte)1); w.Write(bits[0]); w.Write(bits[1]); w.Write(bits[2]); w.Write(0); break;
                    }
                default: throw new SqlError(50000, "cannot write type " + t.Type);
            }
        }
    }

    // Value conversions between SQLite's storage classes and the TDS types.
    public static class Values
    {
        public static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
        public const string DateFmt = "yyyy-MM-dd HH:mm:ss.fff";

        // What a value from the client or from a typed variable becomes in SQLite.
        public static object Norm(object v)
        {
            switch (v)
            {
                case null: case DBNull _: return null;
                case bool b: return b ? 1L : 0L;
                case byte _: case short _: case int _: case long _: case sbyte _: case ushort _: case uint _: return Convert.ToInt64(v);
                case float _: case double _: case decimal _: return Convert.ToDouble(v);
                case DateTime d: return d.ToString(DateFmt, Inv);
                case Guid g: return g.ToString().ToUpperInvariant();
                default: return v;
            }
        }

        public static bool TryDate(object v, out DateTime d)
        {
            d = default;
            if (v is string s) return DateTime.TryParse(s, Inv, DateTimeStyles.None, out d) || DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, out d);
            if (v is double || v is long) { d = new DateTime(1900, 1, 1).AddDays(Convert.ToDouble(v)); return true; }
            return false;
        }

        static bool IsoDate(object v) => v is string s && s.Length >= 19 && s.Length <= 23 && s[4] == '-' && s[7] == '-' && s[10] == ' ' && s[13] == ':' && DateTime.TryParse(s, Inv, DateTimeStyles.None, out _);

        public static TdsType Choose(string decl, IEnumerable<object> values)
        {
            decl = (decl ?? "").ToLowerInvariant(); var vals = values.Where(v => v != null && !(v is DBNull)).ToList();
            TdsType t = null; int paren = decl.IndexOf('('); string baseName = (paren < 0 ? decl : decl.Substring(0, paren)).Trim();
            switch (baseName)
            {
                case "int": case "integer": t = new TdsType(0x26, vals.All(v => !(v is long l) || (l >= int.MinValue && l <= int.MaxValue)) ? 4 : 8); break;
                case "bigint": t = new TdsType(0x26, 8); break;
                case "smallint": t = new TdsType(0x26, 2); break;
                case "tinyint": t = new TdsType(0x26, 1); break;
                case "bit": t = new TdsType(0x68, 1); break;
                case "float": case "real": case "double": t = new TdsType(0x6D, 8); break;
                case "money": case "smallmoney": t = new TdsType(0x6E, 8); break;
                case "decimal": case "numeric":
                    {
                        byte sc = 0; var m = System.Text.RegularExpressions.Regex.Match(decl, @",\s*(\d+)");
                        if (m.Success) sc = byte.Parse(m.Groups[1].Value); else foreach (var v in vals) { var s = Convert.ToString(v, Inv); int i = s.IndexOf('.'); if (i >= 0) sc = (byte)Math.Max(sc, Math.Min(10, s.Length - i - 1)); }
                        t = new TdsType(0x6A, 17, 38, sc); break;
                    }
                // Declared date, time, datetime2 and smalldatetime columns are all sent as
                // datetime. This loses datetime2 and time precision beyond milliseconds, and date
                // values gain a midnight time. SQL Server sends each of these in its own TDS type.
                case "datetime": case "date": case "smalldatetime": case "datetime2": case "time": t = new TdsType(0x6F, 8); break;
                case "uniqueidentifier": t = new TdsType(0x24, 16); break;
                case "varbinary": case "binary": case "image": case "blob": case "timestamp": case "rowversion": t = new TdsType(0xA5, vals.Any(v => v is byte[] b && b.Length > 8000) || baseName == "image" || decl.Contains("-1") ? 0xFFFF : 8000); break;
            }
            if (t == null && !IsTextDecl(baseName) && vals.Count > 0)
            {
                if (vals.All(v => v is long)) t = new TdsType(0x26, vals.All(v => (long)v >= int.MinValue && (long)v <= int.MaxValue) ? 4 : 8);
                else if (vals.All(v => v is long || v is double)) t = new TdsType(0x6D, 8);
                else if (vals.All(v => v is byte[])) t = new TdsType(0xA5, 0xFFFF);
                else if (vals.All(IsoDate)) t = new TdsType(0x6F, 8);
            }
            if (t != null && vals.All(v => Fits(v, t))) return t;
            // Char, varchar and text columns are all sent as nvarchar, using the one fixed
            // collation. Any value that fails the chosen type also falls back to nvarchar. SQL
            // Server sends varchar and char columns in their own non-Unicode types with the
            // column's collation.
            return new TdsType(0xE7, vals.Any(v => Convert.ToString(v, Inv).Length > 4000) || decl.Contains("-1") ? 0xFFFF : 8000);
        }

        static bool IsTextDecl(string b) => b.Contains("char") || b.Contains("text") || b == "xml" || b == "sysname";

        static bool Fits(object v, TdsType t) { try { To(v, t); return true; } catch { return false; } }

        // A SQLite value as the CLR value WriteValue expects for the type.
        public static object To(object v, TdsType t)
        {
            if (v == null || v is DBNull) return null;
            if (t.IsText || t.Type == 0xE7) return v is double d ? d.ToString("R", Inv) : v is byte[] b ? Encoding.UTF8.GetString(b) : v is DateTime dt ? dt.ToString(DateFmt, Inv) : Convert.ToString(v, Inv);
            if (t.IsBinary) return v is byte[] ? v : Encoding.UTF8.GetBytes(Convert.ToString(v, Inv));
            if (t.IsInt) return v is string s ? long.Parse(s.Trim(), Inv) : v is double d2 ? (long)d2 : Convert.ToInt64(v);
            if (t.IsBit) return v is string s2 ? (s2.Equals("true", StringComparison.OrdinalIgnoreCase) || s2 != "0" && !s2.Equals("false", StringComparison.OrdinalIgnoreCase)) : Convert.ToDouble(v) != 0;
            if (t.IsFloat) return Convert.ToDouble(v, Inv);
            if (t.IsDecimal) return v is double d3 ? (decimal)d3 : Convert.ToDecimal(v, Inv);
            if (t.IsDate) { if (v is DateTime) return v; if (TryDate(v, out var x)) return x; throw new FormatException(); }
            if (t.IsGuid) return v is Guid ? v : v is byte[] g ? new Guid(g) : Guid.Parse(Convert.ToString(v));
            return v;
        }
    }
}
