// EvlaVia.Classes.clsSignRequest: the web client's signature requests (missing from the files; written from its
// callers). The data of a signing in progress is kept in SIGNREQUEST_TEMPTABLE under its token, as the signing
// pages read it (TOKEN, MODE, FILEIDS, USERID, RCPTEMAIL, RCPTNAME, RCPTCOLOR, FILENAMES). The outside signer's
// page (SignRequest/WebForm1) works on a request's token and its recipient's sub-token: recipient statuses are
// JalraVex's (0 none, 1 e-mail sent, 2 viewed, 3 signed), a request's 3 is cancelled; values are joined by ♠ as
// the page splits them. SignRequest/SignatureRequest creates a request from its fields (CreateSignatureRequest).
using System;
using System.Globalization;
using System.Linq;
using System.Web;
using Newtonsoft.Json;
using System.Data;
using System.Data.SqlClient;

namespace EvlaVia.Classes
{
    public class clsSignRequest
    {
        /// <summary>"FileID♠FileName♠UserID" of the signing with this token, "" when there is none.</summary>
        public static string GetFiledatafromtemptable(string tokenid)
        {
            var dt = new DataTable();
            using (var con = new SqlConnection(Common.GetConnStr()))
            using (var da = new SqlDataAdapter("SELECT FILEIDS, FILENAMES, USERID FROM SIGNREQUEST_TEMPTABLE WHERE TOKEN = @TOKEN", con))
            {
                da.SelectCommand.Parameters.AddWithValue("@TOKEN", tokenid ?? "");
                da.Fill(dt);
            }
            if (dt.Rows.Count == 0) return "";
            return dt.Rows[0]["FILEIDS"] + "♠" + dt.Rows[0]["FILENAMES"] + "♠" + dt.Rows[0]["USERID"];
        }

        /// <summary>Removes the signing data of the token.</summary>
        public static bool ClearSignReqTempTable(string tokenid)
        {
            using (var con = new SqlConnection(Common.GetConnStr()))
            using (var cmd = new SqlCommand("DELETE FROM SIGNREQUEST_TEMPTABLE WHERE TOKEN = @TOKEN", con))
            {
                cmd.Parameters.AddWithValue("@TOKEN", tokenid ?? "");
                con.Open();
                return cmd.ExecuteNonQuery() > 0;
            }
        }

        static int Execute(string sql, params object[] values)
        {
            using (var con = new SqlConnection(Common.GetConnStr()))
            using (var cmd = new SqlCommand(sql, con))
            {
                for (int i = 0; i < values.Length; i++) cmd.Parameters.AddWithValue("@p" + i, values[i] ?? DBNull.Value);
                con.Open();
                return cmd.ExecuteNonQuery();
            }
        }

        static string ClientAddress()
        {
            return HttpContext.Current == null ? "" : HttpContext.Current.Request.UserHostAddress;
        }

        /// <summary>Three tables: the request with its sender's FULLNAME, its recipients in order, its files.</summary>
        public static DataSet sign_getalldetails(string tokenid)
        {
            var ds = new DataSet();
            ds.Tables.Add(Common.Query("SELECT M.*, U.FULLNAME FROM SIGNREQUEST_MASTER M LEFT OUTER JOIN USERMASTER U ON U.USERID = M.USERID WHERE M.TOKENID = @p0", tokenid));
            ds.Tables.Add(Common.Query("SELECT * FROM SIGNREQUEST_RECIPIENTS WHERE TOKENID = @p0 ORDER BY RECP_ORDER", tokenid));
            ds.Tables.Add(Common.Query("SELECT FILEID, FILENAME FROM SIGNREQUEST_FILEINFO WHERE TOKENID = @p0", tokenid));
            return ds;
        }

        /// <summary>The licensed company's name (SETTING), shown on the signing pages.</summary>
        public static string getlicense()
        {
            var dt = Common.Query("SELECT COMPANYNAME FROM SETTING");
            return dt.Rows.Count == 0 ? "" : Convert.ToString(dt.Rows[0][0]);
        }

