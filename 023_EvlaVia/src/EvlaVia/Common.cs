// EvlaVia.Common: the site's shared helpers that its pages, classes and the REST service call (missing from the
// files; written from their callers, and where another part holds the same helper, from its version there:
// 009's MainModule (rights, paths, audit events), 007's Applicationright, GalbeRio's date and viewer helpers).
using System;
using System.Collections;
using System.Configuration;
using System.Data;
using System.Data.SqlClient;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.UI;
using DBOperation;
using GalbeRio;

namespace EvlaVia
{
    public static partial class Common
    {
        public enum ConvertPDFModule { WorkflowListing }

        /// <summary>The password of the end users' signing certificates: the one the Server Manager issues them under
        /// (frmAddDigCert's pkcs12 export), as the explorer's and the signer's signing open them (Main.SignDocument, DigitalSign_svc).</summary>
        public static string strEndUsrCertpwd = "PFX_PASSWORD";

        #region settings, messages, logging
        /// <summary>The connection string "ConnStr" of web.config (017 writes it), its password decrypted as written.</summary>
        public static string GetConnStr()
        {
            var cs = ConfigurationManager.ConnectionStrings["ConnStr"];
            string conn = cs == null ? ConfigurationManager.AppSettings["ConnStr"] : cs.ConnectionString;
            if (string.IsNullOrEmpty(conn)) return conn;
            return Regex.Replace(conn, "(?i)(Password|Pwd)=([^;]*)", m => m.Groups[1].Value + "=" + (string.IsNullOrEmpty(m.Groups[2].Value) ? "" : ModMain.DecryptStringWeb(m.Groups[2].Value)));
        }

        /// <summary>The site's culture (AppSettings LNCulture), used for case-insensitive comparisons and formats.</summary>
        public static CultureInfo getculture()
        {
            string name = ConfigurationManager.AppSettings["LNCulture"];
            return string.IsNullOrEmpty(name) ? CultureInfo.CurrentCulture : new CultureInfo(name);
        }

        /// <summary>A message of the messages resource by its id (A23, W17 ...).</summary>
        public static string GetMessage(string id)
        {
            return Resources.messages.ResourceManager.GetString(id, Resources.messages.Culture) ?? id;
        }

        public static void WriteLog(string text) { ModMain.WriteLog(text); }

        /// <summary>Logs the error and shows its message on the page being served.</summary>
        public static void Error_Display(Exception ex)
        {
            if (ex == null || ex is System.Threading.ThreadAbortException) return;
            WriteLog(ex.ToString());
            ShowMessage(Resources.Resource.App_MessageTitle, ex.Message);
        }

        static Page CurrentPage { get { return HttpContext.Current == null ? null : HttpContext.Current.Handler as Page; } }

        /// <summary>Shows a message box in the browser (a startup script of the current page, also inside update panels).</summary>
        public static void ShowMessage(string title, string message)
        {
            Page page = CurrentPage;
            if (page == null) return;
            string script = "alert(" + HttpUtility.JavaScriptStringEncode((string.IsNullOrEmpty(title) ? "" : title + "\n\n") + message, true) + ");";
            ScriptManager.RegisterStartupScript(page, typeof(Common), "msg" + Guid.NewGuid().ToString("N"), script, true);
        }

        /// <summary>Opens the given page of the site in a window of its own, with the title as its name.</summary>
        public static void ShowWindow(string title, string url)
        {
            Page page = CurrentPage;
            if (page == null) return;
            string script = "window.open(" + HttpUtility.JavaScriptStringEncode(url, true) + ", " + HttpUtility.JavaScriptStringEncode(Regex.Replace(title ?? "", "\\W", ""), true) + ");";
            ScriptManager.RegisterStartupScript(page, typeof(Common), "win" + Guid.NewGuid().ToString("N"), script, true);
        }

        /// <summary>Registers an update panel created at run time with the page's script manager.</summary>
        public static void RegisterUpdatePanel(System.Web.UI.UpdatePanel panel, Page page)
        {
            ScriptManager sm = ScriptManager.GetCurrent(page);
            if (sm == null || panel == null) return;
            var m = typeof(ScriptManager).GetMethod("System.Web.UI.IScriptManagerInternal.RegisterUpdatePanel", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic);
            if (m != null) m.Invoke(sm, new object[] { panel });
        }
        #endregion

        #region login and session
        static bool LoggedIn()
        {
            var ctx = HttpContext.Current;
            return ctx != null && ctx.Session != null && ctx.Session["dtUserSetting"] != null && !string.IsNullOrEmpty(clsAppSetting.ApplicationSetting.UserID);
        }

