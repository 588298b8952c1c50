/*
 * Shows and saves an external user's options: the idle-logout time, whether a document preview is
 * shown, and the full name, email and description on the user's profile. On the first load, the
 * controls are filled from the settings object in Session["objUserSettings"] and from
 * clsAppSetting.ApplicationSetting, and postbacks keep what the user typed. The OK button writes
 * the options back to that session object, copies them into hidden fields for client script,
 * updates the application settings and the EXTERNALUSER row for the current user ID, and then asks
 * the client to close the window.
 */
using DevExpress.Web;
using System;
using System.Globalization;
using System.Configuration;
using System.Threading;
using System.Web.UI;

namespace EvlaVia
{
    public partial class ExtOption : System.Web.UI.Page
    {
        /// <summary>
        /// Sets both the formatting culture and the UI culture from the LNCulture app setting
        /// before the controls load, so conversions and resources on this page follow it. Passing
        /// false ignores any user overrides of the machine's regional settings.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // This check runs on every request, before the session settings object is read.
                Common.CheckUserLogin(false);

                // The controls are filled only on the first load so that postbacks keep the user's
                // input, which is what btnOk_Click then reads.
                if (IsPostBack == false)
                {
                    int LogOutTime = 0;

                    // The stored idle-logout value is converted to int, and a value of 0 or below
                    // means idle logout is off.
                    LogOutTime = (Convert.ToInt32(((JalraVex.MelranexUserSettings.UserSettings)Session["objUserSettings"]).GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.ExtLogOutOnBrowserIdle, null)));

                    if (LogOutTime > 0)
                    {
                        // hdnIdleTime is written only when logout is on, so client script sees a
                        // positive value only in that case.
                        chkLogOut.Checked = true;
                        hdnIdleTime.Value = Convert.ToString(LogOutTime);

                    }
                    else
                    {
                        chkLogOut.Checked = false;
                    }

                    spnLogout.Text = LogOutTime.ToString();
                    // The spin editor shows the stored value, which is 0 when logout is off. It
                    // can be edited on the client only while the checkbox is ticked.
                    spnLogout.ClientEnabled = chkLogOut.Checked;

                    // The preview flag is converted to Int16 before Boolean, so a stored 1 gives
                    // true, 0 gives false, and any nonzero number counts as true.
                    if (Convert.ToBoolean(Convert.ToInt16(((JalraVex.MelranexUserSettings.UserSettings)Session["objUserSettings"]).GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.ExtShowDocumentPreview, null))))
                    {
                        chkShowDocViewer.Checked = true;
                    }
                    else
                    {
                        chkShowDocViewer.Checked = false;
                    }


                    // The user name is shown read-only in a label, while the other profile fields
                    // are editable text boxes that btnOk_Click saves.
                    lblUserVal.Text = clsAppSetting.ApplicationSetting.UserName;
                    txtEmail.Text = clsAppSetting.ApplicationSetting.UserEmail;
                    txtFullName.Text = clsAppSetting.ApplicationSetting.UserFullName;
                    txtDescription.Text = clsAppSetting.ApplicationSetting.UserDescription;

                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Each option is written to the session settings object twice: once as a property and once
        /// as a tag value through SetTagCodeValue. Any exception goes to Common.Error_Display and
        /// skips the close script at the end.
        /// </summary>
        protected void btnOk_Click(object sender, EventArgs e)
        {
            try
            {
                ((JalraVex.MelranexUserSettings.UserSettings)Session["objUserSettings"]).ExtShowDocumentPreview = chkShowDocViewer.Checked;
                ((JalraVex.MelranexUserSettings.UserSettings)Session["objUserSettings"]).SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.ExtShowDocumentPreview, chkShowDocViewer.Checked);
                // Client script receives the preview flag as "TRUE" or "FALSE", upper-cased with
                // the culture from Common.getculture().
                hdnshowdocviewer.Value = Convert.ToString(chkShowDocViewer.Checked).ToUpper(Common.getculture());

                // With the box cleared, the stored timeout becomes 0, which Page_Load reads back
                // as logout off. hdnIdleTime is left unchanged in that branch.
                if (chkLogOut.Checked)
                {
                    ((JalraVex.MelranexUserSettings.UserSettings)Session["objUserSettings"]).ExtLogOutOnBrowserIdle = Convert.ToInt32(spnLogout.Value);
                    ((JalraVex.MelranexUserSettings.UserSettings)Session["objUserSettings"]).SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.ExtLogOutOnBrowserIdle, Convert.ToInt32(spnLogout.Value));
                    hdnIdleTime.Value = Convert.ToString(spnLogout.Value);
                }
                else
                {
                    ((JalraVex.MelranexUserSettings.UserSettings)Session["objUserSettings"]).ExtLogOutOnBrowserIdle = 0;
                    ((JalraVex.MelranexUserSettings.UserSettings)Session["objUserSettings"]).SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.ExtLogOutOnBrowserIdle, 0);

                }

                // The in-memory application settings are updated before the database write, so
                // they already hold the new values even if the UPDATE then fails.
                clsAppSetting.ApplicationSetting.UserFullName = txtFullName.Text;
                clsAppSetting.ApplicationSetting.UserEmail = txtEmail.Text;
                clsAppSetting.ApplicationSetting.UserDescription = txtDescription.Text;

                DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());

                string strQuery = string.Format("UPDATE EXTERNALUSER SET FULLNAME ='{0}', EMAIL ='{1}',USERDESC ='{2}' WHERE USERID='{3}'",
                                               EscapeSql(txtFullName.Text), EscapeSql(txtEmail.Text), EscapeSql(txtDescription.Text), clsAppSetting.ApplicationSetting.UserID);
                objDB.cmdExecuteNonQuery(strQuery, null, null, null, null);
                // The close script is registered only after the UPDATE returns, so a failed save
                // leaves the window open and shows the error instead.
                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "closeWindow", "OnCloseClick();", true);

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

        }

        /// <summary>
        /// Doubles each single quote so the text fits inside a quoted SQL literal; for example,
        /// it's becomes it''s. A null value passes through as null.
        /// </summary>
        private static string EscapeSql(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }
    }
}