        /// <summary>"password required♠expired♠recipient's status♠recipient's order♠request's status".</summary>
        public static string Checkifpswdreqd(string val, string subtokenid)
        {
            var m = Common.Query("SELECT REQPSWD, EXPIRY, EXPIRYDATE, STATUS FROM SIGNREQUEST_MASTER WHERE TOKENID = @p0", val);
            var r = Common.Query("SELECT STATUS, RECP_ORDER FROM SIGNREQUEST_RECIPIENTS WHERE TOKENID = @p0 AND SUBTOKENID = @p1", val, subtokenid);
            if (m.Rows.Count == 0 || r.Rows.Count == 0) return "False♠True♠♠♠3";
            bool expired = Convert.ToBoolean(m.Rows[0]["EXPIRY"]) && m.Rows[0]["EXPIRYDATE"] != DBNull.Value
                && Convert.ToDateTime(m.Rows[0]["EXPIRYDATE"]) < DateTime.Now;
            return Convert.ToBoolean(m.Rows[0]["REQPSWD"]) + "♠" + expired + "♠" + r.Rows[0]["STATUS"] + "♠" + r.Rows[0]["RECP_ORDER"] + "♠" + m.Rows[0]["STATUS"];
        }

        /// <summary>The request's password ("" when it asks for none), first of the ♠-joined answer; the opening is
        /// noted in the request's history with the signer's device.</summary>
        public static string Checkifpswdvalid(string val, string subtokenid, string device)
        {
            var m = Common.Query("SELECT REQPSWD, PASSWORD FROM SIGNREQUEST_MASTER WHERE TOKENID = @p0", val);
            if (m.Rows.Count == 0) return "♠";
            AddHistory(val, subtokenid, null, "Opened", device);
            string stored = Convert.ToString(m.Rows[0]["PASSWORD"]);
            // stored encrypted by JalraVex's SignRequestMaster, read back as its GetAllDetailsSignRequest does; one that
            // cannot be decrypted (the placeholder key) stays as stored, so that no typed password matches it
            bool failed = false;
            string password = stored == "" ? "" : GalbeRio.ModMain.DecryptString(stored, "", ref failed);
            if (failed || password == null) password = stored;
            return (Convert.ToBoolean(m.Rows[0]["REQPSWD"]) ? password : "") + "♠" + subtokenid;
        }

        /// <summary>The recipient's order, "" for an unknown recipient.</summary>
        public static string GetRecp_Order(string tid, string sid)
        {
            var r = Common.Query("SELECT RECP_ORDER FROM SIGNREQUEST_RECIPIENTS WHERE TOKENID = @p0 AND SUBTOKENID = @p1", tid, sid);
            return r.Rows.Count == 0 ? "" : Convert.ToString(r.Rows[0][0]);
        }

        /// <summary>The files of the request (FILEID, FILENAME) as JSON.</summary>
        public static string GetDtFiles(string val)
        {
            return JsonConvert.SerializeObject(Common.Query("SELECT FILEID, FILENAME FROM SIGNREQUEST_FILEINFO WHERE TOKENID = @p0", val));
        }

        /// <summary>The files and this recipient's sign fields (SIGNREQUEST_SIGNINFO) as JSON; the recipient has
        /// now viewed the request.</summary>
        public static string getfilelist(string val, string subtokenid, string device)
        {
            var ds = new DataSet();
            var files = Common.Query("SELECT FILEID, FILENAME FROM SIGNREQUEST_FILEINFO WHERE TOKENID = @p0", val); files.TableName = "FILES"; ds.Tables.Add(files);
            var fields = Common.Query("SELECT FILEID, FIELDTYPE, SIGNLOCATION, SIGNSIZE, PAGENUM FROM SIGNREQUEST_SIGNINFO WHERE TOKENID = @p0 AND SUBTOKENID = @p1", val, subtokenid);
            fields.TableName = "FIELDS"; ds.Tables.Add(fields);
            Execute("UPDATE SIGNREQUEST_RECIPIENTS SET STATUS = 2, LASTACTIVITYDATE = GETDATE() WHERE TOKENID = @p0 AND SUBTOKENID = @p1 AND STATUS < 2", val, subtokenid);
            return JsonConvert.SerializeObject(ds);
        }

