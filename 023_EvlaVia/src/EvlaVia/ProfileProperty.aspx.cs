/*
 * Manages the profile list and the property (index) list. Each request opens a database connection
 * and enables or disables the six add/edit/delete buttons according to the user's
 * CREATEPROFILEPROPERTY right. The first request fills both grids. Postbacks are driven by the
 * __EVENTARGUMENT string: DEL_PROF<id> deletes a profile through a stored procedure, DEL_PROP<id>
 * deletes a property once validateindex approves it, and REFRESH reloads the grids. FILLGRID
 * caches the property table in ViewState so that validateindex can look up a property's name on
 * later postbacks.
 */
using System;
using System.Collections;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Configuration;
using System.Data;
using System.Threading;
using DevExpress.Web;
using DevExpress.Data;
using System.Data.SqlClient;
using DevExpress.Utils;
using DevExpress.Web.ASPxTreeList;
using System.Net.Mime;
using System.Net.Mail;
using System.Drawing.Imaging;
using DBOperation;
using System.Data.OleDb;
using System.Globalization;
using DevExpress.Web.Data;

namespace EvlaVia
{
    public partial class ProfileProperty : System.Web.UI.Page
    {
        /// <summary>
        /// Opened in Page_Load on every request and shared by FILLGRID and validateindex, both of
        /// which expect the connection to be open already.
        /// </summary>
        private clsSQLDBOperation objDB;
        private DataSet dsProfile;
        private DataSet dsProperty;

        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            Common.CheckUserLogin(false);

            objDB = new clsSQLDBOperation(Common.GetConnStr());
            objDB.OpenConnection();
            dsProfile = new DataSet();
            dsProperty = new DataSet();
            
            // ClientEnabled only changes the buttons in the browser. The server-side check on the
            // delete commands further down is what actually ignores them.
            if (clsAppSetting.ApplicationSetting.getCREATEPROFILEPROPERTYright)
            {
                btnProfAdd.ClientEnabled = true;
                btnProfDelete.ClientEnabled = true;
                btnProfEdit.ClientEnabled = true;
                btnPropAdd.ClientEnabled = true;
                btnPropEdit.ClientEnabled = true;
                btnPropDel.ClientEnabled = true;
            }
            else
            {
                btnProfAdd.ClientEnabled = false;
                btnProfDelete.ClientEnabled = false;
                btnProfEdit.ClientEnabled = false;
                btnPropAdd.ClientEnabled = false;
                btnPropEdit.ClientEnabled = false;
                btnPropDel.ClientEnabled = false;
            }