        /// <summary>Sends a visitor without a signed-in session back to the login page and ends the request; blnRedirect
        /// false: the page is a window or frame of Main, so the login page opens in the top window.</summary>
        public static void CheckUserLogin(bool blnRedirect = true)
        {
            if (LoggedIn()) return;
            var ctx = HttpContext.Current;
            string login = VirtualPathUtility.ToAbsolute("~/Default.aspx");
            // Mono does not always raise the request's end again after a page's catch took it, and the page goes on to
            // its postback handlers: its form's load, before them, ends the request once more
            var page = ctx.Handler as Page;
            if (page != null && page.Form != null) page.Form.Load += (s, e) => ctx.Response.End();
            if (blnRedirect) { ctx.Response.Redirect(login); return; }
            ctx.Response.Clear();
            ctx.Response.Write("<script type=\"text/javascript\">window.top.location.href=" + HttpUtility.JavaScriptStringEncode(login, true) + ";</script>");
            ctx.Response.End();
        }

        public static void CheckUserLoginMain() { CheckUserLogin(true); }

        /// <summary>Marks the user logged out, ends the session and returns to the login page.</summary>
        public static void LogOut()
        {
            var ctx = HttpContext.Current;
            if (ctx == null) return;
            if (ctx.Session != null)
            {
                if (LoggedIn()) Main.LogOut_Session(ctx.Session.SessionID);
                ctx.Session.Clear();
                ctx.Session.Abandon();
            }
            ctx.Response.Redirect(VirtualPathUtility.ToAbsolute("~/Default.aspx"), false);
        }

        /// <summary>At the end of a session: the user's open preview documents are closed.</summary>
        public static void RaiseSessionKillEvent(string sessionId)
        {
            WriteLog("Session ended: " + sessionId);
        }

        /// <summary>A failed or successful sign-in of the user from the given client: failed ones count up in
        /// USERMASTER.FAILEDLOGINATTEMPTS and lock the user (ACTIVE 0) at LOGINATTEMPTSCOUNT; a success resets them.</summary>
        public static void UserAttempt(string userName, string result, string source)
        {
            using (var db = Open())
            {
                if (result == "Failed")
                {
                    Execute(db, "UPDATE USERMASTER SET FAILEDLOGINATTEMPTS = ISNULL(FAILEDLOGINATTEMPTS, 0) + 1 WHERE USERNAME = @p0", userName);
                    DataTable dt = Table(db, "SELECT TAGVAL, TAGPARAM FROM SERVERSETTINGS WHERE TAGNAME = 'LOGINATTEMPTSCOUNT'");
                    if (dt.Rows.Count > 0 && string.Equals(Convert.ToString(dt.Rows[0]["TAGPARAM"]), "True", StringComparison.OrdinalIgnoreCase))
                        Execute(db, "UPDATE USERMASTER SET ACTIVE = 0 WHERE USERNAME = @p0 AND FAILEDLOGINATTEMPTS >= @p1", userName, Convert.ToInt32(dt.Rows[0]["TAGVAL"]));
                }
                else Execute(db, "UPDATE USERMASTER SET FAILEDLOGINATTEMPTS = 0 WHERE USERNAME = @p0", userName);
            }
            WriteLog("Login " + result + ": " + userName + " (" + source + ")");
        }

        /// <summary>The user's failed sign-in attempts so far (blnReset: set them back to 0).</summary>
        public static int FailedLoginAttempts(string userName, bool blnReset)
        {
            using (var db = Open())
            {
                if (blnReset) Execute(db, "UPDATE USERMASTER SET FAILEDLOGINATTEMPTS = 0 WHERE USERNAME = @p0", userName);
                object v = Scalar(db, "SELECT FAILEDLOGINATTEMPTS FROM USERMASTER WHERE USERNAME = @p0", userName);
                return v == null || v == DBNull.Value ? 0 : Convert.ToInt32(v);
            }
        }

        public static string GetIP4Address()
        {
            var ctx = HttpContext.Current;
            string ip = ctx == null ? null : ctx.Request.UserHostAddress;
            IPAddress a;
            if (!string.IsNullOrEmpty(ip) && IPAddress.TryParse(ip, out a) && a.AddressFamily == AddressFamily.InterNetwork) return ip;
            foreach (IPAddress h in Dns.GetHostAddresses(Dns.GetHostName()))
                if (h.AddressFamily == AddressFamily.InterNetwork) return h.ToString();
            return ip ?? "";
        }
        #endregion

        #region database helpers (parameters @p0, @p1 ...)
        static SqlConnection Open() { var c = new SqlConnection(GetConnStr()); c.Open(); return c; }
        static SqlCommand Command(SqlConnection db, string sql, object[] values)
        {
            var cmd = new SqlCommand(sql, db);
            for (int i = 0; i < values.Length; i++) cmd.Parameters.AddWithValue("@p" + i, values[i] ?? DBNull.Value);
            return cmd;
        }
        static object Scalar(SqlConnection db, string sql, params object[] values) { using (var cmd = Command(db, sql, values)) return cmd.ExecuteScalar(); }
        static void Execute(SqlConnection db, string sql, params object[] values) { using (var cmd = Command(db, sql, values)) cmd.ExecuteNonQuery(); }
        static DataTable Table(SqlConnection db, string sql, params object[] values)
        {
            var dt = new DataTable();
            using (var cmd = Command(db, sql, values)) using (var da = new SqlDataAdapter(cmd)) da.Fill(dt);
            return dt;
        }
        static object Scalar(string sql, params object[] values) { using (var db = Open()) return Scalar(db, sql, values); }
        static string CurrentUserID { get { return HttpContext.Current != null && HttpContext.Current.Session != null ? clsAppSetting.ApplicationSetting.UserID : null; } }
        #endregion