        /// <summary>The recipient's name as the signature fields ask for it: INITIALS, FIRSTNAME, LASTNAME, FULLNAME
        /// or EMAIL.</summary>
        public static string GetUserData(string val, string subtokenid)
        {
            var r = Common.Query("SELECT RECIPIENTNAME, RECIPIENTEMAILID FROM SIGNREQUEST_RECIPIENTS WHERE SUBTOKENID = @p0", subtokenid);
            if (r.Rows.Count == 0) return "";
            if (val == "EMAIL") return Convert.ToString(r.Rows[0]["RECIPIENTEMAILID"]);
            string[] names = Convert.ToString(r.Rows[0]["RECIPIENTNAME"]).Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            if (names.Length == 0) return "";
            switch (val)
            {
                case "INITIALS": return string.Concat(names.Take(2).Select(n => n.Substring(0, 1)));
                case "FIRSTNAME": return names[0];
                case "LASTNAME": return names[names.Length - 1];
                default: return string.Join(" ", names);
            }
        }

        /// <summary>The outside signer's drawn signature: handed on to the explorer's save under the request's sender
        /// (the signer has no user of his own), which the save takes from the request's token ending the parameters.</summary>
        public static string SaveSignaturetoDB(object strparam, object images)
        {
            string[] param = strparam.ToString().Split('♠');
            string sender = SenderOf(param[param.Length - 1]);
            if (sender == "") return "-1♠-1";
            return Main.SaveSignaturetoDB(string.Join("♠", param), images);
        }

        internal static string SenderOf(string token)
        {
            var m = Common.Query("SELECT M.USERID FROM SIGNREQUEST_MASTER M LEFT OUTER JOIN SIGNREQUEST_RECIPIENTS R ON R.TOKENID = M.TOKENID WHERE M.TOKENID = @p0 OR R.SUBTOKENID = @p0", token);
            return m.Rows.Count == 0 ? "" : Convert.ToString(m.Rows[0][0]);
        }

        /// <summary>Removes what the recipient has placed in the signing in progress (its temporary data).</summary>
        public static void ClearSignData(string val, string subtokenid)
        {
            Execute("DELETE FROM SIGNREQUEST_TEMPTABLE WHERE TOKEN = @p0", subtokenid ?? "");
        }

        /// <summary>Notes the recipient's viewing of a file in the history; "1" when written.</summary>
        public static string AddSignReqEvent(string tokenid, string subtokenid, string fileid, string device)
        {
            return AddHistory(tokenid, subtokenid, fileid, "Viewed", device) > 0 ? "1" : "-1";
        }

        static int AddHistory(string tokenid, string subtokenid, string fileid, string activity, string device)
        {
            Execute("UPDATE SIGNREQUEST_MASTER SET LASTACTIVITYDATE = GETDATE() WHERE TOKENID = @p0", tokenid);
            return Execute("INSERT INTO SIGNREQUEST_HISTORY (TOKENID, FILEID, SUBTOKENID, ACTIVITY, ACTIVITYDATE, IPADRESS, DEVICE, DELFLAG) VALUES (@p0, @p1, @p2, @p3, GETDATE(), @p4, @p5, 0)",
                tokenid, fileid, subtokenid, activity, ClientAddress(), device);
        }

        /// <summary>Signs the file with the recipient's fields (the explorer's signing, in the sender's name), marks
        /// the recipient signed and sends the request on to the next recipient; with none left it is completed.</summary>
        public static bool ExecuteSignature(object SID, object images, string fid, string subtokenid, string tokenid, string device)
        {
            string sender = SenderOf(tokenid);
            if (sender == "" || !Main.ExecuteSignature(SID, images, fid, sender, tokenid)) return false;
            Execute("UPDATE SIGNREQUEST_RECIPIENTS SET STATUS = 3, LASTACTIVITYDATE = GETDATE() WHERE TOKENID = @p0 AND SUBTOKENID = @p1", tokenid, subtokenid);
            AddHistory(tokenid, subtokenid, fid, "Signed", device);
            var next = Common.Query("SELECT TOP 1 SUBTOKENID FROM SIGNREQUEST_RECIPIENTS WHERE TOKENID = @p0 AND STATUS <> 3 ORDER BY RECP_ORDER", tokenid);
            if (next.Rows.Count == 0)
                using (var master = new JalraVex.SignRequestMaster()) master.SignRequest_completed(tokenid);
            else
            {
                Execute("UPDATE SIGNREQUEST_RECIPIENTS SET STATUS = 1, SENTON = GETDATE() WHERE TOKENID = @p0 AND SUBTOKENID = @p1 AND STATUS = 0", tokenid, next.Rows[0][0]);
                Execute("UPDATE SIGNREQUEST_MASTER SET STATUS = 1 WHERE TOKENID = @p0 AND STATUS = 0", tokenid);
            }
            return true;
        }

