/*
 * Starts the web manager and holds the shared settings, the socket client and the helpers that the
 * other forms call. Main reads Web.config from the executable's folder for the culture and
 * connection string, then either shows the installer or logs the user in and runs the main form.
 * The socket helpers share one client socket and the blnScoketSuccess flag. InitilizeConn must run
 * first. It connects and settles the handshake, and the request methods then send a four-character
 * command and read one reply. The XML helpers read and write key/value "add" elements. Errors are
 * mostly caught and appended to a log file.
 */
using DevExpress.XtraEditors;
using DevExpress.XtraSplashScreen;
using GalbeRio;
using Microsoft.Win32;
using System;
using System.Collections;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using System.Xml;

namespace WebManager
{
    static class Program
    {
        #region private variable
        /// <summary>
        /// Shared health flag for the socket helpers: SendMessage sends nothing while it is false,
        /// and most helpers reset it to true on entry and set it to false when they catch an error.
        /// </summary>
        static bool blnScoketSuccess;
        /// <summary>
        /// Set by InitilizeConn: Connect only when the connection succeeded and the DoTalk loop has
        /// returned, otherwise Disconnect; the request methods check it before sending.
        /// </summary>
        public static ConnMode strConnectMode;
        /// <summary>
        /// The one client socket shared by every send and receive helper; it is replaced on each
        /// InitilizeConn call and closed by SocketClose or a failed connect.
        /// </summary>
        static Socket clientSocket;
        /// <summary>
        /// Command codes are exactly four characters, because ParseMessage takes the first four
        /// characters of a reply as its code and the payload starts at index 4.
        /// </summary>
        public const string SocketConnect = "CON5";
        public const string USER = "USE5";
        public const string SEND = "SEN5";
        public const string RECEIVE = "REC5";
        public const string QUIT = "QUI5";
        public const string DATABASEINFO = "DBI5";
        public const string ERRORINSOCKET = "ERR5";
        #endregion
        #region public variables
        /// <summary>
        /// Filled in Main from the "WebSite" entry of Web.config; it is empty when that entry is
        /// missing.
        /// </summary>
        public static string WebSiteName;
        /// <summary>
        /// Folder of the executing assembly, set by Applocation; every Web.config path is built
        /// from it, so it must be set before any config read.
        /// </summary>
        public static string appPath;
        public static string dbName;
        public static string SQLinstaceName;
        public static string DBpwd;
        public static string AD;
        /// <summary>
        /// The Web.config connection string with its password segment decrypted; objDB is built
        /// from it.
        /// </summary>
        public static string ConnectionString;
        /// <summary>
        /// Sent alone by Enterprise_Validate, which also expects it as the code of the reply.
        /// </summary>
        public const string WEBCONN = "WCN5";
        public const string appPoolName = "MelranexAppPool";
        public static Icon newImage;
        /// <summary>
        /// Database helper created in Main only after the connection string is built, and used by
        /// login and AddEvent; it stays null on the installer path.
        /// </summary>
        public static DBOperation.clsSQLDBOperation objDB;
        /// <summary>
        /// Backs Message; it is created at the start of Main, so Message only works after that
        /// point.
        /// </summary>
        public static System.Resources.ResourceManager LocRM;
        /// <summary>
        /// strUserId is read from the registry in login and is written as the USERID column of each
        /// audit event.
        /// </summary>
        public static string strUserName, strUserId, strUserIdpublic;
        /// <summary>
        /// Stored as an int in the ACCESS column by AddEvent.
        /// </summary>
        public enum AuditAccess
        {
            Access = 0,
            Denied = 1
        }
        /// <summary>
        /// Stored as an int in the EVENT column; unnumbered members count up from the previous one,
        /// so Import is 3 and Shared is 24.
        /// </summary>
        public enum AuditEvent
        {
            Subsetting = 1,
            Viewed = 2,
            Import,
            Copy,
            Routed,
            Renamed,
            Move,
            CheckedIn,
            CheckedOut,
            VersionChanged,
            ChangeAudit,
            ProfileChanged,
            ChangedSecurity,
            ChangedOwner,
            Delete,
            Restore,
            PermanentDeleted,
            Export,
            Scan,
            Overwrite,
            PrintPreview,
            DocumentNoteChanged,
            UndoCheckout,
            Shared,
            /// <summary>
            /// The numbering jumps here, so SERIES is 125, BASEDATE is 126 and so on up to
            /// DisposedRecord at 135.
            /// </summary>
            DESCRIPTION = 124,
            SERIES,
            BASEDATE,
            CUSTOMFIELD,
            HOLDTYPE,
            HOLDREASON,
            Volume,
            OpenBatch,
            ApprovedBatch,
            RecordCreated,
            RemoveRecord,
            DisposedRecord
        }
        /// <summary>
        /// Only Connect and Disconnect are assigned in this class.
        /// </summary>
        public enum ConnMode
        {
            Connect = 1,
            Disconnect = 2,
            Logoff = 3
        }
        #endregion
        /// <summary>
        /// Prefix of the domain login request, which is followed by "name&gt;password" in a single
        /// message.
        /// </summary>
        public const string DOMAINUSERAUTHENTICATION = "DUA5";
        public const string version = "6.0";
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        static void Main()
        {
            // Any exception that escapes the steps below is logged and the process ends without
            // showing a form.
            try
            {
                // DPI awareness is set before any form or icon is created, so that scaling applies
                // to all windows.
                DevExpress.XtraEditors.WindowsFormsSettings.SetDPIAware();
                DevExpress.XtraEditors.WindowsFormsSettings.AllowDpiScale = true;
                DevExpress.XtraEditors.WindowsFormsSettings.SetPerMonitorDpiAware();

                // The icon is an embedded resource looked up in the namespace of Program;
                // LoadApplicationIcon later puts it on forms.
                newImage = new Icon(Assembly.GetExecutingAssembly().GetManifestResourceStream(typeof(Program), "AppIcon.ico"));
                LocRM = new System.Resources.ResourceManager("WebManager.messages", typeof(Program).Assembly);
                // appPath must be set before getWebsiteName and getXmlNode, because both build the
                // Web.config path from it.
                Applocation();
                WebSiteName = getWebsiteName();
                #region Language Seletion
                string strCulture;
                strCulture = getXmlNode("add", "LNCulture", appPath + "\\Web.config");
                // Only tr-TR and de-DE are switched to; any other value, including the empty
                // string returned for a missing key, keeps the machine's default culture.
                switch (strCulture)
                {
                    case "tr-TR":
                        System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("tr-TR", false);
                        System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo("tr-TR", false);
                        break;
                    case "de-DE":
                        System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("de-DE", false);
                        System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo("de-DE", false);
                        break;
                }
                #endregion
                // The installer is shown when appSettings has no "DocsServer" key; after it
                // closes, Main ends without logging in.
                if (KeyExists("DocsServer", "key",
                        @"configuration/appSettings")==false)
                {
                    Application.DoEvents();
                    frmInstaller oInstaller = new frmInstaller();
                    oInstaller.Activate();
                    oInstaller.Focus();
                    oInstaller.BringToFront();
                    oInstaller.TopMost = true;
                    oInstaller.ShowDialog();
                }
                else
                {
                    #region Decrypt database connection password
                    string strconn = "";
                    string strcoString;
                    // Given "Server=S;Password=P", the segment "Password=P" is found, P is
                    // decrypted to Q and the result is "Server=S;Password=Q"; only the first
                    // password segment is handled.
                    strcoString = getXmlNode("add", "ConnStr", appPath + "\\Web.config");
                    string[] constring = strcoString.Split(';');
                    foreach (string str in constring)
                    {
                        // Matching is case-insensitive on the start of the trimmed segment, but
                        // the "Password=" prefix that is removed must match that exact case.
                        if (str.Trim().ToUpperInvariant().StartsWith("PASSWORD"))
                        {
                            string str1 = ModMain.DecryptStringWeb(str.Trim().Replace("Password=", ""), "");
                            strconn = strcoString.Replace(str, "Password=" + str1);
                            break;
                        }
                    }
                    // When no password segment was found, strconn is still empty and the raw
                    // string is used as it is.
                    ConnectionString = strconn == "" ? strcoString : strconn;
                    objDB = new DBOperation.clsSQLDBOperation(ConnectionString);
                    #endregion

                    #region Start Login
                    // The main form runs only when login returns true; a failed or cancelled login
                    // ends the application.
                    if ((login()) == true)
                    {
                        Application.Run(new frmWebManager());
                    }

                    #endregion
                }
            }
            catch (Exception ex)
            { WriteLog(ex.ToString()); }
        }
        //Initilize the socket connection 
        public static void InitilizeConn(string strServerName)
        {
            try
            {
                // The flag is reset before connecting so that the handshake replies sent from
                // DoTalk are not suppressed by an earlier failure.
                blnScoketSuccess = true;
                clientSocket = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
                // Connects to the first address the name resolves to, on TCP port 3831.
                IPEndPoint serverEndPoint = new IPEndPoint(Dns.Resolve(strServerName).AddressList[0], 3831);
                clientSocket.Connect(serverEndPoint);
                if (clientSocket.Connected == true)
                {
                    // DoTalk blocks until the server ends the handshake or an error occurs, so
                    // Connect is only set after that exchange.
                    DoTalk();

                    strConnectMode = Program.ConnMode.Connect;
                }
                else
                {
                    strConnectMode = Program.ConnMode.Disconnect;
                }
            }
            catch (Exception)
            {
                // Any failure, including name resolution, leaves the mode Disconnect and closes a
                // socket that may be half open.
                strConnectMode = Program.ConnMode.Disconnect;
                blnScoketSuccess = false;
                if (clientSocket != null)
                    clientSocket.Close();

            }
        }
        //loads the image
        public static void LoadApplicationIcon(Form frm)
        {
            try
            {
                // Errors are logged instead of thrown, so a missing icon never stops a form from
                // loading.
                frm.Icon = Program.newImage;
            }
            catch (Exception Excep)
            {
                WriteLog(Excep.ToString());
            }
        }
        //This function used to validate the enterprise manager. 
        public static string Enterprise_Validate(string serverName)
        {

            // Without a prior successful InitilizeConn the method returns "false@false" without
            // touching the socket.
            if (strConnectMode == Program.ConnMode.Connect)
            {
                try
                {


                    // Sends the bare command and waits for a single reply of up to 513 bytes.
                    SendMessage(clientSocket, WEBCONN);
                    byte[] rcv = new byte[513];
                    string strRcvMsg = null;
                    try
                    {

                        // The whole 513-byte buffer is decoded, not only bytesRec bytes, before
                        // trimming.
                        int bytesRec = clientSocket.Receive(rcv, rcv.Length, SocketFlags.None);
                        strRcvMsg = System.Text.Encoding.ASCII.GetString(rcv);
                        strRcvMsg = strRcvMsg.Trim();
                        // The first part indicates the Command code. 
                        // The second part indicates the server message from the position 5 to end of the message.
                        if (bytesRec > 0 && ParseMessage(strRcvMsg) == WEBCONN)
                        {

                            // For a reply of "WCN5abc" the caller receives "abc"; the socket is
                            // left open.
                            return strRcvMsg.Substring(4);
                        }
                    }
                    catch (Exception )
                    {

                        return "false@false";
                    }




                }
                catch (Exception)
                {
                    return "false@false";
                }
                // Reached when no bytes arrive or the reply carries a different code.
                return "false@false";
            }
            else
                return "false@false";
        }

