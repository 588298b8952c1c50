/*
 * Runs a two-step email check for a shared link identified by the tokenid query value. On first
 * load the page reads the recipients for the token. With one recipient a code is sent at once;
 * with several the visitor must type an address, which btnSendOTP_Click accepts only if it matches
 * a stored recipient. GenerateandSendOTP writes a six-digit code and a ten-minute expiry to that
 * recipient's row and passes the code to a stored procedure for mailing. VerifyOTP then checks the
 * typed code against that row, using the email kept in session, and on success sets the "@@"
 * session flag that GenerateTokenWithPrefix reports.
 */
using DBOperation;
using System;
using System.Collections;
using System.Data;
using System.Data.SqlClient;
using System.DirectoryServices;
using System.Security.Cryptography;
using System.Web;

using System.Web.UI;
using System.Web.UI.WebControls;

using System.Web.Services;
using DevExpress.Web;

namespace EvlaVia
{
    public partial class _2FAValidation : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                // The share link object is kept in session under the raw query token, while the
                // lookups below use its TOKENID property.
                JalraVex.MelranexSharedLink.ShareLink objSharedlink = new JalraVex.MelranexSharedLink.ShareLink(Request.QueryString["tokenid"]);
                Session[Request.QueryString["tokenid"]] = objSharedlink;

                var isMulti = false;

                clsSQLDBOperation objSQL = new clsSQLDBOperation(Common.GetConnStr());
                objSQL.OpenConnection();

                DataTable _dt = objSQL.cmdDataTable("SELECT RECIPIENTS FROM SHARE_RECIPIENTS WHERE TOKENID= '" + SqlText(objSharedlink.TOKENID) + "'");

                // More than one recipient row means the visitor must say which address they are;
                // with exactly one row there is nothing to choose.
                if (_dt.Rows.Count > 1 && _dt.Rows.Count != -1)
                {
                    isMulti = true;
                }

                if (isMulti)
                {
                    pnlEmail.Visible = true;
                    pnlOtpVerification.Visible = false;
                }