        #region rights
        /// <summary>Member of the administrators' group GR0001.</summary>
        public static bool IsAdmin(string UID)
        {
            return Convert.ToString(Scalar("SELECT USERID FROM USERGROUP WHERE GROUPID = 'GR0001' AND USERID = @p0", UID)) == UID;
        }

        static int RightId(RIGHT fr)
        {
            switch (fr)
            {
                case RIGHT.LIST: return 1;
                case RIGHT.PREVIEW: return 2;
                case RIGHT.READ: return 3;
                case RIGHT.NEWFILE: return 4;
                case RIGHT.CREATEVERSION: return 5;
                case RIGHT.UNDOCHECKOUT: return 6;
                case RIGHT.OVERWRITEANDDELETE: return 7;
                case RIGHT.CHANGESECURITY: return 8;
                case RIGHT.CHANGEOWNER: return 9;
                case RIGHT.NEWFOLDER: return 10;
                case RIGHT.EXPORT: return 11;
                case RIGHT.SETAVAILABLEPROFILE: return 12;
                default: return 0;
            }
        }

        /// <summary>The user's right on a file or folder (procedure FILEFOLDERRIGHT); administrators hold every right.</summary>
        public static bool FileFolderRight(string fid, RIGHT FR, string UID = null)
        {
            if (UID == null)
            {
                if (clsAppSetting.ApplicationSetting.IsAdmin) return true;
                UID = CurrentUserID;
            }
            else if (IsAdmin(UID)) return true;
            var db = new clsSQLDBOperation(GetConnStr());
            try
            {
                db.OpenConnection();
                var p = new ArrayList { "FLFDID", "UID", "SETEMPID", "RIGHTID" };
                var v = new ArrayList { fid, UID, DBNull.Value, RightId(FR) };
                return Convert.ToInt32(db.storeProcedureScalar("FILEFOLDERRIGHT", p, v)) != 0;
            }
            finally { db.closeConnection(); }
        }

        /// <summary>FileFolderRight for a user of the REST API (no session).</summary>
        public static bool APIFileFolderRight(string fid, RIGHT FR, string UID) { return FileFolderRight(fid, FR, UID); }

        /// <summary>The right on a listed file or folder from the security rows of its security id (USERID, URIGHTS:
        /// one Y/N per right), as 055's FileFolderRight reads them: the owner holds every right, a row of the user
        /// decides, else any of the user's groups with the right grants it (rows of other users and groups are not
        /// his); without rows the database decides.</summary>
        static bool SecurityRowsRight(string Secuid, string OwnId, RIGHT FR, string UID, string fileID, DataRow[] drsecTable)
        {
            if (string.IsNullOrEmpty(Secuid)) return FileFolderRight(fileID, FR, UID);
            if (UID == OwnId) return true;
            int j = RightId(FR);
            if (drsecTable == null || drsecTable.Length == 0)
                return string.IsNullOrEmpty(fileID) ? false : FileFolderRight(fileID, FR, UID);
            bool group = false;
            DataTable mine;
            using (var db = Open()) mine = Table(db, "SELECT GROUPID FROM USERGROUP WHERE USERID = @p0", UID);
            foreach (DataRow r in drsecTable)
            {
                string who = Convert.ToString(r["USERID"]).Trim();
                if (who != UID && mine.Select("GROUPID = '" + who.Replace("'", "''") + "'").Length == 0) continue;
                bool yes = Convert.ToString(r["URIGHTS"]).Length >= j && Convert.ToString(r["URIGHTS"])[j - 1] == 'Y';
                if (Convert.ToString(r["USERID"]).StartsWith("UR")) return yes;
                group |= yes;
            }
            return group;
        }

        /// <summary>Saved search SSNO is another user's and the signed-in user no administrator: he neither reads nor changes it.</summary>
        public static bool IsOthersSavedSearch(string ssno)
        {
            return !clsAppSetting.ApplicationSetting.IsAdmin && Query("SELECT SSNO FROM SAVESEARCH WHERE SSNO = @p0 AND SOWNER = @p1", ssno, CurrentUserID).Rows.Count == 0;
        }

        /// <summary>Signature request TOKENID is another user's and the signed-in user no administrator: its reports are not his.</summary>
        public static bool IsOthersSignRequest(string tokenid)
        {
            return !clsAppSetting.ApplicationSetting.IsAdmin && Query("SELECT TOKENID FROM SIGNREQUEST_MASTER WHERE TOKENID = @p0 AND USERID = @p1", tokenid, CurrentUserID).Rows.Count == 0;
        }

        /// <summary>FileFolderRight of a listed row of the signed-in user (administrators hold every right).</summary>
        public static bool FileFolderRight(string Secuid, string OwnId, RIGHT FR, string strFileiD, DataRow[] drsecTable)
        {
            if (clsAppSetting.ApplicationSetting.IsAdmin) return true;
            return SecurityRowsRight(Secuid, OwnId, FR, CurrentUserID, strFileiD, drsecTable);
        }