        //Do talk to manage main socket connection. It constantly look for messages from the server.
        public static void DoTalk()
        {
            // Each pass reads one reply and lets ParseCommand decide whether to wait for another.
            bool blnContinue = true;

            while (blnContinue == true)
            {
                string strClient = null;
                byte[] rcv = new byte[513];

                try
                {
                    blnScoketSuccess = true;
                    // Receive blocks until the server sends data or the connection fails.
                    int bytesRec = clientSocket.Receive(rcv, rcv.Length, SocketFlags.None);
                    string strServerMessage = System.Text.Encoding.ASCII.GetString(rcv);

                    if (bytesRec > 0)
                    {

                        // strClient stays null when nothing was received, and ParseCommand then
                        // returns false, which ends the loop.
                        strClient = ParseMessage(strServerMessage);

                    }
                    // The full untrimmed message is passed on, because ParseCommand reads the
                    // payload from index 4 itself.
                    blnContinue = ParseCommand(strClient, strServerMessage);

                }
                catch (Exception)
                {
                    // A socket error ends the loop and marks the socket failed, so later
                    // SendMessage calls are skipped.
                    blnContinue = false;
                    blnScoketSuccess = false;

                }

            }
        }

        // - Parse the message received from the client

        public static string ParseMessage(string clientlogt)
        {
            string strRcvCommand = null;
            // Given "DBI5srv>db" it returns "DBI5"; a message shorter than four characters throws,
            // which is caught here and returns null.
            try
            {
                blnScoketSuccess = true;
                //Pick up the command code from the first four characters
                strRcvCommand = clientlogt.Substring(1 - 1, 4);
                return strRcvCommand;
            }
            catch (Exception )
            {

                // A null return never equals any command code, so callers treat it as an unknown
                // reply.
                blnScoketSuccess = false;
                return strRcvCommand;
            }
        }
//Check the the command and decides the chat action.