                else if (_dt.Rows.Count > 0)
                {
                    // The address is kept in session because VerifyOTP, a static web method, reads
                    // it from there to find the row holding the code.
                    Session["2FAEmail_" + objSharedlink.TOKENID] = _dt.Rows[0]["RECIPIENTS"].ToString();
                    GenerateandSendOTP(objSharedlink.TOKENID, _dt.Rows[0]["RECIPIENTS"].ToString());
                    // Show OTP input and hide email input
                    pnlEmail.Visible = false;
                    pnlOtpVerification.Visible = true;
                }
                // With no recipient rows neither branch runs, so both panels keep the visibility
                // set in markup.
                _dt.Dispose();
                objSQL.closeConnection();
                objSQL.Dispose();
            }
        }

        protected void btnSendOTP_Click(object sender, EventArgs e)
        {
            var _tokenid = Request.QueryString["tokenid"].ToString();
            clsSQLDBOperation objSQL = new clsSQLDBOperation(Common.GetConnStr());
            objSQL.OpenConnection();
            // The query returns a value only when the typed address is a recipient of this token,
            // so an unknown address leaves the email panel showing.
            var _recipient = objSQL.cmdExecuteScalar("SELECT RECIPIENTS FROM SHARE_RECIPIENTS WHERE TOKENID= '" + SqlText(_tokenid) + "' AND RECIPIENTS= '" + SqlText(txtEmail.Text) + "'", false)?.ToString();

            if (!string.IsNullOrEmpty(_recipient))
            {
                Session["2FAEmail_" + _tokenid] = _recipient;
                GenerateandSendOTP(_tokenid, txtEmail.Text);
                // Show OTP input and hide email input
                pnlEmail.Visible = false;
                pnlOtpVerification.Visible = true;
            }
            objSQL.closeConnection();
            objSQL.Dispose();
        }

        private void GenerateandSendOTP(string sharelnkToken, string email)
        {
            var _otp = GenerateOtpCode();
            // The expiry is server local time plus ten minutes, written as text and later parsed
            // back by VerifyOTP with Convert.ToDateTime.
            DateTime expireTime = DateTime.Now.AddMinutes(10);

            clsSQLDBOperation objSQL = new clsSQLDBOperation(Common.GetConnStr());
            objSQL.OpenConnection();

            // Overwriting the row's code means a new request replaces any earlier code for the
            // same recipient.
            objSQL.cmdExecuteNonQuery("UPDATE SHARE_RECIPIENTS SET TWOFAOTP = '" + _otp + "' , OTPEXPIRY = '" + expireTime.ToString() + "' WHERE TOKENID = '" + SqlText(sharelnkToken) + "' AND RECIPIENTS = '" + SqlText(email) + "'");

            ArrayList arlKeys = new ArrayList();
            ArrayList arlValues = new ArrayList();
            ArrayList arlTypes = new ArrayList();
            ArrayList arlEncrypt = new ArrayList();
            ArrayList arlSize = new ArrayList();

            // The keys and values lists are paired by position as the stored procedure's
            // parameters.
            arlKeys.Add("VCODE");
            arlValues.Add(_otp);

            arlKeys.Add("EMAIL");
            arlValues.Add(email);

            arlKeys.Add("FROM");
            arlValues.Add("SL");

            objSQL.storeProcedureNonQuery("SEND_2FACODEBYEMAIL", arlKeys, arlValues);
            objSQL.closeConnection();
            objSQL.Dispose();
        }

        private static string GenerateOtpCode()
        {
            byte[] buffer = new byte[4];
            using (var rng = new RNGCryptoServiceProvider())
            {
                rng.GetBytes(buffer);
            }
            uint value = BitConverter.ToUInt32(buffer, 0);
            // value % 900000 lies in 0..899999, so adding 100000 always gives six digits; for
            // example 1234567 % 900000 is 334567, giving 434567.
            return (100000 + value % 900000).ToString();
        }

        private static string SqlText(string value)
        {
            // Doubling each single quote lets the value sit inside the quoted SQL literals built
            // in this class; for example O'Neil becomes O''Neil.
            return value == null ? null : value.Replace("'", "''");
        }

        [WebMethod(EnableSession = true)]
        public static string VerifyOTP(string otp, string token)
        {
            clsSQLDBOperation objSQL = null;
            try
            {
                objSQL = new clsSQLDBOperation(Common.GetConnStr());
                objSQL.OpenConnection();
                // If the session holds no address, the null concatenates as an empty string in the
                // query below.
                var _sessionemailID = HttpContext.Current.Session["2FAEmail_" + token]?.ToString();

                DataTable dt = objSQL.cmdDataTable("SELECT TWOFAOTP, OTPEXPIRY FROM SHARE_RECIPIENTS WHERE TOKENID='" + SqlText(token) + "' AND RECIPIENTS = '" + SqlText(_sessionemailID) + "'");
                if (dt.Rows.Count == 0)
                {
                    return "OTP record not found.";
                }
                string storedOTP = dt.Rows[0]["TWOFAOTP"].ToString();
                DateTime otpExpiry = Convert.ToDateTime(dt.Rows[0]["OTPEXPIRY"]);
                // Expiry is checked before the code itself, so an expired code is reported as
                // expired even when it matches.
                if (DateTime.Now > otpExpiry)
                {
                    return "OTP has expired.";
                }

                if (otp != storedOTP)
                {
                    return "Invalid OTP.";
                }
                // Clearing the code and expiry stops the same code from passing a second time.
                objSQL.cmdExecuteNonQuery("UPDATE SHARE_RECIPIENTS SET TWOFAOTP = NULL , OTPEXPIRY = NULL WHERE TOKENID = '" + SqlText(token) + "' AND RECIPIENTS = '" + SqlText(_sessionemailID) + "'");
                HttpContext.Current.Session["2FAEmail_" + token] = string.Empty;
                // GenerateTokenWithPrefix reads this flag to confirm that the token passed
                // verification in this session.
                HttpContext.Current.Session["@@" + token] = "Y";
                dt.Dispose();
                return "SUCCESS";

            }
            catch (Exception ex)
            {
                // Any failure, including an expiry that cannot be parsed, goes to
                // Common.Error_Display and reaches the caller as a generic message; the finally
                // block still closes the connection.
                Common.Error_Display(ex);
                return "Error verifying OTP.";
            }
            finally
            {
                if (objSQL != null)
                {
                    objSQL.closeConnection();
                    objSQL.Dispose();
                }
            }
        }

        [WebMethod(EnableSession = true)]
        public static string GenerateTokenWithPrefix(string tokenid)
        {
            try
            {
                // Returns "Y" only when VerifyOTP has set the flag for this token in the same
                // session; a missing token or flag gives "F".
                if (string.IsNullOrEmpty(tokenid) || HttpContext.Current.Session["@@" + tokenid] as string != "Y")
                {
                    return "F";
                }
                return "Y";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "F";
            }
        }


    }
}
