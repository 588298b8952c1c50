/*
 * Asks the signed-in user to re-enter their password, or shows a comment box, depending on the
 * MODE query value, which is kept in ViewState for later postbacks. A postback whose event
 * argument holds USER_OK_CLICK encrypts the typed password and checks it against the USERMASTER
 * row for the current user, either through clsSocket or by comparing it with the stored PASSWARD
 * value. On success the page runs parent.closePasswordForm with 'USER', or with 'SIGN' once the
 * user is shown to have an active certificate and a signature row. The DB field lives only for
 * that check and is closed in the finally block.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data.SqlTypes;
using System.Configuration;
using System.Windows.Forms;
using GalbeRio;
using System.Data;
using DBOperation;
using System.Threading;
using System.Globalization;
using DevExpress.Web;
using System.Web.Configuration;
using System.Windows;
namespace EvlaVia
{
    public partial class WFPwdMsg : System.Web.UI.Page
    {
        /// <summary>
        /// Created only in the USER_OK_CLICK branch, so it stays null on first load and on other
        /// postbacks; the finally block closes it and resets it to null.
        /// </summary>
        clsSQLDBOperation DB;
        protected override void InitializeCulture()
        {
            // The LNCulture app setting sets both culture and UI culture before controls load;
            // false means user overrides in Windows regional settings are ignored.
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        /// <summary>
        /// Doubles every single quote so the value can sit inside a quoted SQL string literal; null
        /// becomes an empty string through Convert.ToString.
        /// </summary>
        private static string SqlText(object value)
        {
            return Convert.ToString(value).Replace("'", "''");
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);
                if (!IsPostBack)
                {
                    // A missing MODE parameter makes ToString throw, which the catch block
                    // reports; the mode is stored in ViewState because later postbacks no longer
                    // carry the query value.
                    ViewState["mode"] = Request["MODE"].ToString().Trim();
                    if (ViewState["mode"].ToString() == "COMMENT")
                    {
                        pnlMsg.ClientVisible = true;
                        pnlUser.ClientVisible = false;
                        txtComment.Focus();
                    }
                    else
                    {
                        pnlMsg.ClientVisible = false;
                        pnlUser.ClientVisible = true;
                        txtPwd.Focus();
                    }
                }
                else
                {
                    if (Request[postEventArgumentID].Contains("USER_OK_CLICK"))
                    {
                        string EncPwd = ModMain.EncryptString(txtPwd.Text.Trim(), "1m22vvv5");
                        DB = new clsSQLDBOperation(Common.GetConnStr());
                        DB.OpenConnection();
                        DataTable DT = DB.cmdDataTable("SELECT USERID,USERNAME,AUTHENTICATION,COMPUTERNAME,DELFLAG,ACTIVE,LOGIN,PASSWARD, EMAIL, FULLNAME,USERDESC,SID,LOGINFROM,READONLYUSER,ALLOWWEBACCESS FROM USERMASTER WHERE UPPER(USERNAME)='" + SqlText(clsAppSetting.ApplicationSetting.UserName) + "' AND  DELFLAG='1'");
                        // If no row matches the user name, Rows[0] throws and the catch block
                        // reports the error.
                        if (Convert.ToBoolean(DT.Rows[0]["AUTHENTICATION"]) == true)
                        {
                            // Results 2 and 3 each show an alert, clear the box and stop; any
                            // other result continues to the success path below.
                            switch (clsSocket.DOMAINUSER_AUTHENTICATION(clsAppSetting.ApplicationSetting.UserName, EncPwd))
                            {
                                case 2:
                                    ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + Common.GetMessage("A4") + "\");", true);
                                    txtPwd.Text = "";
                                    txtPwd.Focus();
                                    return;
                                case 3:
                                    ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + Common.GetMessage("A323") + "\");", true);
                                    txtPwd.Text = "";
                                    txtPwd.Focus();
                                    return;
                            }
                        }
                        else
                        {
                            if (Convert.ToString(DT.Rows[0]["PASSWARD"]) != EncPwd)
                            {
                                ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + Common.GetMessage("A4") + "\");", true);
                                txtPwd.Text = "";
                                txtPwd.Focus();
                                return;
                            }
                        }

                        string script = "";
                        // Any mode other than USER, COMMENT included, takes the signing path,
                        // which needs at least one certificate with STATUS 0 and at least one
                        // signature row for the user.
                        if (ViewState["mode"].ToString() == "USER")
                        {
                            script = "parent.closePasswordForm(" +  1 + ",'" + "USER" + "');";

                        }
                        else
                        {
                            if (Convert.ToInt32(DB.cmdExecuteScalar("SELECT COUNT(*) FROM CERTIFICATES WHERE USERID ='" + SqlText(clsAppSetting.ApplicationSetting.UserID) + "' AND STATUS=0")) <= 0)
                            {
                                ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + Common.GetMessage("A407") + "\");", true);
                                return;
                            }
                            if (Convert.ToInt32(DB.cmdExecuteScalar("SELECT COUNT(*) FROM SIGNATURE WHERE USERID ='" + SqlText(clsAppSetting.ApplicationSetting.UserID) + "'")) <= 0)
                            {
                                ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + Common.GetMessage("A409") + "\");", true);
                                return;
                            }
                            script = "parent.closePasswordForm(" + 1 + ",'" + "SIGN" + "');";
                        }
                        System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", script, true);
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                // The early returns above still pass through here, so the connection opened for
                // the check is always closed.
                if (DB != null)
                {
                    DB.closeConnection();
                    DB = null;
                }
            }
        }
    }
}