        public static bool ParseCommand(string ServerCommand, string servermessage)
        {
            try
            {
                blnScoketSuccess = true;

                // On the connect code the client answers with the USER code plus "user" and keeps
                // the loop running to read the next reply.
                if (ServerCommand == SocketConnect)
                {
                    string strtxt;
                    strtxt = servermessage.Substring(4).Trim();
                    SendMessage(clientSocket, USER + "user");

                    return true;
                }

                else if (ServerCommand == SEND)
                {
                    //Do not proceed receiving operation
                    return false;
                }
                else if (ServerCommand == RECEIVE)
                {
                    return true;
                }

                // SEND, null and any unrecognised code all end the DoTalk loop.
                return false;
            }

            catch (Exception )
            {
                blnScoketSuccess = false;
                return false;
            }
        }

        // - Send the message to the client
        public static void SendMessage(Socket sendsock, string message)
        {
            try
            {
                // After any earlier failure, messages are dropped silently until a helper resets
                // the flag to true.
                if (!blnScoketSuccess)
                {
                    return;
                }

                blnScoketSuccess = true;
                //Convert the message to ASCII format and send to client via socket.
                byte[] msg = System.Text.Encoding.ASCII.GetBytes(message);
                // Messages are ASCII-encoded, so characters outside ASCII are replaced during
                // encoding.
                sendsock.Send(msg, msg.Length, SocketFlags.None);

            }
            catch (Exception )
            {

                blnScoketSuccess = false;

            }
        }



