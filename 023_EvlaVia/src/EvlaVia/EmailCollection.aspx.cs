/*
 * Adds or edits one entry in an email collection for the current user: a name, an email address, a
 * company picked from a combo box and a visibility choice. On the first request it reads MODE, ID
 * and FROMMAIN from the request and binds the company list. In edit mode it also fills the
 * controls from the stored record. On a postback whose event argument contains SAVE_EMAIL, it
 * builds a record from the controls and adds it when MODE is NEW or updates it otherwise, then
 * runs window.Win_Close on the client. Any exception is passed to Common.Error_Display.
 */
using System;
using System.Data;
using System.Configuration;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Threading;
using System.Globalization;
using DevExpress.Web;
using JalraVex;

namespace  EvlaVia
{
    public partial class EmailCollection : System.Web.UI.Page
    {
        /// <summary>
        /// Starts at -1, the same ID a new record is given before it is added.
        /// </summary>
        int ID = -1;
        /// <summary>
        /// The company DataSet is also kept in ViewState under the key DSCOMPANY.
        /// </summary>
        private DataSet dscompany;
        private string mode;
        private bool FromMain;
        /// <summary>
        /// Reads the culture name from the LNCulture app setting and applies it before
        /// base.InitializeCulture; false ignores user overrides of that culture.
        /// </summary>
        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // The login check runs before any request value is read.
                Common.CheckUserLogin(false);
                if (!IsPostBack)
                {
                    mode = Request["MODE"];
                    // If ID or FROMMAIN is missing from the request, ToString throws; the catch
                    // block reports it and nothing is bound.
                    ID = Convert.ToInt32(Request["ID"].ToString());
                    FromMain = Convert.ToBoolean(Request["FROMMAIN"].ToString());
                    if (mode == "NEW")
                    {
                        EMAILCOLLECTION objemail = new EMAILCOLLECTION();
                        objemail.USERID = clsAppSetting.ApplicationSetting.UserID;
                        objemail.VISIBILITY = false;
                        objemail.EMAILID = "";
                        objemail.ENAME = "";
                        objemail.COMPNAME = "";
                        objemail.ID = -1;
                        dscompany = objemail.GETCOMPANIES();
                        ViewState["DSCOMPANY"] = dscompany;
                        cmbCompany.DataSource = dscompany.Tables[0];
                        cmbCompany.ValueField = "COMPNAME";
                        cmbCompany.TextField = "COMPNAME";
                        cmbCompany.DataBind();
                        // Index 0 means not visible, because the save step converts SelectedIndex
                        // straight to a bool.
                        rgdVisibility.SelectedIndex = 0;
                    }
                    else
                    {
                        EMAILCOLLECTION objemail = new EMAILCOLLECTION();
                        objemail.USERID = clsAppSetting.ApplicationSetting.UserID;
                        objemail.VISIBILITY = false;
                        objemail.EMAILID = "";
                        objemail.ENAME = "";
                        objemail.COMPNAME = "";
                        objemail.ID = ID;
                        // If no record is loaded, the controls stay empty and the company list is
                        // not bound.
                        if (objemail.GETEMAILDATA())
                        {
                            txtName.Text = objemail.ENAME.Trim();
                            txtEmail.Text = objemail.EMAILID.Trim();
                            dscompany = objemail.GETCOMPANIES();
                            ViewState["DSCOMPANY"] = dscompany;
                            cmbCompany.DataSource = dscompany.Tables[0];
                            cmbCompany.ValueField = "COMPNAME";
                            cmbCompany.TextField = "COMPNAME";
                            cmbCompany.DataBind();
                            // The company is selected after DataBind so the value can match one of
                            // the bound items.
                            cmbCompany.Value = objemail.COMPNAME;
                            if (objemail.VISIBILITY == true)
                            {
                                rgdVisibility.SelectedIndex = 1;
                            }
                            else
                            {
                                rgdVisibility.SelectedIndex = 0;
                                // When the stored record is not visible, the list is locked at
                                // index 0 on the client, so a later save keeps it false.
                                rgdVisibility.ClientEnabled = false;
                            }
                        }
                    }
                }
                else
                {
                    // Page fields do not survive between requests, so the postback reads them from
                    // the request again.
                    mode = Request["MODE"];
                    ID = Convert.ToInt32(Request["ID"].ToString());
                    FromMain = Convert.ToBoolean(Request["FROMMAIN"].ToString());
                    // Only a postback whose event argument contains SAVE_EMAIL saves; any other
                    // postback does nothing here.
                    if (Request[postEventArgumentID].Contains("SAVE_EMAIL") == true)
                    {
                        EMAILCOLLECTION objemail = new EMAILCOLLECTION();
                        if (mode == "NEW")
                        {
                            objemail.ID = -1;
                        }
                        else
                        {
                            objemail.ID = ID;
                        }
                        objemail.USERID = clsAppSetting.ApplicationSetting.UserID;
                        objemail.ENAME = txtName.Text;
                        objemail.EMAILID = txtEmail.Text;
                        // Converts the selected index to a bool: index 0 gives false and index 1
                        // gives true.
                        objemail.VISIBILITY = Convert.ToBoolean(rgdVisibility.SelectedIndex);
                        // With no company selected, the value is null, so an empty string is
                        // stored.
                        if (cmbCompany.Value == null)
                        {
                            objemail.COMPNAME = "";
                        }
                        else
                        {
                            objemail.COMPNAME = cmbCompany.Value.ToString();
                        }
                        if (mode == "NEW")
                        {
                            objemail.ADDEMAILTOCOLLECTION();
                        }
                        else
                        {
                            objemail.EDITEMAILCOLLECTION();
                        }
                        // After the add or update returns, this registers a script on the response
                        // that calls window.Win_Close.
                        ScriptManager.RegisterClientScriptBlock(btnSave, this.GetType(), "", "window.Win_Close()", true);
                    }
                }
            }
            catch (System.Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
    }
}
