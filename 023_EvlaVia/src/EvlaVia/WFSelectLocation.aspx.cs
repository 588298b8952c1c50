/*
 * Configures a location picker: on first load it reads the UNIKEY, PROPLIST, EXLOC and OP request
 * values, fills the base-location editor and the dynamic-location text box, and in export mode
 * also sets the export options. It then calls UpdateContextMenu to build the "Indexes" submenu of
 * property names from the database. Hidden fields keep the property list and base location across
 * postbacks, so cbPnlMenu_Callback rebuilds the submenu from the same values that first load used.
 * InitializeCulture runs first, then Page_Load, and the callback comes later from the client.
 */
using System;
using System.Data;
using System.Configuration;
using System.Web;
using System.Web.UI;
using DevExpress.Web;


namespace EvlaVia
{
    public class WFSelectLocation : System.Web.UI.Page
    {
        /// <summary>
        /// Set only on first load; each request creates a new page instance, so on postbacks and
        /// callbacks this field stays null.
        /// </summary>
        protected string uniqueKey;
        protected System.Web.UI.HtmlControls.HtmlForm form1;
        protected ScriptManager ScriptManager1;
        protected System.Web.UI.WebControls.HiddenField hdnPropertyList;
        protected System.Web.UI.WebControls.HiddenField hdnOpen;
        protected ASPxPanel ASPxPanel1;
        protected ASPxLabel lblBase1;
        protected System.Web.UI.HtmlControls.HtmlImage imgInfo;
        protected ASPxButtonEdit btnBaseLoc;
        protected System.Web.UI.WebControls.HiddenField hdnBaseLoc;
        protected ASPxLabel ASPxLabel2;
        protected ASPxLabel lblBase2;
        protected ASPxTextBox txtDynamicLoc;
        protected ASPxButton btnDyamicFields;
        protected System.Web.UI.HtmlControls.HtmlTableRow trExport;
        protected ASPxRadioButton rdExport0;
        protected ASPxCheckBox chkSepCsv;
        protected ASPxRadioButton rdExport1;
        protected ASPxButton btnOK;
        protected ASPxButton btnClose;
        protected ASPxCallbackPanel cbPnlMenu;
        protected ASPxPopupMenu ContextDyamicFields;
        protected ASPxPopupControl WinDocBrowser;
        protected PopupControlContentControl PopupControlContentControl5;