        /// <summary>A request from the signature-field page: signreqinfo as the page's INFO ("password♠expiry date♠
        /// message♠notified users♠sender"), Rcptdata as its RCPT ("name♠e-mail♠colour" joined by ♣), fid the file
        /// IDs (commas), SID the fields as the signing sends them ("|"-joined "canvas,x,y,width,height,page,type,
        /// recipient's number"). Saved through JalraVex's SignRequestMaster.</summary>
        public static bool CreateSignatureRequest(object SID, object images, string fid, string signreqinfo, string tokenid, string Rcptdata)
        {
            try
            {
                string[] info = (signreqinfo ?? "").Split('♠');
                string Info(int i) { return i < info.Length ? info[i].Replace("\"", "") : ""; }
                var master = new JalraVex.SignRequestMaster();
                master.TokenID = tokenid;
                master.UserID = Info(4) != "" ? Info(4) : clsAppSetting.ApplicationSetting.UserID;
                master.ReqPswd = Info(0) != "";
                master.Password = Info(0);
                master.Expiry = Info(1) != "";
                if (master.Expiry) master.ExpiryDate = DateTime.Parse(Info(1), CultureInfo.InvariantCulture).Date.AddDays(1).AddSeconds(-1);
                master.Message = Info(2).Replace("\r\n", "<br/>").Replace("\n", "<br/>");
                master.Notify = Info(3);
                master.CreatedDate = DateTime.Now;
                string[] rcpt = (Rcptdata ?? "").Split(new[] { '♣' }, StringSplitOptions.RemoveEmptyEntries);
                var recipients = new JalraVex.SignRequest_Recipients[rcpt.Length];
                for (int i = 0; i < rcpt.Length; i++)
                {
                    string[] r = rcpt[i].Split('♠');
                    recipients[i] = new JalraVex.SignRequest_Recipients
                    {
                        TokenID = tokenid, Recp_Order = i.ToString(), RecipientName = r[0].Trim(),
                        RecipientEmailID = r.Length > 1 ? r[1].Trim() : "", status = i == 0 ? "1" : "0",
                        SubTokenID = Convert.ToString(Common.Query("SELECT DBO.SHARE_GETTOKENID()").Rows[0][0])
                    };
                }
                master.SignRecipient = recipients;
                string[] ids = (fid ?? "").Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
                master.SignFileInfo = ids.Select(id => new JalraVex.SignRequest_FileInfo
                {
                    TokenID = tokenid, FileID = id.Trim(), FileNamePath = Common.GetPath(id.Trim(), "N").Split('>').Last()
                }).ToArray();
                string[] fields = (SID ?? "").ToString().Split(new[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
                var signInfo = new System.Collections.Generic.List<JalraVex.SignRequestSignInfo>();
                foreach (string f in fields)
                {
                    string[] p = f.Split(',');
                    if (p.Length < 8) continue;
                    int n, page; int.TryParse(p[7], out n); int.TryParse(p[5], out page);
                    signInfo.Add(new JalraVex.SignRequestSignInfo
                    {
                        TokenID = tokenid, FieldType = p[6], SignLocation = p[1] + "," + p[2], SignSize = p[3] + "," + p[4], PageNum = page,
                        SubTokenID = n >= 0 && n < recipients.Length ? recipients[n].SubTokenID : "", FileID = ids.Length > 0 ? ids[0].Trim() : ""
                    });
                }
                master.SignInfo = signInfo.ToArray();
                return master.CreateNewSignRequest(tokenid);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
        }
    }
}
