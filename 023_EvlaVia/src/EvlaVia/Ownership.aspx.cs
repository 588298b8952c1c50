/*
 * Popup that sets or clears the owner of the file or folder whose id arrives as FFID. The first
 * load keeps FFID and OWNERSHIPID in ViewState; with an owner id it loads the user list and
 * preselects that user, otherwise the owner controls start disabled on the client. A
 * "chkOwnerShip_Check" postback loads the list if it is not cached yet and enables the controls. A
 * "SAVEOWNERSHIP" postback runs UPDATEOWNER and hands the result to the parent window. The user
 * table is cached in ViewState, so it travels with the page between postbacks.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using EvlaVia;
using System.Data.SqlClient;
using System.Data;
using System.Collections;
using System.Configuration;
using System.Threading;
using System.Globalization;
using DBOperation;

namespace EvlaVia
{
    public partial class Ownership : System.Web.UI.Page
    {
        clsSQLDBOperation objDB;
        ArrayList arrParam;
        ArrayList arrValue;

        /// <summary>
        /// Sets the culture from the LNCulture setting before controls are built; false ignores the
        /// machine user's overrides. A missing setting makes CultureInfo throw.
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
                Common.CheckUserLogin();
                if (!IsPostBack)
                {
                    this.ViewState["FFID"] = Request.QueryString["FFID"];
                    this.ViewState["OWNERSHIPID"] = Request.QueryString["OWNERSHIPID"];

                    // An empty OWNERSHIPID means no owner yet. If the parameter is missing,
                    // ViewState holds null and ToString throws into the catch below.
                    if (this.ViewState["OWNERSHIPID"].ToString() != "")
                    {
                        chkOwnerShip.Checked = true;
                        fillUserData();
                        // If fillUserData failed, the cached table is null and the combo binds to
                        // nothing.
                        cmbUser.DataSource = (DataTable)this.ViewState["dtUser"];
                        cmbUser.TextField = "USERNAME";
                        cmbUser.ValueField = "USERID";
                        cmbUser.DataBind();
                        cmbUser.Value = this.ViewState["OWNERSHIPID"];
                    }
                    else
                    {
                        cmbUser.ClientEnabled = false;
                        chkSubFolder.ClientEnabled = false;
                        lblUser.ClientEnabled = false;
                    }
                }
                else
                {
                    if (Request[postEventArgumentID].Contains("chkOwnerShip_Check"))
                    {
                        // Reuses the table cached in ViewState so the procedure runs once per
                        // popup.
                        if ((DataTable)this.ViewState["dtUser"] == null)
                        {
                            fillUserData();
                        }
                        cmbUser.DataSource = (DataTable)this.ViewState["dtUser"];
                        cmbUser.TextField = "USERNAME";
                        cmbUser.ValueField = "USERID";
                        cmbUser.DataBind();

                        cmbUser.ClientEnabled = true;
                        chkSubFolder.ClientEnabled = true;
                        lblUser.ClientEnabled = true;
                    }
                    else if (Request[postEventArgumentID].Contains("SAVEOWNERSHIP"))
                    {
                        saveOwnerShip();
                    }
                }

                // The return still passes through the finally block below.
                return;

            }
            catch (Exception ex)
            {
                Common.WriteLog(ex.ToString());
                Common.Error_Display(ex);
            }
            finally
            {
                // Runs on every path, errors included, so the client's processing window is always
                // hidden.
                ScriptManager.RegisterClientScriptBlock(this.Page, this.GetType(), "alert", "HideProcessWindow();", true);
            }
        }

        /// <summary>
        /// Runs USERLIST with PARTYPE "L" and caches the result in ViewState; the inner finally
        /// closes the connection even when the call fails.
        /// </summary>
        private void fillUserData()
        {
            try
            {
                arrParam = new ArrayList();
                arrParam.Add("PARTYPE");

                arrValue = new ArrayList();
                arrValue.Add("L");

                DataTable dt = new DataTable();
                objDB = new clsSQLDBOperation(Common.GetConnStr());
                try
                {
                    objDB.OpenConnection();
                    dt = objDB.storeProcedureDataTable("USERLIST", arrParam, arrValue);
                    this.ViewState["dtUser"] = dt;
                }
                finally
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Builds parallel name and value lists for UPDATEOWNER, where position i in one list pairs
        /// with position i in the other, so adds must stay in step. These locals hide the fields of
        /// the same names.
        /// </summary>
        private void saveOwnerShip()
        {
            try
            {
                ArrayList arrParam = new ArrayList();
                ArrayList arrValue = new ArrayList();

                arrParam.Add("APPLYTOFILEFOLDERS");
                arrValue.Add(chkSubFolder.Checked == true ? 1 : 0);

                arrParam.Add("FILEFOLDERID");
                arrValue.Add(this.ViewState["FFID"].ToString());

                arrParam.Add("NEWUID");
                // Clearing ownership sends an empty NEWUID, and OWNERSETTING 0 below records the
                // unchecked state.
                if (chkOwnerShip.Checked)
                {
                    arrValue.Add(cmbUser.Value);
                }
                else
                {
                    arrValue.Add("");
                }

                arrParam.Add("CURUID");
                arrValue.Add(clsAppSetting.ApplicationSetting.UserID);

                arrParam.Add("OWNERSETTING");
                arrValue.Add(chkOwnerShip.Checked == true ? 1 : 0);

                arrParam.Add("STATE");
                arrValue.Add(1);

                objDB = new clsSQLDBOperation(Common.GetConnStr());
                try
                {
                    objDB.OpenConnection();
                    objDB.storeProcedureNonQuery("UPDATEOWNER", arrParam, arrValue);
                }
                finally
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }

                // The parent gets the chosen user's name and id when an owner is set, and
                // "_NOCHANGE" when it is not.
                if (chkOwnerShip.Checked)
                {
                    ScriptManager.RegisterClientScriptBlock(this.Page, this.GetType(), "", "window.parent.closeOwnerShipForm('','" + HttpUtility.JavaScriptStringEncode(cmbUser.Text.ToString()) + "','" + cmbUser.Value + "');", true);
                }
                else
                {
                    ScriptManager.RegisterClientScriptBlock(this.Page, this.GetType(), "", "window.parent.closeOwnerShipForm('_NOCHANGE', '');", true);
                }
            

                }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Hands the update panel to Common.RegisterUpdatePanel each time it unloads.
        /// </summary>
        protected void UPMain_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, this.Page);
        }
    }
}