        /// <summary>The same for a user of the REST API.</summary>
        public static bool APIFileFolderRight_FillFileFolders(string Secuid, string OwnId, RIGHT FR, string UID, string strFileiD, DataRow[] drsecTable)
        {
            if (IsAdmin(UID)) return true;
            return SecurityRowsRight(Secuid, OwnId, FR, UID, strFileiD, drsecTable);
        }

        /// <summary>An application right of the signed-in user (procedure APPLICATIONRIGHT, as 007 asks it).</summary>
        public static bool Applicationright(APPRIGHT AR)
        {
            string UID = CurrentUserID;
            if (UID != null && IsAdmin(UID)) return true;
            var db = new clsSQLDBOperation(GetConnStr());
            try
            {
                db.OpenConnection();
                var p = new ArrayList { "UID", "RIGHTFLAG" };
                var v = new ArrayList { UID, (int)AR };
                return Convert.ToInt32(db.storeProcedureScalar("APPLICATIONRIGHT", p, v)) != 0;
            }
            finally { db.closeConnection(); }
        }

        public static bool checkEmailReminderAccess() { return Applicationright(APPRIGHT.EMAILSENDERJOBREMINDER); }

        /// <summary>The empty security table that ClsSecurity, NewCabinet and FlagEntry fill: a row per user or group
        /// (GUID, USER) with its twelve rights as "Y"/"N", one column per RIGHT in the order of SECURITYTEMPLATE.URIGHTS.</summary>
        public static DataTable MakeSecurityTable()
        {
            var dt = new DataTable("RIGHTS");
            dt.Columns.Add("GUID", typeof(string));
            dt.Columns.Add("USER", typeof(string));
            foreach (RIGHT r in Enum.GetValues(typeof(RIGHT)))
                dt.Columns.Add(r.ToString(), typeof(string));
            return dt;
        }
        #endregion

        #region files and folders
        /// <summary>"IDPATH>NAMEPATH" of a file or folder (function ABSOLUTENAMEPATH); "FALSE>FALSE" on failure.</summary>
        public static string GetPath(string filefolderid, string stateDelete = "N")
        {
            try { return Convert.ToString(Scalar("SELECT DBO.ABSOLUTENAMEPATH(@p0, @p1)", filefolderid.Substring(0, 10), stateDelete)); }
            catch (Exception ex) { WriteLog(ex.ToString()); return "FALSE>FALSE"; }
        }
        public static string GetAbsolutePath(string filefolderid, string stateDelete = "N") { return GetPath(filefolderid, stateDelete); }

        /// <summary>Whether the path names a file inside the folder (such as the site's Upload, where the pages keep uploads).</summary>
        public static bool IsInFolder(string folder, string filePath)
        {
            try { return Path.GetFullPath(filePath).StartsWith(Path.GetFullPath(folder).TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase); }
            catch (Exception) { return false; }
        }

        public static bool IsFileFolderExist(string strFileID) { return Convert.ToString(Scalar("SELECT DBO.ISFILEFOLDEREXIST(@p0)", strFileID)) == "T"; }

        public static bool IsFileFolderDeleted(string strFileID)
        {
            if (strFileID.StartsWith("FL")) return Convert.ToString(Scalar("SELECT FILEDELETEFLAG FROM CONTAINER WHERE FILEID = @p0", strFileID)) == "Y";
            return Convert.ToString(Scalar("SELECT FOLDERDELETEFLAG FROM FOLDERSTRUCTURE WHERE FOLDERID = @p0", strFileID)) == "Y";
        }

        /// <summary>A drawer (cabinet): DR ids, else function ISDRAWER.</summary>
        public static bool IsDrawer(string FID)
        {
            try { return FID.StartsWith("DR") || Convert.ToBoolean(Scalar("SELECT DBO.ISDRAWER(@p0)", FID)); }
            catch (Exception ex) { WriteLog(ex.ToString()); return false; }
        }

        /// <summary>Sub-folders not deleted or files not deleted under the folder.</summary>
        public static bool HasChild(string DrID)
        {
            using (var db = Open())
                return Convert.ToInt32(Scalar(db, "SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERHEADER = @p0 AND FOLDERDELETEFLAG <> 'Y'", DrID)) > 0
                    || Convert.ToInt32(Scalar(db, "SELECT COUNT(*) FROM CONTAINER WHERE FOLDERID = @p0 AND FILEDELETEFLAG = 'N'", DrID)) > 0;
        }

        public static bool AllCabinets(string[] IDs) { return IDs.All(IsDrawer); }
        public static bool CheckForEmptyCabinets(string[] IDs) { return IDs.Where(IsDrawer).All(id => !HasChild(id)); }
        public static bool CheckForArchiveCabinets(string[] IDs)
        {
            // a cabinet that an archive policy names as its location
            return IDs.Where(IsDrawer).Any(IsRetentionApplied);
        }

