// Stand-in for the maker's file server (MelranexFileServer, dvServer.exe), which cannot be had here. It listens on
// 127.0.0.1 (port 3831 unless given on the command line) so that the programs' "is the file service up" checks pass,
// speaks the four-letter command protocol of the clients (017 Program.cs, 023 clsSocket.cs) and answers every
// licence or sign-in question with a refusal; any other request gets the protocol's error reply.
using System;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace FileServer
{
    internal static class Program
    {
        private static void Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 3831;
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.WriteLine("File server stand-in listening on 127.0.0.1:" + port);
            while (true)
            {
                Socket client = listener.AcceptSocket();
                new Thread(() => Talk(client)) { IsBackground = true }.Start();
            }
        }

        private static void Talk(Socket client)
        {
            try
            {
                using (client)
                {
                    Send(client, "CON5 Connected");
                    var buf = new byte[4096];
                    int n;
                    while ((n = client.Receive(buf)) > 0)
                    {
                        string msg = Encoding.ASCII.GetString(buf, 0, n);
                        string reply = Answer(msg.Length >= 4 ? msg.Substring(0, 4) : msg);
                        if (reply == null) break;
                        Send(client, reply);
                    }
                }
            }
            catch (SocketException) { }
        }

        // The reply to one command; Nothing closes the connection.
        private static string Answer(string command)
        {
            switch (command)
            {
                case "USE5": return "SEN5";
                case "WCN5": return "WCN5false@false";  // enterprise licence: refused
                case "DUA5": return "DUA53";            // domain sign-in: refused
                case "QUI5": return null;
                default: return "ERR5";
            }
        }

        private static void Send(Socket client, string message)
        {
            byte[] data = Encoding.ASCII.GetBytes(message);
            client.Send(data);
        }
    }
}