        /// <summary>
        /// Get the database server name and database name from the Application Server
        /// </summary>
        /// <param name="dbInfo">An array to store the above details</param>
        /// <returns></returns>
        public static bool DATABASEINFORMATION(ref string[] dbInfo)
        {

            //Sends the Data base Info command to the server.
            SendMessage(clientSocket, DATABASEINFO);
            // Requests the database details and reads one reply of up to 4097 bytes; the socket is
            // closed however this ends.
            byte[] rcv = new byte[4097];
            string strRcvMsg = null;
            try
            {

                int bytesRec = clientSocket.Receive(rcv, rcv.Length, SocketFlags.None);
                // Only the received bytes are decoded here, unlike the 513-byte readers.
                strRcvMsg = System.Text.Encoding.ASCII.GetString(rcv, 0, bytesRec);
                strRcvMsg = strRcvMsg.Trim();
                // The first part indicates the Command code. 
                // The second part indicates the server message from the position 5 to end of the message.
                if (bytesRec > 0)
                {
                    string cmd = ParseMessage(strRcvMsg);
                    if (cmd == DATABASEINFO)
                    {
                        // A reply of "DBI5A>B" sets dbInfo to {"A", "B"}; the caller's array is
                        // replaced only on this path.
                        dbInfo = strRcvMsg.Substring(4).Split(new char[] { '>' });
                        return true;
                    }
                    else if (cmd == ERRORINSOCKET)
                    {
                        return false;
                    }
                }
                return false;
            }
            catch (Exception )
            {
                return false;
            }
            finally
            {
                // Runs after every return, so each call to this method uses up the connection and
                // a new InitilizeConn is needed for the next request.
                SocketClose();
            }

        }


