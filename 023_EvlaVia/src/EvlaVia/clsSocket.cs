/*
 * Talks to the server named by the DocsServer app setting over TCP on port 3831, using ASCII
 * messages that begin with a four-character command code. Each request method opens a fresh
 * connection with InitilizeConn, which connects and runs the DoTalk handshake. It then sends one
 * command, reads one reply, checks that the reply's first four characters echo the command, and
 * parses the rest; SocketClose sends QUI5 and closes the socket in finally. The socket, the
 * connection mode and a success flag are per-thread static fields shared by every method. Most
 * failures become a fixed fallback value rather than an exception.
 */
using System;
using System.Configuration;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Web;

namespace EvlaVia
{
    /// <summary>
    /// Socket class to communicate with the server over TCP
    /// </summary>
    public static class clsSocket
    {
        #region "Variables and Constants"
        /// <summary>
        /// ThreadStatic gives each thread its own copy of the three fields. On a thread that has
        /// never connected, the mode is 0, which matches no ConnMode member, and the success flag
        /// is false.
        /// </summary>
        [ThreadStatic]
        public static ConnMode strConnectMode;
        /// <summary>
        /// Cleared by any failed receive, parse or send, and while false SendMessage sends nothing.
        /// InitilizeConn, DoTalk, ParseMessage, ParseCommand and SocketClose set it back to true
        /// before their own work.
        /// </summary>
        [ThreadStatic]
        private static bool blnScoketSuccess;
        /// <summary>
        /// Holds only the latest connection on this thread; each request method replaces it through
        /// InitilizeConn and closes it through SocketClose.
        /// </summary>
        [ThreadStatic]
        private static Socket clientSocket;

        /// <summary>
        /// Every code is exactly four characters, matching the fixed four-character prefix
        /// ParseMessage cuts from a message. Outgoing payloads follow the code directly, as in
        /// "USE5user" or "WSC5?" plus details.
        /// </summary>
        public const string SocketConnect = "CON5";
        public const string USER = "USE5";
        public const string SEND = "SEN5";
        public const string RECEIVE = "REC5";
        public const string QUIT = "QUI5";
        public const string DATABASEINFO = "DBI5";
        public const string ERRORINSOCKET = "ERR5";
        public const string DOMAINUSERAUTHENTICATION = "DUA5";

        public const string WEBCONN = "WCN5";
        public const string WEBCONUSER = "WCU5";
        public const string WEBAPI = "WAI5";
        public const string KEYCOUNT = "UKC5";
        public const string ALLUSERCOUNT = "AUC5";

        public const string WINSCHEDULER = "WSC5";
        public const string DELWINSCHEDULER = "DTS5";
        public const string WEBEFORM = "WEF5";
        public const string EMAILREMINDERJOBS = "ERJ5";
        #endregion

        /// <summary>
        /// InitilizeConn sets only Connect or Disconnect, and the request methods go on to send
        /// only when the mode is Connect.
        /// </summary>
        public enum ConnMode
        {
            Connect = 1,
            Disconnect = 2,
            Logoff = 3
        }

        /// <summary>
        /// Sets the success flag first, then connects to the first address Dns.Resolve returns for
        /// strServerName on port 3831. A null or unresolvable name, a refused connection or any
        /// other exception leaves the mode Disconnect, the flag false and the socket closed.
        /// </summary>
        public static void InitilizeConn(string strServerName)
        {
            try
            {
                blnScoketSuccess = true;
                clientSocket = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
                IPAddress ipAdd = Dns.Resolve(strServerName).AddressList[0];
                IPEndPoint ipEnd = new IPEndPoint(ipAdd, 3831);
                clientSocket.Connect(ipEnd);
                if ((clientSocket.Connected))
                {
                    // Connect is recorded once DoTalk returns, however the handshake ended. A
                    // failed handshake shows only as a false success flag, and that makes the
                    // request's later SendMessage send nothing.
                    DoTalk();
                    strConnectMode = ConnMode.Connect;
                }
                else
                {
                    strConnectMode = ConnMode.Disconnect;
                }
            }
            catch (Exception ex)
            {
                strConnectMode = ConnMode.Disconnect;
                blnScoketSuccess = false;
                if (clientSocket != null)
                {
                    clientSocket.Close();
                }
            }
        }