        /// <summary>
        /// Both cultures come from the same LNCulture app setting and are set before the base call,
        /// so the resource labels and the formatting use that culture.
        /// </summary>
        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        protected void Page_Load(object sender, EventArgs e)
        {           
            try
            {
                // The login check runs on every request, postbacks included, before anything else
                // on the page.
                Common.CheckUserLogin(false);

                if (!IsPostBack)
                {
                    // A missing UNIKEY makes ToString throw, and the catch below then reports the
                    // error, so the fields below stay unset.
                    uniqueKey = Request["UNIKEY"].ToString();
                    hdnPropertyList.Value = string.IsNullOrEmpty(Request["PROPLIST"]) ? "" : Request["PROPLIST"].ToString().Trim();
                    hdnBaseLoc.Value = string.IsNullOrEmpty(Request["EXLOC"]) ? "" : Request["EXLOC"].ToString().Trim();
                    hdnOpen.Value = string.IsNullOrEmpty(Request["OP"]) ? "" : Request["OP"].ToString().Trim();

                    // In export mode the base location is free text, because the buttons are
                    // removed and the editor is made writable. For example, EXLOC "C:\Out♠Sub♥0♥T"
                    // gives base "C:\Out", dynamic "Sub", rdExport0 selected and chkSepCsv enabled
                    // and checked.
                    if (hdnOpen.Value.ToString() == "EXPORT")
                    {
                        lblBase1.Text = Resources.Resource.lblBaselocExp + ":";
                        lblBase2.Text = Resources.Resource.lblBaselocExp + "\\";
                        btnBaseLoc.Buttons.Clear();
                        btnBaseLoc.ReadOnly = false;
                        
                        // The part after ♠ must have at least three ♥-separated fields (dynamic
                        // path, export choice, flag); with fewer, the indexing throws and the
                        // catch reports it.
                        if (hdnBaseLoc.Value.Contains("♠"))
                        {
                            string[] strbaseloc = hdnBaseLoc.Value.Split(new[] { "♠" }, StringSplitOptions.None);
                            btnBaseLoc.Text = strbaseloc[0];
                            txtDynamicLoc.Text = strbaseloc[1].ToString().Split(new[] { "♥" }, StringSplitOptions.None)[0];
                            // Only the part before ♠ is kept in the hidden field, so later
                            // postbacks see the plain base location.
                            hdnBaseLoc.Value = strbaseloc[0];
                            // "0" selects rdExport0 and enables the separate-CSV box on the
                            // client; any other value selects rdExport1 and disables it.
                            if (strbaseloc[1].ToString().Split(new[] { "♥" }, StringSplitOptions.None)[1] == "0")
                            {
                                rdExport0.Checked = true;
                                rdExport1.Checked = false;
                                chkSepCsv.ClientEnabled = true;
                            }
                            else
                            {
                                rdExport1.Checked = true;
                                rdExport0.Checked = false;
                                chkSepCsv.ClientEnabled = false;
                            }
                            // Only an exact "T" checks the box; any other value leaves it
                            // unchecked.
                            if (strbaseloc[1].ToString().Split(new[] { "♥" }, StringSplitOptions.None)[2] == "T")
                            {
                                chkSepCsv.Checked = true;
                            }
                            else
                            {
                                chkSepCsv.Checked = false;
                            }
                           
                        }
                        else
                        {
                            txtDynamicLoc.Text = "";
                            btnBaseLoc.Text = hdnBaseLoc.Value;
                        }
                    }
                    else
                    {
                        // Outside export mode the part before ♠ goes to Common.GetPath, and the
                        // text after the first ">" is shown. Unlike the export branch, the whole
                        // part after ♠ becomes the dynamic location.
                        trExport.Visible = false;
                        lblBase1.Text = Resources.Resource.lblBaseloc + ":";
                        lblBase2.Text = Resources.Resource.lblBaseloc + "\\";
                        imgInfo.Visible = false;
                        if (hdnBaseLoc.Value.Contains("♠"))
                        {
                            string[] strbaseloc = hdnBaseLoc.Value.Split(new[] { "♠" }, StringSplitOptions.None);
                            string fullBasLoc = Common.GetPath(strbaseloc[0], "N").Split(new[] { ">" }, StringSplitOptions.None)[1];
                            // A "FALSE" path result, compared case-insensitively in the culture
                            // from Common.getculture, shows the LocationDeleted text instead of a
                            // path.
                            if (fullBasLoc.ToUpper(Common.getculture()) == "FALSE")
                            {
                                btnBaseLoc.Text = Resources.Resource.LocationDeleted;
                            }
                            else
                            {
                                btnBaseLoc.Text = fullBasLoc;
                            }
                            txtDynamicLoc.Text = strbaseloc[1];
                            hdnBaseLoc.Value = strbaseloc[0];
                        }
                        else if (hdnBaseLoc.Value == "")
                        {
                            btnBaseLoc.Text = "";
                        }
                        else
                        {
                            btnBaseLoc.Text = Common.GetPath(hdnBaseLoc.Value, "N").Split(new[] { ">" }, StringSplitOptions.None)[1];
                        }
                    }
                    // The submenu is built only on first load; after that, only the "INDEXES"
                    // callback rebuilds it.
                    UpdateContextMenu();
                }
            }
            catch (Exception ex)
            {
                // Errors are passed to Common.Error_Display and not rethrown, so the page still
                // renders.
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Only the "INDEXES" parameter does anything; cp_JSPROP echoes it back so the client
        /// callback handler can tell which action finished.
        /// </summary>
        protected void cbPnlMenu_Callback(object sender, CallbackEventArgsBase e)
        {
            try
            {
                if (e.Parameter == "INDEXES")
                {
                    UpdateContextMenu();
                    cbPnlMenu.JSProperties["cp_JSPROP"] = "INDEXES";
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Finds the item named "Indexes" in ContextDyamicFields, empties it, then adds one child
        /// per distinct property name returned for the profiles in hdnPropertyList.
        /// </summary>
        public void UpdateContextMenu()
        {
            try
            {
                MenuItem indexes = null;
                foreach (MenuItem item in ContextDyamicFields.Items)
                {
                    if (item.Name == "Indexes")
                    {
                        indexes = item;
                        break;
                    }
                }

                // The old entries are cleared first so repeated callbacks do not append
                // duplicates.
                indexes.Items.Clear();

                DBOperation.clsSQLDBOperation sqlObj = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                // The connection is opened before the inner try, and the finally closes it even
                // when the query or the menu building throws.
                sqlObj.OpenConnection();
                try
                {

                DataTable indetable = new DataTable();

                // With an empty list, every property linked to any profile is loaded; otherwise
                // only the properties of the listed profiles are loaded.
                if (hdnPropertyList.Value == "")
                {
                    indetable = sqlObj.cmdDataTable("SELECT DISTINCT PR.PROPERTYNAME,PR.PROPERTYID FROM PROPERTIES PR, PROFILEPROPERTIES PP WHERE PP.PROPERTYID = PR.PROPERTYID ORDER BY PR.PROPERTYNAME");
                }
                else
                {
                    var cnd = "";
                    if (hdnPropertyList.Value == "")
                    {
                        cnd = "";
                    }
                    else
                    {
                        // Example: PROPLIST "3, 7" becomes "'3','7'". Each value is trimmed, any
                        // single quote in it is doubled, and the final comma is dropped.
                        var attList = hdnPropertyList.Value.Split(',');
                        foreach (var att in attList)
                        {
                            cnd = cnd + "'" + att.Trim().Replace("'", "''") + "',";
                        }
                        if (cnd.EndsWith(","))
                        {
                            cnd = cnd.Substring(0, cnd.Length - 1);
                        }
                    }
                    indetable = sqlObj.cmdDataTable("SELECT DISTINCT PR.PROPERTYNAME,PR.PROPERTYID FROM PROPERTIES PR, PROFILEPROPERTIES PP WHERE PP.PROFILEID IN (" + cnd + ") AND PP.PROPERTYID = PR.PROPERTYID ORDER BY PR.PROPERTYNAME");
                }

                // Rows come sorted by PROPERTYNAME; a row "Invoice" becomes an item whose text and
                // name are both "<<Invoice>>".
                for (int i = 0; i <= indetable.Rows.Count - 1; i++)
                {
                    MenuItem it = new MenuItem();
                    it.Text = "<<" + indetable.Rows[i]["PROPERTYNAME"].ToString() + ">>";
                    it.Name = "<<" + indetable.Rows[i]["PROPERTYNAME"].ToString() + ">>";
                    indexes.Items.Add(it);
                }
                indetable.Dispose();
                }
                finally
                {
                    sqlObj.closeConnection();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
    }
}