            if (!IsPostBack)
            {
                FILLGRID();
                return;
            }
            // postEventArgumentID names the __EVENTARGUMENT form field, which the client fills
            // with a command such as "DEL_PROF12" or "REFRESH".
            string strEventArgument = Request[postEventArgumentID].Trim();
            // Without the right, both delete commands are dropped silently, whatever the client
            // posts.
            if (!clsAppSetting.ApplicationSetting.getCREATEPROFILEPROPERTYright && (strEventArgument.Contains("DEL_PROF") || strEventArgument.StartsWith("DEL_PROP")))
                return;
            if (strEventArgument.Contains("DEL_PROF"))
            {
                // Replace removes every occurrence of the marker, so "DEL_PROF12" becomes "12".
                // The raw ID goes to the stored procedure as a parameter, while profileIDSql has
                // its single quotes doubled for the inline SQL literals.
                string profileID = strEventArgument.Replace("DEL_PROF", "");
                string profileIDSql = profileID.Replace("'", "''");
                int countFolders = Convert.ToInt32(objDB.cmdExecuteScalar("SELECT COUNT(PROFID) FROM FOLDERSTRUCTURE WHERE PROFID='" + profileIDSql + "'", false));
                int countFiles = Convert.ToInt32(objDB.cmdExecuteScalar("SELECT COUNT(PROFID) FROM CONTAINER WHERE PROFID='" + profileIDSql + "'", false));
                int countProfileTemplates = Convert.ToInt32(objDB.cmdExecuteScalar("SELECT COUNT(PROFTEMPID) FROM PROFILETEMPLATE WHERE PROFILEID='" + profileIDSql + "'", false));
                int countWorkflow = Convert.ToInt32(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM WFMASTER WHERE PROFILETRIGGER='" + profileIDSql + "'", false));
                int countWorkflow1 = Convert.ToInt32(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM WFMASTER WHERE AVAILABLEPROFILES LIKE '%" + profileIDSql + "%'", false));
                ArrayList p = new ArrayList();
                p.Add("FLCNT");
                p.Add("FDRCNT");
                p.Add("PRFID");
                ArrayList v = new ArrayList();
                v.Add(countFiles);
                v.Add(countFolders);
                v.Add(profileID);
                // DELPROFNEW receives the file count as FLCNT, the folder count as FDRCNT and the
                // profile ID as PRFID, paired by position across the two lists.
                objDB.storeProcedureNonQuery("DELPROFNEW", p, v);
                FILLGRID();
                return;
            }
            else if (strEventArgument.StartsWith("DEL_PROP"))
            {
                string propertyID = strEventArgument.Replace("DEL_PROP", "");
                string strValidate = "-1";
                // validateindex returns "-1" when the property may be deleted, and a message for
                // the user otherwise.
                strValidate = validateindex(propertyID);
                if (strValidate == "-1")
                {
                    ArrayList p = new ArrayList();
                    ArrayList v = new ArrayList();
                    p.Add("INDEXID");
                    v.Add(propertyID);
                    // The property is deleted through PRO_DELETEINDEXES first, and then
                    // WF_REMOVETRANSINDEX is called with the same INDEXID. New lists are built for
                    // the second call so the parameter is not added twice.
                    objDB.storeProcedureNonQuery("PRO_DELETEINDEXES", p, v);
                    p = new ArrayList();
                    v = new ArrayList();
                    p.Add("INDEXID");
                    v.Add(propertyID);
                    objDB.storeProcedureNonQuery("WF_REMOVETRANSINDEX", p, v);
                    FILLGRID();
                    return;
                }
                else
                {
                    // The message is placed inside a JavaScript string passed to
                    // window.showerrormessage. Registering the script on btnPropDel through the
                    // ScriptManager lets it run after a partial postback.
                    ScriptManager.RegisterClientScriptBlock(btnPropDel, this.GetType(), "", "window.showerrormessage('" + strValidate + "')", true);
                    return;
                }
            }
            else if (strEventArgument.Contains("REFRESH"))
                FILLGRID();
        }

        private void FILLGRID()
        {
            // Both tables are queried again and rebound on every call, each sorted by name.
            objDB.cmdDataset("SELECT PROFILEID,PROFILENAME,PROFILEDESC FROM PROFILE ORDER BY PROFILENAME", ref dsProfile, "PROFILE");
            ASPxGVProfile.DataSource = dsProfile;
            ASPxGVProfile.DataBind();
            // Caching the DataSet in ViewState lets validateindex read PROPERTYNAME on a later
            // postback without another query. The cache is replaced each time the grids reload.
            ViewState["dsProfile"] = dsProfile;

            objDB.cmdDataset("SELECT PROPERTYID,PROPERTYNAME,PROPERTYDESC,DATATYPE,PROPERTYFLAG FROM PROPERTIES ORDER BY PROPERTYNAME", ref dsProperty, "PROPERTIES");
            ASPxGVIndex.DataSource = dsProperty;
            ASPxGVIndex.DataBind();
            ViewState["dsProperty"] = dsProperty;
        }

        private string validateindex(string str)
        {
            string returnstring = "-1";
            // The lookup uses the ViewState copy, so it reflects the list as of the last FILLGRID.
            // An ID not found there returns "-1" and the delete goes ahead. Quotes are doubled
            // because DataTable.Select takes a filter expression containing a string literal.
            DataRow[] drs = ((DataSet)ViewState["dsProperty"]).Tables[0].Select("PROPERTYID='" + str.Replace("'", "''") + "'");
            if (drs.Count() > 0)
            {
                var proname = drs[0]["PROPERTYNAME"].ToString();
                // These six names are reserved. For example, a property named "Subject" returns
                // "Subject is a built in system index and cannot be deleted." without querying the
                // database.
                if (proname == "CC" || proname == "From Email" || proname == "From Name" || proname == "Received" || proname == "Subject" || proname == "To")
                    returnstring = string.Format("{0} is a built in system index and cannot be deleted.", proname);
                else if ((Convert.ToInt32(objDB.cmdExecuteScalar("SELECT COUNT(PROPERTYID) FROM  PROFILEPROPERTIES WHERE PROPERTYID= '" + str.Replace("'", "''") + "'", false).ToString()) != 0))
                {
                    // Reached when PROFILEPROPERTIES has at least one row for this property ID,
                    // meaning some profile still uses it.
                    returnstring = "You cannot delete this index as it is currently assigned to one or more profiles.";
                }
            }
            return returnstring;
        }

        protected void ASPxPageControl1_ActiveTabChanged(object source, DevExpress.Web.TabControlEventArgs e)
        {

        }
    }
}
