using System;
using System.Configuration;
using System.Collections;
using System.Runtime.Serialization.Json;
using GalbeRio;
using DevExpress.Web.Data;
using DevExpress.Web;
using DBOperation;
using System.Security.Cryptography.X509Certificates;

namespace EvlaVia
{
public class Change_Password : System.Web.UI.Page
{

    private string struid;
    protected System.Web.UI.HtmlControls.HtmlForm ChangePWd;
    protected ASPxRoundPanel rndpnlChangePwd;
    protected ASPxLabel lblNewPwd;
    protected ASPxTextBox txtNewPwd;
    protected ASPxLabel lblConfirmPwd;
    protected ASPxTextBox txtConfirmPwd;
    protected ASPxCheckBox chbxemail;
    protected ASPxButton btnOk;
    protected ASPxButton btnClose;

    public string strEmail = "";
    string ReqestFrom = "";
    clsSQLDBOperation objDB = new clsSQLDBOperation(Common.GetConnStr());

    protected void Page_Load(object sender, EventArgs e)
    {
        try
        {
            Common.CheckUserLogin(false);

            struid = Request["USERID"]; //here we are getting the UserId from the request
            Session["struid"] = struid;

            ReqestFrom = Request.QueryString["REQUESTFROM"]; //here we are get request as null if the request is not external or it will come from request queryString as 'EXTERNAL' if the request is external
            if (ReqestFrom == "EXTERNAL")
            {
                strEmail = objDB.cmdExecuteScalar("SELECT EMAIL FROM EXTERNALUSER WHERE USERID='" + (struid ?? Convert.ToString(clsAppSetting.ApplicationSetting.UserID) ?? "").Replace("'", "''") + "'", false).ToString();
            }
            else
            {
                strEmail = objDB.cmdExecuteScalar("SELECT EMAIL FROM USERMASTER WHERE USERID='" + (struid ?? Convert.ToString(clsAppSetting.ApplicationSetting.UserID) ?? "").Replace("'", "''") + "'", false).ToString();
            }

            //here we are getting Email from external User and Email from User Master and set its to StrEmail
        }
        catch (Exception ex)
        {
            Common.Error_Display(ex);//dispalying error message
        }
    }
    protected override void InitializeCulture()
    {
        System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
        System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
        base.InitializeCulture();
    }