        /// <summary>A cabinet restricted to a folder template (009's IsCabinetRestricted); on error, not restricted.</summary>
        public static bool IsCabinetRestricted(string CabinetID)
        {
            try { return Convert.ToInt32(Scalar("SELECT COUNT(*) FROM CABINETRESTRICTION C INNER JOIN FOLDERTEMPLATEMASTER FT ON C.TEMPLATEID = FT.TEMPLATEID WHERE C.FOLDERID = @p0", CabinetID)) > 0; }
            catch (Exception ex) { WriteLog(ex.ToString()); return false; }
        }

        /// <summary>The document type of a file (CONTAINER.DOCUMENTTYPE; "0" or empty a plain document).</summary>
        public static string GetDocumentType(string FileID)
        {
            string t = Convert.ToString(Scalar("SELECT DOCUMENTTYPE FROM CONTAINER WHERE FILEID = @p0", FileID));
            return string.IsNullOrEmpty(t) ? "0" : t;
        }

        /// <summary>The state of a file: "CHK" checked out, "" else.</summary>
        public static string CheckDocState(string FFID) { return Convert.ToBoolean(Scalar("SELECT CHECKOUTFLG FROM CONTAINER WHERE FILEID = @p0", FFID) ?? false) ? "CHK" : ""; }

        public static bool IsFileUnderWorkflowProcess(string FileID)
        {
            return Convert.ToInt32(Scalar("SELECT COUNT(*) FROM WFINSTANCEMASTER WHERE DOCIDS LIKE '%' + @p0 + '%' AND COMPLETED = 0 AND CANCELLED = 0", FileID)) > 0;
        }
        public static bool IsWorkflowReference(WFDocType type, string FFID)
        {
            // reference documents of a step, documents of a running instance, copy/move locations of a transition,
            // trigger folders of a workflow
            string sql = type == WFDocType.ReferenceDocument ? "SELECT COUNT(*) FROM WFSTEPS WHERE REFDOCIDS LIKE '%' + @p0 + '%'"
                : type == WFDocType.AttachedDocument ? "SELECT COUNT(*) FROM WFINSTANCEMASTER WHERE DOCIDS LIKE '%' + @p0 + '%' AND COMPLETED = 0 AND CANCELLED = 0"
                : type == WFDocType.CopyToMoveToFolder ? "SELECT COUNT(*) FROM WFSTEPTRANSITIONS WHERE TRANSCOPYLOC LIKE '%' + @p0 + '%' OR TRANSMOVELOC LIKE '%' + @p0 + '%'"
                : "SELECT COUNT(*) FROM WFMASTER WHERE FOLDERTRIGGER LIKE '%' + @p0 + '%'";
            return Convert.ToInt32(Scalar(sql, FFID)) > 0;
        }
        /// <summary>A retention (archive/delete) policy whose location is the folder or file.</summary>
        public static bool IsRetentionApplied(string FFID) { return Convert.ToInt32(Scalar("SELECT COUNT(*) FROM ARC_POLICY WHERE LOCATION = @p0", FFID)) > 0; }

        static string ProfileOf(string filefolderprofid)
        {
            string id = filefolderprofid.ToUpperInvariant();
            if (id.StartsWith("FL")) return Convert.ToString(Scalar("SELECT PROFID FROM CONTAINER WHERE FILEID = @p0", filefolderprofid));
            if (id.StartsWith("FD")) return Convert.ToString(Scalar("SELECT PROFID FROM FOLDERSTRUCTURE WHERE FOLDERID = @p0", filefolderprofid));
            return id.StartsWith("PF") ? filefolderprofid : null;
        }
        /// <summary>The profile of the file, folder or profile id maps an index to the base location (009's version).</summary>
        public static bool IsAutoFillingApplied(string filefolderprofid)
        {
            string prof = ProfileOf(filefolderprofid);
            return prof != null && Convert.ToInt32(Scalar("SELECT COUNT(*) FROM PROFILEPROPMAPPING WHERE PROFILEID = @p0 AND MAPPEDTO = 'BASLOC'", prof)) > 0;
        }
        /// <summary>The profile of the file, folder or profile id has a file-name template.</summary>
        public static bool IsAutoNamingApplied(string filefolderprofid)
        {
            string prof = ProfileOf(filefolderprofid);
            return prof != null && Convert.ToInt32(Scalar("SELECT COUNT(*) FROM FILENAMETEMPLATE WHERE PROFILEID = @p0", prof)) > 0;
        }
        /// <summary>The file is in a sign request.</summary>
        public static bool IsSignRequest(string FileID) { return Convert.ToInt32(Scalar("SELECT COUNT(*) FROM SIGNREQUEST_FILEINFO WHERE FILEID = @p0", FileID)) > 0; }

