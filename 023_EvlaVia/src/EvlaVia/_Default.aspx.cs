// The site's login page (Default.aspx), missing from the files and written from what its callers and the pages
// after it read: the user is checked as the REST service's login checks him (known, active, allowed web access,
// password as the product stores it), failed attempts are counted (Common.UserAttempt), and the session gets
// dtUserSetting (clsAppSetting), LOGINUID (TwoFAVerify) and REDIRECTURL (Main) before Main.aspx, External.aspx or
// the two-factor page opens.
using System;
using System.Data;
using System.Data.SqlClient;
using System.Web;
using System.Web.UI;
using GalbeRio;

namespace EvlaVia
{
    public partial class _Default : Page
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::DevExpress.Web.ASPxLabel lblUserName;
        protected global::DevExpress.Web.ASPxTextBox txtUserName;
        protected global::DevExpress.Web.ASPxLabel lblPassword;
        protected global::DevExpress.Web.ASPxTextBox txtPassword;
        protected global::DevExpress.Web.ASPxButton btnLogin;
        protected global::DevExpress.Web.ASPxLabel lblMessage;

        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack && Session["dtUserSetting"] != null && Request.QueryString["logout"] == "1")
                Common.LogOut();
            // back from the two-factor page (TwoFAVerify marks the signed-in user verified): on to the explorer
            else if (!IsPostBack && Session["dtUserSetting"] is DataTable signedIn && signedIn.Rows.Count > 0 && Session["TWOFAVERIFIED"] as string == ModMain.EncryptString("TRUE♠" + signedIn.Rows[0]["USERID"], "<ENCRYPTION_KEY>"))
                Response.Redirect("Main.aspx");
        }

        protected void btnLogin_Click(object sender, EventArgs e)
        {
            try
            {
                string userName = (txtUserName.Text ?? "").Trim();
                DataTable dt = Common.Query("SELECT USERID, USERNAME, FULLNAME, EMAIL, USERDESC, AUTHENTICATION, READONLYUSER, ACTIVE, ALLOWWEBACCESS, PASSWARD, FAILEDLOGINATTEMPTS, TWOFACODE FROM USERMASTER WHERE USERNAME = @p0", userName);
                // an external user (039's EXTERNALUSER, password stored alike) opens External.aspx, the folders shared with him
                bool external = dt.Rows.Count == 0;
                if (external) dt = Common.Query("SELECT USERID, USERNAME, FULLNAME, EMAIL, USERDESC, 0 AS AUTHENTICATION, 0 AS READONLYUSER, ACTIVE, NULL AS ALLOWWEBACCESS, PASSWARD, 0 AS FAILEDLOGINATTEMPTS, NULL AS TWOFACODE FROM EXTERNALUSER WHERE USERNAME = @p0 AND DELFLAG = '1'", userName);
                if (dt.Rows.Count == 0) { lblMessage.Text = Common.GetMessage("A4"); return; }
                DataRow user = dt.Rows[0];
                int allowed = 0;
                DataTable attempts = Common.Query("SELECT TAGVAL, TAGPARAM FROM SERVERSETTINGS WHERE TAGNAME = 'LOGINATTEMPTSCOUNT'");
                if (attempts.Rows.Count > 0 && string.Equals(Convert.ToString(attempts.Rows[0]["TAGPARAM"]), "True", StringComparison.OrdinalIgnoreCase))
                    allowed = Convert.ToInt32(attempts.Rows[0]["TAGVAL"]);
                if (!Convert.ToBoolean(user["ACTIVE"])) { lblMessage.Text = Common.GetMessage(allowed > 0 && Convert.ToInt32(user["FAILEDLOGINATTEMPTS"]) >= allowed ? "A465" : "A4"); return; }
                if (user["ALLOWWEBACCESS"] != DBNull.Value && !Convert.ToBoolean(user["ALLOWWEBACCESS"])) { lblMessage.Text = "Login failed. Specified user is not allowed web access"; return; }

                // The password is compared as the product stores it: encrypted by GalbeRio's EncryptString (an empty
                // value compares as empty, as the Visual Basic parts compare it).
                string typed = ModMain.EncryptString((txtPassword.Text ?? "").Trim(), "1m22vvv5") ?? "";
                string stored = Convert.ToString(user["PASSWARD"]);
                if (!string.Equals(typed, stored, StringComparison.Ordinal))
                {
                    Common.UserAttempt(userName, "Failed", "Web");
                    int failed = Common.FailedLoginAttempts(userName, false);
                    lblMessage.Text = allowed > 0 ? (failed >= allowed ? Common.GetMessage("A465") : string.Format(Common.GetMessage("A464"), " ", failed, allowed)) : Common.GetMessage("A4");
                    return;
                }
                Common.UserAttempt(userName, "Success", "Web");

                // the user row as clsAppSetting reads it: AUTHENTICATION (Windows sign-in) as a flag
                var authentication = new DataColumn("AUTHENTICATION_FLAG", typeof(bool));
                dt.Columns.Add(authentication);
                foreach (DataRow r in dt.Rows) r[authentication] = r["AUTHENTICATION"] != DBNull.Value && Convert.ToInt32(r["AUTHENTICATION"]) != 0;
                dt.Columns.Remove("AUTHENTICATION");
                authentication.ColumnName = "AUTHENTICATION";
                Session["dtUserSetting"] = dt;
                Session["AppSetting"] = null;
                clsAppSetting.ApplicationSetting.fillApplicationRight();   // the user's application rights, as DataCollect's sign-in loads them
                Session["LOGINUID"] = ModMain.EncryptString(Convert.ToString(user["USERID"]), "1m22vvv5");
                Session["REDIRECTURL"] = external ? "External.aspx" : "Main.aspx";
                using (var con = new SqlConnection(Common.GetConnStr()))
                using (var cmd = new SqlCommand("UPDATE " + (external ? "EXTERNALUSER" : "USERMASTER") + " SET LOGIN = 1 WHERE USERID = @p0", con))
                {
                    cmd.Parameters.AddWithValue("@p0", user["USERID"]);
                    con.Open();
                    cmd.ExecuteNonQuery();
                }
                DataTable twoFA = Common.Query("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME = '2FA_ENABLE'");
                bool twoFactor = twoFA.Rows.Count > 0 && string.Equals(Convert.ToString(twoFA.Rows[0]["TAGVAL"]), "TRUE", StringComparison.OrdinalIgnoreCase);
                Response.Redirect(twoFactor ? "TwoFAVerify.aspx" : "Main.aspx", false);
                Context.ApplicationInstance.CompleteRequest();
            }
            catch (Exception ex)
            {
                Common.WriteLog(ex.ToString());
                lblMessage.Text = ex.Message;
            }
        }
    }
}