        /// <summary>
        /// Socket Close
        /// </summary>
        public static void SocketClose()
        {
            try
            {
                // The flag is set to true first so that the QUIT message is sent even if an
                // earlier call failed.
                blnScoketSuccess = true;
                if (clientSocket != null)
                {
                    // The server is told of the quit before the socket is closed; a send failure
                    // only clears the flag.
                    SendMessage(clientSocket, QUIT + " Quit");
                    clientSocket.Close();
                }
            }
            catch (Exception Excep)
            {
                blnScoketSuccess = false;
                WriteLog(Excep.ToString());

            }
        }


        /// <summary>
        /// Write the log
        /// </summary>
        /// <param name="action"></param>
        public static void WriteLog(string action)
        {
            //Creates the stream writer is to create  file in a storage path specified.
            StreamWriter SW = null;
            // Appends a blank line, a timestamp header and the text to Log\DVWeb_Log.log under the
            // startup folder, creating both the folder and the file on first use.
            try
            {
                //Checks whether directory path exist or not
                if ((Directory.Exists(Application.StartupPath + "\\Log")) == false)
                {
                    Directory.CreateDirectory(Application.StartupPath + "\\Log");
                }
                //Checks whether the storage have file created , if created appends to the file else create new file.
                if (File.Exists(Application.StartupPath + "\\Log\\DVWeb_Log.log") == false)
                {
                    SW = File.CreateText(Application.StartupPath + "\\Log\\DVWeb_Log.log");
                }
                else
                {
                    SW = File.AppendText(Application.StartupPath + "\\Log\\DVWeb_Log.log");
                }
                //The exception shown is saved to the file as a string.
                SW.WriteLine(" ");
                // The timestamp uses the current culture's format, which Main may already have
                // switched.
                SW.WriteLine("[" + DateTime.Now.ToString() + " Web] ");
                SW.WriteLine(action);
                SW.Close();
            }
            catch (Exception )
            {
                // Errors while logging are swallowed after the writer is closed, so logging never
                // throws.
                if (!(SW == null))
                    SW.Close();
            }

        }