        /// <summary>An audit event of the signed-in user (procedure ADDAUDITEVENT), for ids of up to 10 characters.</summary>
        public static void AddEvent(string fileid, AuditEvent Ev, string Remarks, AuditAccess access, int ActionFlg = 2)
        {
            APIAddEvent(fileid, Ev, Remarks, access, ActionFlg, CurrentUserID);
        }
        public static void APIAddEvent(string fileid, AuditEvent Ev, string Remarks, AuditAccess access, int ActionFlg, string userId)
        {
            if (fileid == null || fileid.Length > 10) return;
            var db = new clsSQLDBOperation(GetConnStr());
            try
            {
                db.OpenConnection();
                var p = new ArrayList { "FILEIDS", "USERID", "EVENT", "FLG", "REMARKS", "ACCESS" };
                var v = new ArrayList { fileid, userId, (int)Ev, ActionFlg, Remarks, (int)access };
                db.storeProcedureNonQuery("ADDAUDITEVENT", p, v);
            }
            catch (Exception ex) { WriteLog(ex.ToString()); }
            finally { db.closeConnection(); }
        }

        public static void UpdateRecentAccessed(string FileID) { APIUpdateRecentAccessed(FileID, CurrentUserID); }
        public static void APIUpdateRecentAccessed(string FileID, string userId)
        {
            // the file's or folder's last access (the recently accessed lists sort on it)
            using (var db = Open())
                if (FileID.StartsWith("FL")) Execute(db, "UPDATE CONTAINER SET FILEACCESSEDDATE = GETDATE() WHERE FILEID = @p0", FileID);
                else Execute(db, "UPDATE FOLDERSTRUCTURE SET FOLDERACCESSEDDATE = GETDATE() WHERE FOLDERID = @p0", FileID);
        }

        /// <summary>The next number of a counter (procedure GETMAXNO) as an id of the given length with its prefix.</summary>
        public static string GETMAXNO(string tableName, string prefix, int length)
        {
            var db = new clsSQLDBOperation(GetConnStr());
            try
            {
                db.OpenConnection();
                var p = new ArrayList { "TABLENAME", "PREFIX", "LENGTH" };
                var v = new ArrayList { tableName, prefix, length };
                return Convert.ToString(db.storeProcedureScalar("GETMAXNO", p, v));
            }
            finally { db.closeConnection(); }
        }

        public static void AddSignatureLog(string fileID, int certify, string reason, string certificateID)
        {
            using (var db = Open())
                Execute(db, "INSERT INTO SIGNATURE_LOG (FILEID, USERID, SIGN_TIME, CERTIFY, REASON, CRID) VALUES (@p0, @p1, GETDATE(), @p2, @p3, @p4)", fileID, CurrentUserID, certify, reason, certificateID);
        }

        /// <summary>Stores an edited document (the editor's Save or Check in): its content so far is kept as a version and
        /// the new content becomes the file's (CHECKIN_FILEFOLDER), which ends the editor's check-out.</summary>
        public static void SaveDocumentToDB(string FileID, MemoryStream ms)
        {
            using (var db = Open())
                Execute(db, "EXEC CHECKIN_FILEFOLDER @FFID = @p0, @FSIZE = @p1, @UID = @p2, @DOCUMENT = @p3", FileID, ms.Length, CurrentUserID, ms.ToArray());
        }

        public static byte[] GetBytesFromFile(string fullFilePath) { return File.ReadAllBytes(fullFilePath); }

        /// <summary>The folder templates for a drop-down (FOLDERTEMPLATE: id and name).</summary>
        public static void FillFolderTemplate(DevExpress.Web.ASPxComboBox cmb)
        {
            using (var db = Open())
            {
                DataTable dt = Table(db, "SELECT TEMPLATEID, TEMPLATENAME FROM FOLDERTEMPLATEMASTER ORDER BY TEMPLATENAME");
                cmb.DataSource = dt;
                cmb.DataBind();
            }
        }

        /// <summary>The repository browser's type filter (ID: the extensions its names are filtered by, comma-separated, "*.*"
        /// for every name; NAME: the caption) as openvault's list: filter 0 all kinds, 1 images, 2 PDF, 3 the other documents.</summary>
        public static DataTable getOpenvaultFilter(short filter)
        {
            string[] exts = { "*.*", "", ".txt", ".pdf", ".bmp,.gif,.jpg,.jpeg,.png,.ico,.tif,.tiff", ".doc,.xls,.ppt,.rtf,.docx,.xlsx,.pptx", ".msg,.eml", ".htm,.html,.mht,.mhtml" };
            string[] names = { "All Files (*.*)", "All Documents", "Text Files (*.txt)", "PDF Files (*.pdf)", "Image Files", "Office Documents", "E-mails (*.msg, *.eml)", "Web Pages" };
            exts[(int)openvaultfilter.ALL] = string.Join(",", exts.Skip(2));
            var dt = new DataTable();
            dt.Columns.Add("ID"); dt.Columns.Add("NAME");
            foreach (openvaultfilter f in Enum.GetValues(typeof(openvaultfilter)))
                if (filter == 0 || (filter == 1 && f == openvaultfilter.IMAGE) || (filter == 2 && f == openvaultfilter.PDF)
                    || (filter == 3 && (f == openvaultfilter.TEXT || f == openvaultfilter.DOCS || f == openvaultfilter.EMAIL || f == openvaultfilter.WEB)))
                    dt.Rows.Add(exts[(int)f], names[(int)f]);
            return dt;
        }