    protected void btnOk_Click(object sender, EventArgs e)
    {
        clsSQLDBOperation objDB = new clsSQLDBOperation(Common.GetConnStr());
        try
        {
            struid = Request["USERID"];
            Session["struid"] = struid;
            ReqestFrom = Request.QueryString["REQUESTFROM"];
            //Here we are identifying the user with the help of strUID and by checking the request is coming form outside or internal
            if (struid != null && struid != Convert.ToString(clsAppSetting.ApplicationSetting.UserID) && !clsAppSetting.ApplicationSetting.IsAdmin)
            {
                //only an administrator sets another user's password (Users and groups opens this page with his id)
                Common.ShowMessage(Resources.Resource.Title_Melranex, Common.GetMessage("A49"));
                return;
            }

            objDB.OpenConnection();
            if (txtNewPwd.Visible)
            {
                if (string.IsNullOrEmpty(txtNewPwd.Text))//Here we are checking that a new password was entered
                {
                    Common.ShowMessage(Resources.Resource.Title_Melranex, Common.GetMessage("A3"));
                    txtNewPwd.Focus();
                    return;
                }
                if (ModMain.CheckPasswordStrength(txtNewPwd.Text) == false)//Here we are checking for the password strength
                {
                    Common.ShowMessage(Resources.Resource.Title_Melranex, Common.GetMessage("GU49A"));
                    txtNewPwd.Focus();
                    return;
                }
                if (txtNewPwd.Text != txtConfirmPwd.Text) //Here we are checking textbox new password with the textbox Confirm Password if they are not match then it will go inside if condition
                {
                    Common.ShowMessage(Resources.Resource.Title_Melranex, Common.GetMessage("A55")); 
                    txtNewPwd.Focus();
                }
                else //if the passwords match then the password is encrypted and updated in the database
                {

                    //encried the password and it will store in the databaase
                    string EnryptedPassword = ModMain.EncryptString(txtNewPwd.Text.Trim(), "1m22vvv5");
                    if (struid == null)// no user id in the request, so the logged in user is updated
                    {
                        //Check the user is a user or external user
                        if (ReqestFrom == "EXTERNAL")//ReqestFrom means the extertnal user so it will go inside the if condition
                        {
                            objDB.cmdExecuteNonQuery(string.Format("UPDATE EXTERNALUSER SET PASSWARD='{0}'WHERE USERID='{1}'", EnryptedPassword, clsAppSetting.ApplicationSetting.UserID));// here we will update the ExternalUser table with the help of Encrypted Password and UserId
                        }
                        else//else is the normal user and store in the same database with the encrypted password and its UserId
                        {
                            objDB.cmdExecuteNonQuery(string.Format("UPDATE USERMASTER SET PASSWARD='{0}'WHERE USERID='{1}'", EnryptedPassword, clsAppSetting.ApplicationSetting.UserID));//here we will update the database in the Usermaster with the help of Encrypted Password and UserId
                        }
                    }
                    else //else part the struid will get the value from the request data
                    {
                        //Check the user is a user or external user
                        if (ReqestFrom == "EXTERNAL") //ReqestFrom means any Outsie user
                        {
                            objDB.cmdExecuteNonQuery(string.Format("UPDATE EXTERNALUSER SET PASSWARD='{0}'WHERE USERID='{1}'", EnryptedPassword, struid.Replace("'", "''")));// here we will update the database externaltable with the encrypted password and struid 
                        }
                        else//if it is a user then retrieving userUserId and encrypted password store it in database
                        {
                            objDB.cmdExecuteNonQuery(string.Format("UPDATE USERMASTER SET PASSWARD='{0}'WHERE USERID='{1}'", EnryptedPassword, struid.Replace("'", "''")));
                        }
                    }
                    Common.ShowMessage(Resources.Resource.Title_Melranex, Common.GetMessage("A96"));

                    //send mail
                    if (chbxemail.Checked)
                    {
                        string strBody, strSql;
                        ArrayList prmBaseNames = new ArrayList();
                        ArrayList prmValues = new ArrayList();

                        if (ReqestFrom == "EXTERNAL")
                        {
                            strSql = "SELECT CASE WHEN FULLNAME IS NULL THEN USERNAME WHEN FULLNAME='' THEN USERNAME ELSE FULLNAME END UNAME FROM EXTERNALUSER WHERE USERID='" + (struid ?? Convert.ToString(clsAppSetting.ApplicationSetting.UserID) ?? "").Replace("'", "''") + "'";
                        }
                        else
                        {
                            strSql = "SELECT CASE WHEN FULLNAME IS NULL THEN USERNAME WHEN FULLNAME='' THEN USERNAME ELSE FULLNAME END UNAME FROM USERMASTER WHERE USERID='" + (struid ?? Convert.ToString(clsAppSetting.ApplicationSetting.UserID) ?? "").Replace("'", "''") + "'";
                        }
                        string Username = objDB.cmdExecuteScalar(strSql, false).ToString();
                        strBody = "<table width=100% cellspacing=0 border=0 align=Left style=\"font-family: verdana; font-size: 90%;color: black\">";
                        strBody = strBody + "<tr><td align=left>";
                        strBody = strBody + string.Format(Resources.Resource.ChngPswd_Email_body, Username, txtNewPwd.Text.Trim());
                        if (ReqestFrom == "EXTERNAL")
                        {
                            strSql = "";
                        }
                        else
                        {
                            strSql = string.Format(Resources.Resource.ChngPswd_Email_footer);
                        }
                        strBody = strBody + "<BR></BR><BR></BR><table width=100% cellspacing=0 border=0 align=Left style=\"font-family: verdana; font-size: 90%;color: black\"><tr bgcolor=#dddddd><td align=left>" + strSql + "</td></tr></table></td></tr></table>";

                        prmBaseNames = new ArrayList();
                        prmValues = new ArrayList();
                        prmBaseNames.Add("EMAILALERTID");
                        prmValues.Add("PWDRESET");
                        prmBaseNames.Add("EMAILFROM");
                        prmValues.Add(clsAppSetting.EmailSetting.SenderEmail);
                        prmBaseNames.Add("EMAILTO");
                        prmValues.Add(strEmail);
                        prmBaseNames.Add("EMAILCC");
                        prmValues.Add(DBNull.Value);
                        prmBaseNames.Add("EMAILBCC");
                        prmValues.Add(DBNull.Value);
                        prmBaseNames.Add("EMAILSUBJECT");
                        prmValues.Add(Resources.Resource.ChngPswd_Email_Subject);
                        prmBaseNames.Add("EMAILBODY");
                        prmValues.Add(strBody);
                        prmBaseNames.Add("ATTACHFILEID");
                        prmValues.Add(DBNull.Value);

                        objDB.storeProcedureNonQuery("ADDEMAILALERTQUEUE", prmBaseNames, prmValues);
                    }
                    txtNewPwd.Text.Trim();

                    //here we will close the main page
                    this.Page.ClientScript.RegisterStartupScript(this.GetType(), "alert", "parent.ClosePassword('ok');", true);
                }
            }

        }
        catch (Exception ex)
        {
            Common.Error_Display(ex);
        }
    }
}
}
