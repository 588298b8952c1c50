// Stand-in for SQL Server: a small TDS server on 127.0.0.1 that hands the work on to SQLite (one file per database).
// Usage: mono SqlServer.exe PORT DATAFOLDER
using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Security;
using System.Net.Sockets;
using System.Security.Authentication;
using System.Security.Cryptography.X509Certificates;
using System.Threading;

namespace SqlServerStandIn
{
    public static class Program
    {
        public static string DataDir;
        static X509Certificate2 cert;

        public static int Main(string[] args)
        {
            if (args.Length < 2) { Console.Error.WriteLine("usage: SqlServer.exe PORT DATAFOLDER"); return 2; }
            SQLitePCL.raw.SetProvider(new SQLitePCL.SQLite3Provider_e_sqlite3());
            DataDir = Path.GetFullPath(args[1]);
            Directory.CreateDirectory(DataDir);
            // The listener binds to loopback only and serves only this port, so unlike SQL Server
            // it takes no remote clients and has no instance-name lookup through SQL Browser.
            var l = new TcpListener(IPAddress.Loopback, int.Parse(args[0]));
            l.Start();
            Console.WriteLine("listening on 127.0.0.1:" + args[0]);
            while (true)
            {
                var c = l.AcceptTcpClient();
                new Thread(() => Serve(c)) { IsBackground = true }.Start();
            }
        }

        // A self-signed certificate made with openssl at first use, for the TLS exchange inside pre-login.
        static X509Certificate2 Cert()
        {
            lock (typeof(Program))
            {
                if (cert != null) return cert;
                string pfx = Path.Combine(DataDir, "standin.pfx");
                if (!File.Exists(pfx))
                {
                    string key = Path.Combine(DataDir, "standin.key"), crt = Path.Combine(DataDir, "standin.crt");
                    Run("req -x509 -newkey rsa:2048 -nodes -days 3650 -subj /CN=localhost -keyout \"" + key + "\" -out \"" + crt + "\"");
                    Run("pkcs12 -export -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1 -passout pass:standin -inkey \"" + key + "\" -in \"" + crt + "\" -out \"" + pfx + "\"");
                }
                return cert = new X509Certificate2(pfx, "standin", X509KeyStorageFlags.Exportable);
            }
        }

        static void Run(string a)
        {
            var p = Process.Start(new ProcessStartInfo("openssl", a) { UseShellExecute = false, RedirectStandardError = true });
            p.StandardError.ReadToEnd(); p.WaitForExit();
        }

        static void Serve(TcpClient c)
        {
            try
            {
                c.NoDelay = true;
                Stream net = c.GetStream();
                var conn = new TdsConnection(net);
                if (conn.PreLogin())
                {
                    var wrap = new PreLoginTlsStream(net);
                    var ssl = new SslStream(wrap, false);
                    ssl.AuthenticateAsServer(Cert(), false, SslProtocols.Tls12 | SslProtocols.Tls11 | SslProtocols.Tls, false);
                    wrap.Handshaking = false;
                    conn.Stream = ssl;
                }
                conn.Run();
            }
            catch (Exception e) { if (!(e is IOException || e is ObjectDisposedException || e is EndOfStreamException)) Console.Error.WriteLine(e); }
            finally { c.Close(); }
        }
    }

    // During the handshake the TLS records travel inside TDS pre-login packets (type 0x12); after it, raw.
    class PreLoginTlsStream : Stream
    {
        readonly Stream s; int left; public bool Handshaking = true;
        public PreLoginTlsStream(Stream s) { this.s = s; }
        public override int Read(byte[] b, int o, int n)
        {
            if (!Handshaking) return s.Read(b, o, n);
            if (left == 0)
            {
                var h = TdsConnection.ReadExact(s, 8);
                left = ((h[2] << 8) | h[3]) - 8;
            }
            int r = s.Read(b, o, Math.Min(n, left));
            if (r <= 0) throw new EndOfStreamException();
            left -= r; return r;
        }
        public override void Write(byte[] b, int o, int n)
        {
            if (!Handshaking) { s.Write(b, o, n); return; }
            var h = new byte[] { 0x12, 1, (byte)((n + 8) >> 8), (byte)(n + 8), 0, 0, 0, 0 };
            s.Write(h, 0, 8); s.Write(b, o, n); s.Flush();
        }
        public override void Flush() => s.Flush();
        public override bool CanRead => true; public override bool CanWrite => true; public override bool CanSeek => false;
        public override long Length => throw new NotSupportedException();
        public override long Position { get => throw new NotSupportedException(); set => throw new NotSupportedException(); }
        public override long Seek(long o, SeekOrigin so) => throw new NotSupportedException();
        public override void SetLength(long v) => throw new NotSupportedException();
    }
}