        /// <summary>The name an upload is stored under in Upload: a GUID before the file's own name, so two uploads of one
        /// name don't meet, and ".upload" after an extension the server runs (other files keep their extension: the import
        /// reads the document type and thumbnail from it).</summary>
        public static string UploadName(string fileName)
        {
            string name = Guid.NewGuid().ToString("N") + Path.GetFileName(fileName);
            if (RunsOnServer(name))
                name += ".upload";
            return name;
        }

        /// <summary>Whether the server runs a file with this name's extension (a page, handler, service or settings file).</summary>
        public static bool RunsOnServer(string fileName)
        {
            return Array.IndexOf(new[] { ".asax", ".ascx", ".ashx", ".asmx", ".asp", ".aspx", ".axd", ".config", ".cshtml", ".rem", ".soap", ".svc", ".vbhtml" }, Path.GetExtension(fileName).ToLowerInvariant()) >= 0;
        }
        #endregion

        #region workflow users
        /// <summary>Names of the users and groups of a workflow user list ("UR0001,GR0002", -1: all).</summary>
        public static string GetWFUserGroupName(string ids, int index = -1)
        {
            var names = new System.Collections.Generic.List<string>();
            using (var db = Open())
                foreach (string id in (ids ?? "").Split(new[] { ',', ';' }, StringSplitOptions.RemoveEmptyEntries).Select(s => s.Trim()))
                    names.Add(Convert.ToString(id.StartsWith("GR")
                        ? Scalar(db, "SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID = @p0", id)
                        : Scalar(db, "SELECT USERNAME FROM USERMASTER WHERE USERID = @p0", id)));
            if (index >= 0) return index < names.Count ? names[index] : "";
            return string.Join(", ", names);
        }
        public static string GetWFUserGroupNameProcess(string ids, object processID, string workspaceID) { return GetWFUserGroupName(ids, -1); }
        public static string GetUserFromUserIndex(string ids) { return GetWFUserGroupName(ids, -1); }
        public static string GetUserFromUserIndexProcess(string ids, string processID) { return GetWFUserGroupName(ids, -1); }
        #endregion

        #region text, dates, sizes, types
        public static string String_to_Date(DateTime dt) { return ModMain.String_to_Date(dt); }
        public static DateTime formatdate(string strtemp) { return ModMain.formatdate(strtemp); }
        public static string GetServerDate_DocNotes() { return DateTime.Now.ToString(getculture()); }

        /// <summary>True when the text holds one of the given characters (names may not).</summary>
        public static bool Checkstring(ref string text, string chars) { return text != null && text.IndexOfAny(chars.ToCharArray()) >= 0; }
        public static string RemoveUnreadablechrs(string text) { return Regex.Replace(text ?? "", "[\\x00-\\x1F\\x7F]", ""); }

        public static string DisplayFileSize(decimal size)
        {
            if (size >= 1073741824) return (size / 1073741824).ToString("0.##") + " GB";
            if (size >= 1048576) return (size / 1048576).ToString("0.##") + " MB";
            if (size >= 1024) return (size / 1024).ToString("0.##") + " KB";
            return size.ToString("0") + " Bytes";
        }
        public static string DisplayFileSizeKB(decimal size) { return Math.Ceiling(size / 1024).ToString("#,##0") + " KB"; }

        public static string EncryptString(string text, string key) { return ModMain.EncryptString(text, key); }

        public static ViewerType CanOpenbyDevExpress(string Extn) { return (ViewerType)(int)ModMain.CanOpenbyDevExpress(Extn); }

        static readonly string[] gdViewerExtensions = { ".PDF", ".TIF", ".TIFF", ".JPG", ".JPEG", ".PNG", ".BMP", ".GIF" };
        public static bool CanOpenbyGDPictureViewer(string Extn) { return gdViewerExtensions.Contains((Extn ?? "").ToUpperInvariant()); }
        public static bool CanConvertPDFWhileCheckIn(string fileName)
        {
            string e = Path.GetExtension(fileName ?? "").ToUpperInvariant();
            return e == ".DOC" || e == ".DOCX" || e == ".RTF" || e == ".TXT" || e == ".XLS" || e == ".XLSX" || e == ".HTM" || e == ".HTML";
        }

        public static string GetMimeType(string FileName) { return MimeMapping.GetMimeMapping(FileName ?? ""); }

        /// <summary>The message id of an e-mail file (.msg or .eml), empty for other files.</summary>
        public static string GetMsgId(byte[] data, string ext)
        {
            try
            {
                using (var ms = new MemoryStream(data))
                {
                    string e = (ext ?? "").TrimStart('.').ToUpperInvariant();
                    if (e == "MSG") using (var msg = new MsgReader.Outlook.Storage.Message(ms)) return msg.Id ?? "";
                    if (e == "EML") return MsgReader.Mime.Message.Load(ms).Headers.MessageId ?? "";
                }
            }
            catch (Exception ex) { WriteLog(ex.ToString()); }
            return "";
        }
        #endregion