        /// <summary>
        /// Handshake loop. Each pass reads one message and lets ParseCommand decide whether to read
        /// another. A server message starting "CON5" makes the client answer "USE5user" and read
        /// again, "REC5" reads again, and "SEN5" ends the loop.
        /// </summary>
        public static void DoTalk()
        {
            bool blnEOC = true;
            while (blnEOC == true)
            {
                string strCommand = null;
                // A new zeroed 513-byte buffer on every pass, so no bytes from an earlier message
                // remain.
                byte[] clientlog = new byte[512 + 1];

                try
                {
                    blnScoketSuccess = true;
                    // No timeout is set here, so Receive waits until the server sends something or
                    // closes the connection.
                    int logValue = clientSocket.Receive(clientlog, clientlog.Length, SocketFlags.None);
                    // All 513 bytes are decoded, so strMsg is always 513 characters, with unused
                    // bytes as '\0'. This keeps ParseMessage's four-character cut from failing on
                    // short messages.
                    string strMsg = System.Text.Encoding.ASCII.GetString(clientlog);
                    if (logValue > 0)
                    {
                        // A zero-byte read, as when the server closes the connection, leaves
                        // strCommand null; ParseCommand treats that as unknown and the loop ends.
                        strCommand = ParseMessage(strMsg);
                    }
                    blnEOC = ParseCommand(strCommand, strMsg);
                }
                catch (Exception ex)
                {
                    // Any socket error ends the handshake and clears the success flag.
                    blnEOC = false;
                    blnScoketSuccess = false;
                }
            }
        }

        /// <summary>
        /// Returns the first four characters as the command code; for example, "UKC512,True" gives
        /// "UKC5". A string shorter than four characters, or null, makes the call throw, so the
        /// result is null and the flag is cleared.
        /// </summary>
        public static string ParseMessage(string clientlogt)
        {
            string strcommandterm = null;
            try
            {
                blnScoketSuccess = true;
                strcommandterm = clientlogt.Substring(0, 4);
                return strcommandterm;
            }
            catch (Exception ex)
            {
                blnScoketSuccess = false;
                return strcommandterm;
            }
        }

