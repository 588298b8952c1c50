/*
 * Lets the user pick a new owner for the item whose ID arrives in the FFID query value. On first
 * load it keeps FFID in view state, lists users from USERMASTER with the current owner flagged by
 * DEFAULTOWNER, and shows that owner's name. A later postback whose event argument holds
 * "SaveData##name##id" calls saveData. saveData runs the UPDATEOWNER procedure, records an audit
 * event and asks the parent window to close the dialog. Every Page_Load ends by hiding the client
 * processing window.
 */
using System;
using System.Collections;
using System.Data;
using System.Web.UI;
using DevExpress.Web;
using DBOperation;

namespace EvlaVia
{
public class ChangeOwner : System.Web.UI.Page
{
private clsSQLDBOperation objDB;

protected System.Web.UI.HtmlControls.HtmlForm form1;
protected ScriptManager ScriptManager1;
protected UpdatePanel UPMain;
protected ASPxRoundPanel pnlMain;
protected ASPxLabel lblOwner;
protected ASPxLabel lblUser;
protected ASPxLabel lblSelectOwner;
protected ASPxGridView gvOwner;
protected ASPxCheckBox chkSubFolder;
protected ASPxButton btnCancel;
protected ASPxButton btnOk;
protected System.Web.UI.WebControls.HiddenField hndUserId;

protected override void InitializeCulture()
{
    // Both formatting and resource lookup use the LNCulture app setting; false makes the culture
    // ignore user overrides of the system settings.
    System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
    System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
    base.InitializeCulture();
}

protected void Page_Load(Object sender, EventArgs e)
{
    try
    {
        Common.CheckUserLogin(false);

        if (!IsPostBack)
        {
            // saveData reads FFID back from view state on the later postback.
            ViewState["FFID"] = Request.QueryString["FFID"];
            // For an ID starting with "FL", the subfolder checkbox is disabled in the browser.
            if (ViewState["FFID"].ToString().StartsWith("FL"))
            {
                chkSubFolder.ClientEnabled = false;
            }

            hndUserId.Value = Request.QueryString["OWNERID"].ToString();
            DataTable dtUsers = new DataTable();
            objDB = new clsSQLDBOperation(Common.GetConnStr());
            objDB.OpenConnection();

            // Single quotes are doubled so the owner ID can sit inside the SQL string literals
            // below.
            string safeUserId = hndUserId.Value.Replace("'", "''");
            // DEFAULTOWNER is 1 only where USERID equals the current owner; for owner "U7", that
            // row gets 1 and every other row gets 0.
            dtUsers = objDB.cmdDataTable("SELECT CAST(CASE WHEN USERID='" + safeUserId + "' THEN 1 ELSE 0 END AS BIT) AS DEFAULTOWNER,USERID, USERNAME FROM USERMASTER WHERE DELFLAG<>0 AND ACTIVE=1 AND READONLYUSER=0 ORDER BY USERNAME");
            gvOwner.DataSource = dtUsers;
            gvOwner.DataBind();
            // Setting -1 leaves no row focused after binding.
            gvOwner.FocusedRowIndex = -1;

            if (dtUsers.Rows.Count > 0)
            {
                // The owner's name is looked up only when the user list is not empty.
                lblUser.Text = (string)objDB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID='" + safeUserId + "'", false);
            }
            objDB.closeConnection();
            objDB.Dispose();
        }
        else
        {            
            // The postback argument carries the chosen user. Removing "SaveData##" and splitting
            // on "##" gives the name at index 0 and the ID at index 1, so "SaveData##Ann##12"
            // becomes ["Ann","12"].
            if (Request[postEventArgumentID].Contains("SaveData"))
            {
                string[] arrClient = Request[postEventArgumentID].Replace("SaveData##", "").Split(new string[] { "##" }, StringSplitOptions.None);
                saveData(arrClient[0].ToString(), arrClient[1].ToString());
            }
        }
    }
    catch (Exception ex)
    {
        Common.Error_Display(ex);
    }
    finally
    {
        // This runs after success and after a caught error alike, so the client wait window is
        // always hidden.
        ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "HideProcessWindow();", true);
    }
}

protected void gvOwner_HtmlRowCreated(object sender, DevExpress.Web.ASPxGridViewTableRowEventArgs e)
{
    try
    {
        if (e.RowType == DevExpress.Web.GridViewRowType.Data)
        {
            // Each row's rbDefault radio button gets a client name built from its visible index,
            // so row 3 becomes rbDefault3.
            DevExpress.Web.GridViewDataColumn colDataColumn = (sender as DevExpress.Web.ASPxGridView).Columns["DEFAULTOWNER"] as DevExpress.Web.GridViewDataColumn;
            if (colDataColumn != null)
            {
                ((DevExpress.Web.ASPxRadioButton)(sender as DevExpress.Web.ASPxGridView).FindRowCellTemplateControl(e.VisibleIndex, colDataColumn, "rbDefault")).ClientInstanceName = "rbDefault" + e.VisibleIndex.ToString();
            }
        }
    }
    catch (Exception ex)
    {
        Common.Error_Display(ex);
    }
}

/// <summary>
/// Parameter names and values are two parallel lists, and the entry at the same index in each
/// belongs together.
/// </summary>
public void saveData(string userName, string userId)
{
    try
    {
        ArrayList prmBaseNames = new ArrayList();
        ArrayList prmValues = new ArrayList();

        prmBaseNames.Add("APPLYTOFILEFOLDERS");
        prmBaseNames.Add("FILEFOLDERID");
        prmBaseNames.Add("NEWUID");
        prmBaseNames.Add("CURUID");
        prmBaseNames.Add("OWNERSETTING");
        prmBaseNames.Add("STATE");
        // The checkbox maps to 1 or 0, CURUID is the logged-in user, and OWNERSETTING and STATE
        // are fixed at 0.
        prmValues.Add((this.chkSubFolder.Checked == true ? 1 : 0));
        prmValues.Add(this.ViewState["FFID"].ToString());
        prmValues.Add(userId);
        prmValues.Add(clsAppSetting.ApplicationSetting.UserID);
        prmValues.Add(0);
        prmValues.Add(0);
        objDB = new clsSQLDBOperation(Common.GetConnStr());


        objDB.OpenConnection();
        objDB.storeProcedureNonQuery("UPDATEOWNER", prmBaseNames, prmValues);
        objDB.closeConnection();
        objDB.Dispose();
        // The audit remark is formatted with the current user's name and the new owner's name.
        Common.AddEvent(ViewState["FFID"].ToString(), AuditEvent.ChangedOwner, string.Format(Resources.Resource.AuditRemarks_FromTo, clsAppSetting.ApplicationSetting.UserName, userName), AuditAccess.Access, 2);
        // Name and ID are JavaScript-encoded before being placed in single-quoted arguments to the
        // parent's closeChangeOwner, whose first argument is empty.
        ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "window.parent.closeChangeOwner('','" + System.Web.HttpUtility.JavaScriptStringEncode(userName) + "','" + System.Web.HttpUtility.JavaScriptStringEncode(userId) + "');", true);
    }
    catch (Exception ex)
    {
        Common.Error_Display(ex);
    }
}
}
}