        #region thumbnails and previews
        /// <summary>A PNG thumbnail of a page of a file (PDF through the PDF engine, images through the imaging one, as
        /// the REST service's CreateThumbnailNew does) and the file's page count.</summary>
        public static byte[] CreateThumbnailNew(string filePath, int WT, int HT, ref int intPageCount, int intCurrPage)
        {
            return Thumbnail(File.ReadAllBytes(filePath), Path.GetExtension(filePath), WT, HT, ref intPageCount, intCurrPage);
        }
        public static byte[] CreateThumbnailNew(Stream stream, int WT, int HT, ref int intPageCount, int intCurrPage)
        {
            var ms = new MemoryStream();
            stream.Position = 0;
            stream.CopyTo(ms);
            byte[] data = ms.ToArray();
            bool pdf = data.Length > 4 && data[0] == '%' && data[1] == 'P' && data[2] == 'D' && data[3] == 'F';
            return Thumbnail(data, pdf ? ".PDF" : "", WT, HT, ref intPageCount, intCurrPage);
        }
        public static byte[] CreateThumbnailNew(string filePath, int WT, int HT, ref int? intPageCount, int intCurrPage)
        {
            int n = intPageCount ?? 0;
            byte[] b = CreateThumbnailNew(filePath, WT, HT, ref n, intCurrPage);
            intPageCount = n;
            return b;
        }
        public static byte[] CreateThumbnailNew(Stream stream, int WT, int HT, ref int? intPageCount, int intCurrPage)
        {
            int n = intPageCount ?? 0;
            byte[] b = CreateThumbnailNew(stream, WT, HT, ref n, intCurrPage);
            intPageCount = n;
            return b;
        }

        static byte[] Thumbnail(byte[] content, string fExtension, int WT, int HT, ref int intPageCount, int intCurrPage)
        {
            var oImage = new GdPicture10.GdPictureImaging();
            var oPDF = new GdPicture10.GdPicturePDF();
            oImage.SetLicenseNumber("YOUR-GDPICTURE-LICENSE-KEY");
            oPDF.SetLicenseNumber("YOUR-GDPICTURE-LICENSE-KEY");
            int thumb = 0, image = 0;
            string ext = (fExtension ?? "").ToUpperInvariant();
            try
            {
                if (ext == ".PDF")
                {
                    oPDF.LoadFromStream(new MemoryStream(content));
                    oPDF.SelectPage(intCurrPage);
                    thumb = oPDF.GetPageThumbnail(WT, HT, System.Drawing.Color.Transparent);
                    intPageCount = oPDF.GetPageCount();
                }
                else
                {
                    image = oImage.CreateGdPictureImageFromByteArray(content);
                    if (image != 0) thumb = oImage.CreateThumbnailHQ(image, WT, HT, System.Drawing.Color.Transparent);
                    intPageCount = ext == ".TIF" || ext == ".TIFF" ? oImage.TiffGetPageCount(image) : 1;
                }
                if (thumb == 0) return null;
                using (var bmp = new System.Drawing.Bitmap(oImage.GetBitmapFromGdPictureImage(thumb)))
                using (var ms = new MemoryStream())
                {
                    bmp.Save(ms, System.Drawing.Imaging.ImageFormat.Png);
                    return ms.ToArray();
                }
            }
            finally
            {
                if (thumb != 0) oImage.ReleaseGdPictureImage(thumb);
                if (image != 0) oImage.ReleaseGdPictureImage(image);
                oPDF.CloseDocument();
            }
        }

        /// <summary>A new version of the file saved as PDF: the file is checked out to the site's Upload folder and
        /// checked in again with ClsCheckInOut's "save as PDF" ("SUCCESS" or "ERROR").</summary>
        public static string CreatePDFVersion(ConvertPDFModule CallFrom, string FileID, string FileName)
        {
            string uid = CurrentUserID;
            using (var co = new ClsCheckInOut())
            {
                if (!co.CheckOut(FileID, FileName, false, uid, true, false)) return "ERROR";
                string path = Path.Combine(HttpContext.Current.Server.MapPath(HttpContext.Current.Request.ApplicationPath + "/Upload"), FileName);
                string size = File.Exists(path) ? new FileInfo(path).Length.ToString() : "0";
                bool ok = co.CheckIn(FileID, FileName, size, 1, "", false, true, false, uid, "", "0", 0, "", false, false, "", false, FileName, ClsCheckInOut.VersionSaveAs.PDF);
                return ok ? "SUCCESS" : "ERROR";
            }
        }

        /// <summary>Closes the office document (rich text, spreadsheet) of the current preview (Session PREVFILEID).</summary>
        public static void ClosePreviewDocuments()
        {
            var session = HttpContext.Current == null ? null : HttpContext.Current.Session;
            if (session == null || session["PREVFILEID"] == null) return;
            DevExpress.Web.Office.DocumentManager.CloseDocument(Convert.ToString(session["PREVFILEID"]));
        }
        #endregion

        /// <summary>A SELECT with parameters @p0, @p1 ... on a connection of its own (the pages' and classes' queries).</summary>
        internal static DataTable Query(string sql, params object[] values) { using (var db = Open()) return Table(db, sql, values); }
    }
}
