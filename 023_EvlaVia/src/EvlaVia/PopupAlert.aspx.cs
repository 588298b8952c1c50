/*
 * Shows a single task or event alert in a popup. On the first request it copies the task title,
 * content, task and event IDs and event type from the query string into the page's controls. It
 * then marks the matching notification row as shown and puts the user's task-edit-mode setting in
 * a hidden field for the client. Postbacks do nothing beyond the login check, and any exception
 * goes to Common.Error_Display.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using DevExpress.Web;
using DevExpress.Utils;
using DBOperation;
using System.Configuration;
using System.Net.Mail;
using System.Globalization;
using System.Threading;
using System.DirectoryServices;
using PDFSignDll;
using JalraVex;
using System.Net.Security;
using MelranexUserSettings = JalraVex.MelranexUserSettings;
namespace EvlaVia
{
    public partial class PopupAlert : System.Web.UI.Page
    {
        public string EventType = string.Empty;

        protected override void InitializeCulture()
        {
            // Both thread cultures come from the LNCulture app setting with user overrides turned
            // off (false). Setting them here, before the controls are built, makes the culture
            // apply to the whole request.
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);

                if (!this.IsPostBack)
                {
                    lblTitle.Text = String.IsNullOrEmpty(Request["TaskTitle"]) ? null : Request["TaskTitle"];
                    // Only the content is HTML-encoded before it becomes the link text, so any
                    // markup in TaskContent is shown literally.
                    lnkAlert.Text = String.IsNullOrEmpty(Request["TaskContent"]) ? null : HttpUtility.HtmlEncode(Request["TaskContent"]);
                    hdnTaskID.Value = string.IsNullOrEmpty(Request["TaskId"]) ? null : Request["TaskId"];
                    hdnEventID.Value = String.IsNullOrEmpty(Request["EventId"]) ? null : Request["EventId"];
                    EventType = String.IsNullOrEmpty(Request["EventType"]) ? null : Request["EventType"];
                    // The status update is skipped only when the task ID is exactly "0".
                    if (hdnTaskID.Value != "0")
                    {
                        clsSQLDBOperation objSQLDBOp = new clsSQLDBOperation(Common.GetConnStr());
                        objSQLDBOp.OpenConnection();
                        try
                        {
                            // Sets EVENTSTATUS to 'S' for this event. EventId is parsed with
                            // Convert.ToInt64, so a non-numeric ID throws into the outer catch,
                            // while the finally still closes and disposes the connection.
                            objSQLDBOp.cmdExecuteNonQuery(string.Format("UPDATE EVENTNOTIFICATION SET EVENTSTATUS='S' WHERE EVENTID={0}", Convert.ToInt64(hdnEventID.Value)), null, null, null, null);
                        }
                        finally
                        {
                            objSQLDBOp.closeConnection();
                            objSQLDBOp.Dispose();
                        }
                    }
                    // Reads TASKEDITMODE from the user settings object in session and upper-cases
                    // it with the app culture. If the session object is missing, the cast result
                    // is null and the call throws into the catch below.
                    hdnOpenTaskInNewPage.Value = ((JalraVex.MelranexUserSettings.UserSettings)HttpContext.Current.Session["objUserSettings"]).GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.TASKEDITMODE, null).ToString().ToUpper(Common.getculture());

                    return;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

    }
}