        /// <summary>
        /// Sets the folder in which the application is located.
        /// </summary>
        public static void Applocation()
        {
            try
            {
                //app path with dll
                appPath = Assembly.GetExecutingAssembly().Location;
                // Keeps only the folder part of the assembly path, without the trailing separator.
                appPath = Path.GetDirectoryName(appPath);
            }
            catch (Exception Excep)
            {
                WriteLog(Excep.ToString());
            }
        }
        /// <summary>
        /// Returns true when a child of the node at the XPath has the given attribute equal to
        /// strKey. The file is Web.config in appPath. Load is outside the try, so a missing file
        /// throws to the caller, while a missing node is caught, logged and gives false.
        /// </summary>
        public static bool KeyExists(string strKey, string attribute, string node)
        {
            XmlDocument xmldoc = new XmlDocument();
            Applocation();
            // Applocation is called again so that the path is set even when Main has not run.
            xmldoc.Load(appPath + "\\Web.config");
            XmlNode xNode = xmldoc.SelectSingleNode(node);
            try
            {
                // Children without the attribute are skipped rather than treated as errors.
                foreach (XmlNode xddNode in xNode)
                {
                    //Check whether the attribute is not equal to null
                    if ((xddNode.Attributes[attribute] != null))
                    {
                        //check whether the xnode value and the attribute value is equal to the key value
                        if (xddNode.Attributes[attribute].Value == strKey)
                        {
                            return true;
                        }
                    }
                }
                return false;

            }
            catch (Exception Excep)
            {
                WriteLog(Excep.ToString());
                return false;
            }

        }


        /// <summary>
        /// Returns the value of the second attribute of the first TagName element whose first
        /// attribute equals xmlKey; for &lt;add key="WebSite" value="W"/&gt; with key "WebSite" it
        /// returns "W".
        /// </summary>
        public static string getXmlNode(string TagName, string xmlKey, string xmlPath)
        {

            try
            {
                XmlDocument xdd = new XmlDocument();
                xdd.Load(xmlPath);
                XmlNodeList xNode = xdd.GetElementsByTagName(TagName);
                for (int i = 0; i < xNode.Count; i++)
                {
                    // Attributes are matched by position, not by name, so the key must be the
                    // first attribute and the value the second.
                    if (xNode[i].Attributes[0].Value == xmlKey)
                    {
                        return xNode[i].Attributes[1].Value.ToString();
                    }
                }
                // A missing key and a failed load both give the empty string, so callers cannot
                // tell them apart.
                return "";
            }
            catch (Exception Excep)
            {
                WriteLog(Excep.ToString());
                return "";
            }
        }
        /// <summary>
        /// Adds or updates one key/value element and saves the file; errors are logged and leave
        /// the file unsaved.
        /// </summary>
        public static void setXmlNode(string TagName, string xmlKey, string keyValue, string node, string attributeKey, string attributeValue, string xmlPath)
        {
            System.Xml.XmlDocument xmldoc = new System.Xml.XmlDocument();
            try
            {
                xmldoc.Load(xmlPath);
                // The existence check goes through KeyExists, which loads Web.config from appPath.
                if (KeyExists(xmlKey, attributeKey, node) == false)

                {
                    XmlNode xNode;
                    xNode = xmldoc.SelectSingleNode(node);
                    XmlNode xddNode;
                    // A new entry is a copy of the node's first child, with the two named
                    // attributes overwritten, so that child must carry both attributes.
                    xddNode = xNode.FirstChild.Clone();
                    xddNode.Attributes[attributeKey].Value = xmlKey;
                    xddNode.Attributes[attributeValue].Value = keyValue;
                    xNode.AppendChild(xddNode);

                }
                else
                {
                    XmlNodeList xNode = xmldoc.GetElementsByTagName(TagName);
                    for (int i = 0; i < xNode.Count; i++)
                    {
                        if (xNode[i].Attributes[0].Value == xmlKey)
                        {
                            // Updates by position as getXmlNode reads, changing only the first
                            // match.
                            xNode[i].Attributes[1].Value = keyValue;
                            break;
                        }
                    }
                }

                // The whole document is written back, including changes that were made in either
                // branch.
                xmldoc.Save(xmlPath);
            }
            catch (Exception Excep)
            {
                WriteLog(Excep.ToString());
            }
        }
        /// <summary>
        /// To add the events like view,modified etc in AUDITTRAN table 
        /// Argument is File Id, Event Type and remarks respectively
        /// </summary>
        /// <param name="fileId"></param>
        /// <param name="ev"></param>
        public static void AddEvent(string fileId, AuditEvent ev, string Remarks, AuditAccess access, int ActionFlag = 2)
        {
            //create and intialise array to save data.
            ArrayList arrColumns = null;
            ArrayList arrValues = null;
            try
            {
                // A fileId longer than 10 characters is ignored without logging, and no audit row
                // is written.
                if (fileId.Length > 10)
                {
                    return;
                }
                arrColumns = new ArrayList();
                arrValues = new ArrayList();
                //FILEID
                arrColumns.Add("FILEID");
                arrValues.Add(fileId);
                //USERID
                arrColumns.Add("USERID");
                arrValues.Add(strUserId);
                //EVENT
                arrColumns.Add("EVENT");
                // Enums are stored as their numbers, for example Viewed as 2 and DESCRIPTION as
                // 124; the column and value lists stay in the same order, pair by pair.
                arrValues.Add(Convert.ToInt32(ev));
                //FLG
                arrColumns.Add("FLG");
                arrValues.Add(ActionFlag);
                //REMARKS
                arrColumns.Add("REMARKS");
                arrValues.Add(Remarks);
                //ACCESS
                arrColumns.Add("ACCESS");
                // The six column/value pairs are passed to the ADDAUDITEVENT procedure, and
                // failures are only logged.
                arrValues.Add(Convert.ToInt32(access));
                //calls the procedure to saves the data
                objDB.storeProcedureNonQuery("ADDAUDITEVENT", arrColumns, arrValues);

            }
            catch (Exception Excep)
            {
                WriteLog(Excep.ToString());

            }
        }
        /// <summary>
        /// With the help of IWShell creates the shortcut
        /// </summary>
        /// <param name="destPath">the Path of the Link</param>
        /// <param name="targetFile">the file the shortcut will point to</param>
        /// <param name="iconPath">the icon location to show for the shortcut</param>
        public static void CreateShortCut(string destPath, string targetFile, string iconPath = null)
        {
            IWshRuntimeLibrary.IWshShortcut oShortcut = null;
            try
            {
                // An existing shortcut at destPath is left unchanged, not overwritten.
                if (File.Exists(destPath) == false)
                {
                    oShortcut = (IWshRuntimeLibrary.IWshShortcut)new IWshRuntimeLibrary.WshShellClass().CreateShortcut(destPath);
                    oShortcut.TargetPath = targetFile;
                    oShortcut.Description = "Web Manager";
                    if (iconPath != null)
                    {
                        oShortcut.IconLocation = iconPath;
                    }
                    oShortcut.Save();
                }
            }
            catch (Exception Excep)
            {
                WriteLog(Excep.ToString());
            }
            finally
            {

            }

        }