        /// <summary>
        /// The return value tells DoTalk whether to read another message, with true keeping the
        /// handshake going. CON5 replies with USE5 plus the fixed text "user" and continues, REC5
        /// continues without replying, and SEN5 and every other code, including null, stop.
        /// </summary>
        public static bool ParseCommand(string ServerCommand, string servermessage)
        {
            try
            {
                blnScoketSuccess = true;
                if (ServerCommand == SocketConnect)
                {
                    string strTerm = servermessage.Substring(4).Trim();
                    SendMessage(clientSocket, USER + "user");
                    return true;
                }
                else if (ServerCommand == SEND)
                {
                    return false;
                }
                else if (ServerCommand == RECEIVE)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
            catch (Exception ex)
            {
                blnScoketSuccess = false;
                return false;
            }
        }

        public static void SendMessage(Socket sendsock, string message)
        {
            try
            {
                // One failure earlier on this thread makes every later send a silent no-op until
                // something sets the flag again.
                if (!blnScoketSuccess)
                {
                    return;
                }
                blnScoketSuccess = true;
                // ASCII encoding turns any non-ASCII character into '?', so user names or payloads
                // outside ASCII reach the server altered.
                Byte[] writeblock = System.Text.Encoding.ASCII.GetBytes(message);
                sendsock.Send(writeblock, writeblock.Length, SocketFlags.None);
            }

            catch (Exception ex)
            {
                blnScoketSuccess = false;
            }
        }

        public static void SocketClose()
        {
            try
            {
                // The flag is forced to true first so QUI5 is still sent after a failed request;
                // the socket is then closed. Exceptions from either step are swallowed and clear
                // the flag.
                blnScoketSuccess = true;
                if (clientSocket != null)
                {
                    SendMessage(clientSocket, QUIT + " Quit");
                    clientSocket.Close();
                }
            }
            catch (Exception ex)
            {
                blnScoketSuccess = false;
            }
        }

        /// <summary>
        /// Sends DUA5, the user name, "&gt;" and the password, and returns the number the server
        /// places after the echoed DUA5, so a reply starting "DUA51" gives 1. Returns 3 when no
        /// connection is made, when the reply is empty or starts with another code, or when the
        /// number does not parse as a short.
        /// </summary>
        public static short DOMAINUSER_AUTHENTICATION(string UNAME, string UPWD)
        {
            // A missing DocsServer setting makes .ToString() throw here, outside any try, so the
            // exception reaches the caller. The methods that pass the setting without .ToString()
            // instead fail inside InitilizeConn and take the not-connected branch.
            InitilizeConn(ConfigurationManager.AppSettings["DocsServer"].ToString());
            if (strConnectMode == ConnMode.Connect)
            {
                try
                {
                    SendMessage(clientSocket, DOMAINUSERAUTHENTICATION + UNAME + ">" + UPWD);
                    Byte[] DBValidate = new Byte[512 + 1];
                    string strTerm = null;
                    try
                    {
                        int DBValue = clientSocket.Receive(DBValidate, DBValidate.Length, SocketFlags.None);
                        strTerm = System.Text.Encoding.ASCII.GetString(DBValidate);
                        strTerm = strTerm.Trim();
                        if (DBValue > 0)
                        {
                            if (ParseMessage(strTerm) == DOMAINUSERAUTHENTICATION)
                            {
                                return short.Parse(strTerm.Substring(4).ToString());
                            }
                        }
                        // Reached when the read returned no bytes or the reply echoed a different
                        // code.
                        return 3;
                    }
                    catch (Exception ex)
                    {
                        return 3;
                    }
                }
                catch (Exception ex)
                {
                    return 3;
                }
                finally
                {
                    // Runs on every return path once connected, including returns from the inner
                    // try, so each request opens and closes exactly one connection.
                    SocketClose();
                }
            }
            else
                return 3;
        }

        /// <summary>
        /// Expects the code and a count, a comma, then a Boolean, as in "UKC512,True", which
        /// returns 12. The part after the comma must convert to a Boolean even though only the
        /// count is returned. If it is missing or invalid, the result is 0, as for an empty or
        /// mismatched reply; with no connection the result is 3.
        /// </summary>
        public static int USERKEYCOUNTINFO()
        {
            InitilizeConn(ConfigurationManager.AppSettings["DocsServer"].ToString());
            if (strConnectMode == ConnMode.Connect)
            {
                try
                {
                    SendMessage(clientSocket, KEYCOUNT);
                    Byte[] DBValidate = new Byte[512 + 1];
                    string strTerm = null;
                    try
                    {
                        int DBValue = clientSocket.Receive(DBValidate, DBValidate.Length, SocketFlags.None);
                        strTerm = System.Text.Encoding.ASCII.GetString(DBValidate);
                        strTerm = strTerm.Trim();
                        if (DBValue > 0)
                        {
                            string[] strTerms = strTerm.Split(',');
                            bool LicAvail = Convert.ToBoolean(strTerms[1]);
                            if (ParseMessage(strTerms[0]) == KEYCOUNT)
                            {
                                return int.Parse(strTerms[0].Substring(4).ToString());
                            }
                        }
                        return 0;
                    }
                    catch (Exception ex)
                    {
                        return 0;
                    }
                }
                catch (Exception ex)
                {
                    return 0;
                }
                finally
                {
                    SocketClose();
                }
            }
            else
                return 3;
        }

        /// <summary>
        /// Unlike the other requests, this returns the whole trimmed reply with its AUC5 prefix
        /// still attached, not only the part after it. It returns "0" for an empty, mismatched or
        /// failed reply and "3" when no connection is made.
        /// </summary>
        public static string GETALLUSERCOUNT()
        {
            InitilizeConn(ConfigurationManager.AppSettings["DocsServer"].ToString());
            if (strConnectMode == ConnMode.Connect)
            {
                try
                {
                    SendMessage(clientSocket, ALLUSERCOUNT);
                    Byte[] DBValidate = new Byte[512 + 1];
                    string strTerm = null;
                    try
                    {
                        int DBValue = clientSocket.Receive(DBValidate, DBValidate.Length, SocketFlags.None);
                        strTerm = System.Text.Encoding.ASCII.GetString(DBValidate);
                        strTerm = strTerm.Trim();
                        if (DBValue > 0)
                        {
                            if (ParseMessage(strTerm) == ALLUSERCOUNT)
                            {
                                return strTerm.ToString();
                            }
                        }
                        return "0";
                    }
                    catch (Exception ex)
                    {
                        return "0";
                    }
                }
                catch (Exception ex)
                {
                    return "0";
                }
                finally
                {
                    SocketClose();
                }
            }
            else
                return "3";
        }

        /// <summary>
        /// Returns the reply text after the echoed WCN5 code. With no connection, an empty or
        /// mismatched reply, or any error, it returns "false@false@false", three values joined by
        /// '@'.
        /// </summary>
        public static string Enterprise_Validate()
        {
            InitilizeConn(ConfigurationManager.AppSettings["DocsServer"]);
            if (strConnectMode == ConnMode.Connect)
            {
                try
                {
                    SendMessage(clientSocket, WEBCONN);
                    Byte[] DBValidate = new Byte[512 + 1];
                    string strTerm = null;
                    try
                    {
                        int DBValue = clientSocket.Receive(DBValidate, DBValidate.Length, SocketFlags.None);
                        strTerm = System.Text.Encoding.ASCII.GetString(DBValidate);
                        strTerm = strTerm.Trim();
                        if (DBValue > 0)
                        {
                            if (ParseMessage(strTerm) == WEBCONN)
                            {
                                return strTerm.Substring(4);
                            }
                        }
                        return "false@false@false";
                    }
                    catch (Exception ex)
                    {
                        return "false@false@false";
                    }
                }
                catch (Exception ex)
                {
                    return "false@false@false";
                }
                finally
                {
                    SocketClose();
                }
            }
            else
                return "false@false@false";
        }

        /// <summary>
        /// Sends WSC5, "?" and strDetails, and reads into a larger 4097-byte buffer. It returns the
        /// string "true" whenever the reply starts with WSC5, ignoring anything after the code, and
        /// "false" otherwise. SendMessage sits outside the try but catches its own errors.
        /// </summary>
        public static string CREATEWINDOWSCHEDULER(string strDetails)
        {
            InitilizeConn(ConfigurationManager.AppSettings["DocsServer"].ToString());
            if (strConnectMode == ConnMode.Connect)
            {
                SendMessage(clientSocket, WINSCHEDULER + "?" + strDetails);
                Byte[] rcvback = new Byte[4096 + 1];
                try
                {
                    int chkval = clientSocket.Receive(rcvback, rcvback.Length, SocketFlags.None);
                    string msg = System.Text.Encoding.ASCII.GetString(rcvback);
                    msg = msg.Trim();
                    if (chkval > 0)
                    {
                        if (ParseMessage(msg) == WINSCHEDULER)
                        {
                            return "true";
                        }
                    }
                    return "false";
                }
                catch (Exception ex)
                {
                    return "false";
                }
                finally
                {
                    SocketClose();
                }
            }
            else
                return "false";
        }

        /// <summary>
        /// Same exchange as CREATEWINDOWSCHEDULER, using DTS5 and the job name, but returning a
        /// bool instead of a string.
        /// </summary>
        public static bool DELETEWINDOWSCHEDULER(string JobName)
        {
            InitilizeConn(ConfigurationManager.AppSettings["DocsServer"].ToString());
            if (strConnectMode == ConnMode.Connect)
            {
                SendMessage(clientSocket, DELWINSCHEDULER + "?" + JobName);
                Byte[] rcvback = new Byte[4096 + 1];
                try
                {
                    int chkval = clientSocket.Receive(rcvback, rcvback.Length, SocketFlags.None);
                    string msg = System.Text.Encoding.ASCII.GetString(rcvback);
                    msg = msg.Trim();
                    if (chkval > 0)
                    {
                        if (ParseMessage(msg) == DELWINSCHEDULER)
                        {
                            return true;
                        }
                    }
                    return false;
                }
                catch (Exception ex)
                {
                    return false;
                }
                finally
                {
                    SocketClose();
                }
            }
            else
                return false;
        }

        /// <summary>
        /// Returns the Boolean the server writes after WAI5. A reply that does not parse as a
        /// Boolean, an empty or mismatched reply, an error or no connection all give false.
        /// </summary>
        public static bool API_Validate()
        {
            InitilizeConn(ConfigurationManager.AppSettings["DocsServer"]);
            if (strConnectMode == ConnMode.Connect)
            {
                try
                {
                    SendMessage(clientSocket, WEBAPI);
                    Byte[] DBValidate = new Byte[512 + 1];
                    string strTerm = null;
                    try
                    {
                        int DBValue = clientSocket.Receive(DBValidate, DBValidate.Length, SocketFlags.None);
                        strTerm = System.Text.Encoding.ASCII.GetString(DBValidate);
                        strTerm = strTerm.Trim();
                        if (DBValue > 0)
                        {
                            if (ParseMessage(strTerm) == WEBAPI)
                            {
                                return bool.Parse(strTerm.Substring(4));
                            }
                        }
                        return false;
                    }
                    catch (Exception ex)
                    {
                        return false;
                    }
                }
                catch (Exception ex)
                {
                    return false;
                }
                finally
                {
                    SocketClose();
                }
            }
            else
                return false;
        }

        /// <summary>
        /// Returns the reply text after the echoed WEF5 code, and "false" on every failure path,
        /// including no connection.
        /// </summary>
        public static string WEBEFORM_KEY()
        {
            InitilizeConn(ConfigurationManager.AppSettings["DocsServer"]);
            if (strConnectMode == ConnMode.Connect)
            {
                try
                {
                    SendMessage(clientSocket, WEBEFORM);
                    Byte[] DBValidate = new Byte[512 + 1];
                    string strTerm = null;
                    try
                    {
                        int DBValue = clientSocket.Receive(DBValidate, DBValidate.Length, SocketFlags.None);
                        strTerm = System.Text.Encoding.ASCII.GetString(DBValidate);
                        strTerm = strTerm.Trim();
                        if (DBValue > 0)
                        {
                            if (ParseMessage(strTerm) == WEBEFORM)
                            {
                                return strTerm.Substring(4);
                            }
                        }
                        return "false";
                    }
                    catch (Exception ex)
                    {
                        return "false";
                    }
                }
                catch (Exception ex)
                {
                    return "false";
                }
                finally
                {
                    SocketClose();
                }
            }
            else
                return "false";
        }

        /// <summary>
        /// Same exchange as WEBEFORM_KEY with the ERJ5 code: the text after the code on success,
        /// "false" otherwise.
        /// </summary>
        public static string EMAILREMINDERJOBS_KEY()
        {
            InitilizeConn(ConfigurationManager.AppSettings["DocsServer"]);
            if (strConnectMode == ConnMode.Connect)
            {
                try
                {
                    SendMessage(clientSocket, EMAILREMINDERJOBS);
                    Byte[] DBValidate = new Byte[512 + 1];
                    string strTerm = null;
                    try
                    {
                        int DBValue = clientSocket.Receive(DBValidate, DBValidate.Length, SocketFlags.None);
                        strTerm = System.Text.Encoding.ASCII.GetString(DBValidate);
                        strTerm = strTerm.Trim();
                        if (DBValue > 0)
                        {
                            if (ParseMessage(strTerm) == EMAILREMINDERJOBS)
                            {
                                return strTerm.Substring(4);
                            }
                        }
                        return "false";
                    }
                    catch (Exception ex)
                    {
                        return "false";
                    }
                }
                catch (Exception ex)
                {
                    return "false";
                }
                finally
                {
                    SocketClose();
                }
            }
            else
                return "false";
        }

        /// <summary>
        /// Sends WCU5 followed by strUserId and returns the Boolean the server writes after the
        /// echoed code. Every failure, including no connection or an unparsable reply, gives false.
        /// </summary>
        public static bool Enterprise_Validate_UserDisconnect(string strUserId)
        {
            InitilizeConn(ConfigurationManager.AppSettings["DocsServer"]);
            if (strConnectMode == ConnMode.Connect)
            {
                try
                {
                    SendMessage(clientSocket, WEBCONUSER + strUserId);
                    Byte[] DBValidate = new Byte[512 + 1];
                    string strTerm = null;
                    try
                    {
                        int DBValue = clientSocket.Receive(DBValidate, DBValidate.Length, SocketFlags.None);
                        strTerm = System.Text.Encoding.ASCII.GetString(DBValidate);
                        strTerm = strTerm.Trim();
                        if (DBValue > 0)
                        {
                            if (ParseMessage(strTerm) == WEBCONUSER)
                            {
                                return bool.Parse(strTerm.Substring(4));
                            }
                        }
                        return false;
                    }
                    catch (Exception ex)
                    {
                        return false;
                    }
                }
                catch (Exception ex)
                {
                    return false;
                }
                finally
                {
                    SocketClose();
                }
            }
            else
                return false;
        }
    }
}