        /// <summary>
        /// Obtain the Message from the resx file specified using the required Tag.
        /// </summary>
        /// <param name="tag"></param>
        /// <returns></returns>
        public static string Message(string tag)
        {
            try
            {
                // Looks the tag up in the messages resource for the current UI culture; on error
                // it logs and returns null.
                return LocRM.GetString(tag);
            }
            catch (Exception Excep)
            {
                WriteLog(Excep.ToString());
                return null;
            }
        }

        /// <summary>
        /// Login change to domailUsername and password
        /// </summary>
        /// <returns></returns>
        public static short DOMAINUSER_AUTHENTICATION(string UNAME, string UPWD)
        {
            // Opens a fresh connection to the DocsServer host from Web.config; when that fails,
            // the result is 3 without sending anything.
            InitilizeConn(getXmlNode("add", "DocsServer", appPath + "\\Web.config"));
            if (strConnectMode == Program.ConnMode.Connect)
            {
                try
                {
                    // The name and password travel in one ASCII message separated by '>'.
                    SendMessage(clientSocket, DOMAINUSERAUTHENTICATION + UNAME + ">" + UPWD);
                    byte[] rcv = new byte[513];
                    string strRcvMsg = null;
                    try
                    {

                        int bytesRec = clientSocket.Receive(rcv, rcv.Length, SocketFlags.None);
                        strRcvMsg = System.Text.Encoding.ASCII.GetString(rcv);
                        strRcvMsg = strRcvMsg.Trim();
                        // The first part indicates the Command code. 
                        // The second part indicates the server message from the position 5 to end of the message.
                        if (bytesRec > 0 && ParseMessage(strRcvMsg) == DOMAINUSERAUTHENTICATION)
                        {

                            // The digits after the four-character code are returned as the result;
                            // a non-numeric payload throws and is caught as 3.
                            return Int16.Parse(strRcvMsg.Substring(4).ToString());
                        }
                    }
                    catch (Exception )
                    {

                        return 3;
                    }




                }
                catch (Exception )
                {
                    return 3;
                }
                finally
                {
                    // The connection is closed on every path once it has been opened, including
                    // the successful return.
                    SocketClose();
                }

                return 3;
            }
            else
                return 3;
        }

        /// <summary>
        /// Login to the application either the login is Domain authendiate or noraml windows authentication
        /// </summary>
        /// <returns></returns>
        public static bool login()
        {
            try
            {
                // When the stored RemPass value is false, the login dialog decides the result; a
                // missing key or value throws and makes login fail.
                if (Convert.ToBoolean(Registry.LocalMachine.OpenSubKey(@"Software\Melranex\DVWeb").GetValue("RemPass").ToString()) == false)
                {
                    frmLogin fLogin = new frmLogin();
                    DialogResult dRes = fLogin.ShowDialog();
                    if (dRes == DialogResult.OK)
                        return true;
                    else
                        return false;
                }
                else
                {
                    DataSet mydataset = new DataSet();
                    strUserId = (string)Registry.LocalMachine.OpenSubKey(@"Software\Melranex\DVWeb").GetValue("UserID");
                    // The stored user ID has its apostrophes doubled so it stays inside the quoted
                    // SQL literal, and a null ID becomes empty.
                    string safeUserId = (strUserId ?? "").Replace("'", "''");
                    // Only users whose DELFLAG is '1' are found; an unknown ID falls through to
                    // the login dialog.
                    mydataset = objDB.cmdDataset("SELECT USERID,USERNAME FROM USERMASTER WHERE USERID='" + safeUserId + "' AND DELFLAG='1'");
                    if (mydataset.Tables[0].Rows.Count > 0)
                    {
                        strUserName = mydataset.Tables[0].Rows[0]["USERNAME"].ToString();
                        // A user for whom this GR0001 lookup returns "-1" must still pass the
                        // login dialog; any other result logs the user in at once.
                        if (Convert.ToString(objDB.cmdExecuteScalar("SELECT USERID FROM USERGROUP WHERE USERID='" + safeUserId + "' AND GROUPID='GR0001'", false)) == "-1")
                        {
                            frmLogin fLogin = new frmLogin();
                            DialogResult dRes = fLogin.ShowDialog();
                            if (dRes == DialogResult.OK)
                                return true;
                            else
                                return false;
                        }
                        else
                            return true;
                    }
                    else
                    {
                        frmLogin fLogin = new frmLogin();
                        DialogResult dRes = fLogin.ShowDialog();
                        if (dRes == DialogResult.OK)
                            return true;
                        else
                            return false;
                    }
                }

            }
            catch (Exception Excep)
            {
                // Any error, such as a missing registry key, counts as a failed login, so Main
                // does not run the main form.
                WriteLog(Excep.ToString());
                return false;
            }
        }

        //This function retured the application pool folder name
        public static string getWebsiteName()
        {
            // Reads the "WebSite" entry of Web.config, so appPath must already be set.
            try
            {
                // Check the WebSite
                return getXmlNode("add", "WebSite", appPath + "\\Web.config");

            }
            catch (Exception Excep)
            {
                WriteLog(Excep.ToString());
                return "";
            }
        }
    }
}
