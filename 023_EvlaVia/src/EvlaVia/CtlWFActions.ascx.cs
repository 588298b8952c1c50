/*
 * Lets a host page read and write the settings of one workflow action through a row of input
 * editors, one editor per ActionType. SetActionValue fills the visible editor and a paired hidden
 * field, and it queries the database for display text where the raw value is an id. GetActionValue
 * later returns either the editor's selected value or that hidden field. Page_Init and Page_Load
 * fill the lookup lists for security templates, email templates, flags and sections, and give each
 * control instance its own client handler names. A callback on cbPnlMenu rebuilds the context
 * menu's "Indexes" submenu from the profile ids held in PropertyList.
 */
using DBOperation;
using DevExpress.Web;
using System;
using System.Data;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace EvlaVia
{
    /// <summary>
    /// User control that holds the per-action editors; callers pick the editor by passing an
    /// ActionType to GetActionValue or SetActionValue.
    /// </summary>
    public class ctlWFActions : System.Web.UI.UserControl
    {
        /// <summary>
        /// Per-instance key that Page_Load reads from view state; it goes into client handler names
        /// and into the panel's client instance name in cbPnlMenu_PreRender.
        /// </summary>
        protected string uniqueKey;
        /// <summary>
        /// Used only by the SetIndex and SetRelation branches of SetActionValue, each of which
        /// creates a new instance. Page_Init, Page_Load and UpdateContextMenu declare their own
        /// local objDB.
        /// </summary>
        private DBOperation.clsSQLDBOperation objDB;

        /// <summary>
        /// Comma-separated profile ids, set through PropertyList; UpdateContextMenu uses them to
        /// limit which properties show in the Indexes submenu.
        /// </summary>
        protected HiddenField hdnPropertyList;
        protected ASPxLabel ASPxLabel10;
        protected ASPxLabel ASPxLabel11;
        protected ASPxLabel ASPxLabel5;
        /// <summary>
        /// For path-type actions the button edit shows text built by SetActionValue, while its
        /// hidden field keeps the raw value1 that GetActionValue returns.
        /// </summary>
        protected ASPxButtonEdit btnMoveTo;
        protected HiddenField hdnMoveTo;
        protected ASPxLabel ASPxLabel9;
        protected ASPxButtonEdit btnSetIndex;
        /// <summary>
        /// The SetIndex pair: hdnSetIndexIDs keeps the id list and hdnSetIndexValues the
        /// ♠-separated values, in the same order.
        /// </summary>
        protected HiddenField hdnSetIndexIDs;
        protected HiddenField hdnSetIndexValues;
        protected ASPxLabel ASPxLabel15;
        protected ASPxButtonEdit btnExportTo;
        protected HiddenField hdnExportTo;
        protected ASPxLabel ASPxLabel16;
        protected ASPxCheckBox chkConvertToPdf;
        protected HiddenField hdnConvertToPdf;
        protected ASPxLabel ASPxLabel1;
        protected ASPxComboBox cmbFlag;
        protected HiddenField hdnFlag;
        protected ASPxLabel ASPxLabel3;
        protected ASPxGridLookup glkpSecurity;
        protected HiddenField hdnSecurity;
        protected ASPxLabel ASPxLabel13;
        protected ASPxButtonEdit btnRename;
        protected HiddenField hdnRename;
        protected ASPxLabel ASPxLabel4;
        protected ASPxButtonEdit btnCopyTo;
        protected HiddenField hdnCopyTo;
        protected ASPxLabel ASPxLabel12;
        protected ASPxGridLookup glkpEmailTemplate;
        protected HiddenField hdnEmailTemplate;
        protected ASPxLabel ASPxLabel14;
        protected ASPxTextBox txtSetDesc;
        protected HiddenField hdnDesc;
        protected ASPxLabel ASPxLabel8;
        protected ASPxMemo txtDocNotes;
        protected HiddenField hdnDocNotes;
        protected ASPxLabel ASPxLabel2;
        protected ASPxComboBox DDLSection;
        protected HiddenField hdnSection;
        protected ASPxLabel ASPxLabel7;
        protected ASPxButtonEdit btnRelatewith;
        protected HiddenField hdnRelatewith;
        protected ASPxLabel ASPxLabel6;
        protected ASPxButtonEdit btnShortcut;
        protected HiddenField hdnShortcut;
        /// <summary>
        /// Callback panel whose server callback refreshes the Indexes submenu of
        /// ContextDyamicFields.
        /// </summary>
        protected ASPxCallbackPanel cbPnlMenu;
        /// <summary>
        /// Popup menu expected to contain an item named "Indexes"; UpdateContextMenu replaces that
        /// item's children.
        /// </summary>
        protected ASPxPopupMenu ContextDyamicFields;
        protected ASPxPopupControl GeneralWindowRefresh1;
        protected PopupControlContentControl PopupControlContentControl3;

        #region Properties

        /// <summary>
        /// Reads and writes hdnPropertyList directly, so the value round-trips with the page's view
        /// state and form post.
        /// </summary>
        public string PropertyList
        {
            get
            {
                return hdnPropertyList.Value;
            }
            set
            {
                hdnPropertyList.Value = value;
            }
        }
        #endregion

        #region Page Functions

        /// <summary>
        /// Returns a two-element array in which element 0 is the main value and element 1 is used
        /// only by SetIndex. Copy, move, export, link and relation read the hidden field holding
        /// the raw value1 from SetActionValue, not the visible path text. Flag, section, security
        /// and email template read the editor's selected value, with null returned as "". Because
        /// every branch assigns both elements, callers can index both without a null check.
        /// </summary>
        public string[] GetActionValue(ctlWFActions.ActionType action)
        {
            string[] result = new string[2]; //0:Value,1=Value1
            switch (action)
            {
                case ActionType.SetFlag:
                    result[0] = this.cmbFlag.Value == null ? "" : this.cmbFlag.Value.ToString();
                    result[1] = "";
                    break;
                case ActionType.CopyFile:
                    result[0] = hdnCopyTo.Value == null ? "" : hdnCopyTo.Value.ToString();
                    result[1] = "";
                    break;
                case ActionType.MoveFile:
                    result[0] = hdnMoveTo.Value == null ? "" : hdnMoveTo.Value.ToString();
                    result[1] = "";
                    break;
                case ActionType.SetDocNotes:
                    // Notes and description return trimmed text, so whitespace-only input comes
                    // back as "".
                    result[0] = txtDocNotes.Text.Trim();
                    result[1] = "";
                    break;
                case ActionType.ConvertToPdf:
                    // Boolean.ToString gives "True" or "False".
                    result[0] = chkConvertToPdf.Checked.ToString();
                    result[1] = "";
                    break;
                case ActionType.SetIndex:
                    if (hdnSetIndexIDs.Value != null || hdnSetIndexIDs.Value.ToString() != "")
                    {
                        // Returns the raw id list and ♠-separated value list exactly as
                        // SetActionValue stored them, not the "Name = value" text shown in
                        // btnSetIndex.
                        result[0] = hdnSetIndexIDs.Value;
                        result[1] = hdnSetIndexValues.Value;
                    }
                    else
                    {
                        result[0] = "";
                        result[1] = "";
                    }
                    break;
                case ActionType.SetSection:
                    result[0] = DDLSection.Value == null ? "" : DDLSection.Value.ToString();
                    result[1] = "";
                    break;
                case ActionType.SetSecurity:
                    result[0] = this.glkpSecurity.Value == null ? "" : this.glkpSecurity.Value.ToString();
                    result[1] = "";
                    break;
                case ActionType.SetLink:
                    result[0] = hdnShortcut.Value == null ? "" : hdnShortcut.Value.ToString();
                    result[1] = "";
                    break;
                case ActionType.SetRelation:
                    result[0] = hdnRelatewith.Value == null ? "" : hdnRelatewith.Value.ToString();
                    result[1] = "";
                    break;
                case ActionType.SetExportTo:
                    result[0] = hdnExportTo.Value == null ? "" : hdnExportTo.Value.ToString();
                    result[1] = "";
                    break;
                case ActionType.RenameFile:
                    // Rename reads the button edit's own value rather than hdnRename.
                    result[0] = this.btnRename.Value == null ? "" : this.btnRename.Value.ToString();
                    result[1] = "";
                    break;
                case ActionType.EmailTemplate:
                    result[0] = this.glkpEmailTemplate.Value == null ? "" : this.glkpEmailTemplate.Value.ToString();
                    result[1] = "";
                    break;
                case ActionType.SetDescription:
                    result[0] = this.txtSetDesc.Text.Trim();
                    result[1] = "";
                    break;
            }
            return result;
        }

        /// <summary>
        /// Loads a stored action into the editors. For CopyFile, MoveFile, SetExportTo and SetLink,
        /// value only drives the displayed text, and value1 is what goes into the hidden field.
        /// SetIndex stores both. SetRelation and every remaining action store value in both the
        /// editor and the hidden field, after a display lookup for SetRelation.
        /// </summary>
        public void SetActionValue(ctlWFActions.ActionType action, object value, object value1)
        {
            switch (action)
            {
                case ActionType.SetFlag:
                    cmbFlag.Value = Convert.ToString(value);
                    hdnFlag.Value = Convert.ToString(value);
                    break;
                case ActionType.CopyFile:
                    // A null or empty value leaves the path text blank; the hidden field is still
                    // set from value1 below.
                    if (value == null || value == "")
                    {
                        value = "";
                    }
                    else if (value.ToString().Contains("♠"))
                    {
                        string[] Temp = value.ToString().Split(new string[] { "♠" }, StringSplitOptions.None);
                        string Templocation = Common.GetPath(Temp[0], "N").Split(new string[] { ">" }, StringSplitOptions.None)[1];
                        if (Templocation.ToUpper(Common.getculture()) == "FALSE")
                        {
                            value = Resources.Resource.LocationDeleted;
                        }
                        else
                        {
                            value = Templocation + "\\" + Temp[1];
                        }
                    }
                    else
                    {
                        // With no separator the whole value is resolved as a location. The result
                        // of GetPath must contain ">", or indexing [1] throws.
                        value = Common.GetPath(value.ToString(), "N").Split(new string[] { ">" }, StringSplitOptions.None)[1];
                    }
                    btnCopyTo.Text = Convert.ToString(value);
                    hdnCopyTo.Value = Convert.ToString(value1);
                    break;
                case ActionType.MoveFile:
                    // Same display rules as CopyFile, applied to the move editor.
                    if (value == null || value == "")
                    {
                        value = "";
                    }
                    else if (value.ToString().Contains("♠"))
                    {
                        string[] Temp = value.ToString().Split(new string[] { "♠" }, StringSplitOptions.None);
                        string Templocation = Common.GetPath(Temp[0], "N").Split(new string[] { ">" }, StringSplitOptions.None)[1];
                        if (Templocation.ToUpper(Common.getculture()) == "FALSE")
                        {
                            value = Resources.Resource.LocationDeleted;
                        }
                        else
                        {
                            value = Templocation + "\\" + Temp[1];
                        }
                    }
                    else
                    {
                        value = Common.GetPath(value.ToString(), "N").Split(new string[] { ">" }, StringSplitOptions.None)[1];
                    }
                    btnMoveTo.Text = Convert.ToString(value);
                    hdnMoveTo.Value = Convert.ToString(value1);
                    break;
                // Export paths skip the GetPath lookup. "C:\Out♠" shows "C:\Out", and
                // "C:\Out♠Sub♥x" shows "C:\Out\Sub", keeping only the text before the first ♥. A
                // value without ♠ is shown unchanged.
                case ActionType.SetExportTo:
                    if (value == null || value == "")
                    {
                        value = "";
                    }
                    else if (value.ToString().Contains("♠"))
                    {
                        string[] Temp = value.ToString().Split(new string[] { "♠" }, StringSplitOptions.None);
                        if (Temp[1] == "")
                        {
                            value = Temp[0];
                        }
                        else
                        {
                            value = Temp[0] + "\\" + Temp[1].ToString().Split(new string[] { "♥" }, StringSplitOptions.None)[0];
                        }
                    }


                    btnExportTo.Text = Convert.ToString(value);
                    hdnExportTo.Value = Convert.ToString(value1);
                    break;
                case ActionType.SetDocNotes:
                    txtDocNotes.Text = Convert.ToString(value);
                    hdnDocNotes.Value = Convert.ToString(value);
                    break;
                case ActionType.ConvertToPdf:
                    // Convert.ToBoolean accepts a bool or the strings "True" and "False". The next
                    // line calls value.ToString(), so value must not be null here.
                    chkConvertToPdf.Checked = Convert.ToBoolean(value);
                    hdnConvertToPdf.Value = value.ToString();
                    break;
                // Builds the readable index summary. WF_GETINDEXNAMELIST returns comma-separated
                // names for the ids in value, and a result of "-1" or "" leaves the text blank.
                // WF_GETINDEXTYPELIST returns types in the same order. The loop runs once per
                // ♠-separated entry in value1, so both lists need at least that many entries. For
                // example, names "Client,Owner", types "TEXT,USERGROUP" and value1 "ACME♠UR5" give
                // "Client = ACME;Owner = " followed by the FULLNAME found for UR5.
                case ActionType.SetIndex:
                    objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    try
                    {
                    string stringResult = "";
                    // Single quotes are doubled so the text stays inside the SQL string literal.
                    string Result = objDB.cmdExecuteScalar("SELECT DBO.WF_GETINDEXNAMELIST('" + Convert.ToString(value).Replace("'", "''") + "')", false).ToString();
                    if (Result != "-1" && Result != "")
                    {
                        string dataTypes = objDB.cmdExecuteScalar("SELECT DBO.WF_GETINDEXTYPELIST('" + Convert.ToString(value).Replace("'", "''") + "')", false).ToString();
                        string[] IndexNames = Result.Split(new string[] { "," }, StringSplitOptions.None);
                        string[] IndexValues = value1.ToString().Split(new string[] { "♠" }, StringSplitOptions.None);
                        for (int i = 0; i <= IndexValues.Length - 1; i++)
                        {
                            if (dataTypes.Split(new string[] { "," }, StringSplitOptions.None)[i].ToUpper() == "USERGROUP")
                            {
                                string temp = "";
                                // "UR" ids are looked up in USERMASTER and "GR" ids in
                                // GROUPMASTER. Any other prefix leaves temp empty, producing "Name
                                // = ".
                                if (IndexValues[i].StartsWith("UR"))
                                    temp = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + IndexValues[i].Replace("'", "''") + "'", false).ToString();
                                else if (IndexValues[i].StartsWith("GR"))
                                    temp = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + IndexValues[i].Replace("'", "''") + "'", false).ToString();
                                if (i == 0)
                                {
                                    stringResult = IndexNames[i] + " = " + temp;
                                }
                                else
                                {
                                    stringResult = stringResult + ";" + IndexNames[i] + " = " + temp;
                                }
                            }
                            else
                            {
                                if (i == 0)
                                {
                                    stringResult = IndexNames[i] + " = " + IndexValues[i];
                                }
                                else
                                {
                                    stringResult = stringResult + ";" + IndexNames[i] + " = " + IndexValues[i];
                                }
                            }
                        }
                    }
                    // The hidden fields keep the raw inputs even when the name lookup returned
                    // nothing.
                    btnSetIndex.Text = stringResult;
                    hdnSetIndexIDs.Value = Convert.ToString(value);
                    hdnSetIndexValues.Value = Convert.ToString(value1);
                    }
                    finally
                    {
                    // The finally block closes the connection even if a query or the split
                    // indexing throws.
                    objDB.closeConnection();
                    }
                    break;
                case ActionType.SetSection:
                    // Section, security, rename, email template and description store the same
                    // value in the editor and its hidden field.
                    DDLSection.Value = Convert.ToString(value);
                    hdnSection.Value = Convert.ToString(value);
                    break;
                case ActionType.SetSecurity:
                    glkpSecurity.Value = Convert.ToString(value);
                    hdnSecurity.Value = Convert.ToString(value);
                    break;
                case ActionType.SetLink:
                    // Same display rules as CopyFile, applied to the shortcut editor.
                    if (value == null || value == "")
                    {
                        value = "";
                    }
                    else if (value.ToString().Contains("♠"))
                    {
                        string[] Temp = value.ToString().Split(new string[] { "♠" }, StringSplitOptions.None);
                        string Templocation = Common.GetPath(Temp[0], "N").Split(new string[] { ">" }, StringSplitOptions.None)[1];
                        if (Templocation.ToUpper(Common.getculture()) == "FALSE")
                        {
                            value = Resources.Resource.LocationDeleted;
                        }
                        else
                        {
                            value = Templocation + "\\" + Temp[1];
                        }
                    }
                    else
                    {
                        value = Common.GetPath(value.ToString(), "N").Split(new string[] { ">" }, StringSplitOptions.None)[1];
                    }
                    btnShortcut.Text = Convert.ToString(value);
                    hdnShortcut.Value = Convert.ToString(value1);
                    break;
                case ActionType.SetRelation:
                    objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    // WF_GETDOCNAMEPATHLIST is asked for a ';'-separated list. Every "FALSE" in
                    // the result is replaced with the LocationDeleted text, and "-1" or "" clears
                    // the display.
                    string Result2 = objDB.cmdExecuteScalar("SELECT DBO.WF_GETDOCNAMEPATHLIST('" + Convert.ToString(value).Replace("'", "''") + "',';' )", false).ToString();
                    if (Result2 != "-1" && Result2 != "")
                    {
                        btnRelatewith.Text = Result2.Replace("FALSE", Resources.Resource.LocationDeleted);
                    }
                    else
                    {
                        btnRelatewith.Text = "";
                    }
                    hdnRelatewith.Value = Convert.ToString(value);
                    objDB.closeConnection();
                    break;
                case ActionType.RenameFile:
                    btnRename.Text = Convert.ToString(value);
                    hdnRename.Value = Convert.ToString(value);
                    break;
                case ActionType.EmailTemplate:
                    glkpEmailTemplate.Value = Convert.ToString(value);
                    hdnEmailTemplate.Value = Convert.ToString(value);
                    break;
                case ActionType.SetDescription:
                    txtSetDesc.Text = Convert.ToString(value);
                    hdnDesc.Value = Convert.ToString(value);
                    break;
            }
        }
        /// <summary>
        /// Binds the security and email-template lookups whenever their view state entries are
        /// absent. The bound DataTable is then stored in view state, so the DataBinding handlers
        /// can reuse it instead of querying. Exceptions are passed to Common.Error_Display rather
        /// than rethrown.
        /// </summary>
        protected void Page_Init(object sender, EventArgs e)
        {
            try
            {
                if (this.ViewState["gridlookupdata"] == null)
                {
                    DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    DataRow r;
                    // Only templates with TEMPTYPE 'SE' and USERTEMPLATE = 1 are listed.
                    DataTable dtSec = objDB.cmdDataTable("SELECT TEMPLATEID,TEMPNAME,TEMPDESC AS DESCRIPTION  FROM TEMPLATEMASTER WHERE TEMPTYPE = 'SE' AND  USERTEMPLATE = 1");
                    r = dtSec.NewRow();
                    r["TEMPLATEID"] = "<<CLEAR>>";
                    r["TEMPNAME"] = Resources.Resource.ClearSecurity;
                    r["DESCRIPTION"] = Resources.Resource.ClearSecurityDesc;
                    // Each insert goes to index 0, so the final order is the blank row, then the
                    // <<CLEAR>> row, then the templates. A blank selection therefore returns ""
                    // and the clear choice returns "<<CLEAR>>".
                    dtSec.Rows.InsertAt(r, 0);

                    r = dtSec.NewRow();
                    r["TEMPLATEID"] = "";
                    r["TEMPNAME"] = "";
                    r["DESCRIPTION"] = "";
                    dtSec.Rows.InsertAt(r, 0);

                    glkpSecurity.DataSource = dtSec;
                    glkpSecurity.DataBind();
                    // The id column stays as the value source but is hidden in the dropdown grid.
                    glkpSecurity.Columns["TEMPLATEID"].Visible = false;
                    this.ViewState["gridlookupdata"] = glkpSecurity.DataSource;
                    objDB.closeConnection();
                }
                if (this.ViewState["gridlookupdataemail"] == null)
                {
                    DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    DataRow r;
                    DataTable dtEmail = objDB.cmdDataTable("SELECT ID,NAME FROM ET_EMAILTEMPLATE_MASTER");
                    r = dtEmail.NewRow();                                     

                    r["ID"] = "";
                    r["NAME"] = "";
                    // A single blank row goes first so that no template can be chosen; its ID is
                    // "".
                    dtEmail.Rows.InsertAt(r, 0);                    

                    glkpEmailTemplate.DataSource = dtEmail;
                    glkpEmailTemplate.DataBind();
                    glkpEmailTemplate.Columns["ID"].Visible = false;
                    this.ViewState["gridlookupdataemail"] = glkpEmailTemplate.DataSource;
                    objDB.closeConnection();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        protected void Page_Load(object sender, EventArgs e)
        {
            // Each control instance gets a key on its first load, kept in view state, and it is
            // appended to every client-side handler name so that several copies of this control
            // on one page call their own script functions.
            if (this.ViewState["uniqueKey"] == null)
                this.ViewState["uniqueKey"] = Guid.NewGuid().ToString("N");
            uniqueKey = this.ViewState["uniqueKey"].ToString();

            // The client handler names carry this request's key, as the control's script does, so
            // they are set on every load; the flag and section lists only on the first.
            btnCopyTo.ClientSideEvents.ButtonClick = "CopyToButtonClick_" + uniqueKey;
            btnMoveTo.ClientSideEvents.ButtonClick = "CopyToButtonClick_" + uniqueKey;
            btnExportTo.ClientSideEvents.ButtonClick = "CopyToButtonClick_" + uniqueKey;
            btnShortcut.ClientSideEvents.ButtonClick = "CopyToButtonClick_" + uniqueKey;
            btnRelatewith.ClientSideEvents.ButtonClick = "CopyToButtonClick_" + uniqueKey;
            btnSetIndex.ClientSideEvents.ButtonClick = "CopyToButtonClick_" + uniqueKey;
            cbPnlMenu.ClientSideEvents.EndCallback = "cbPnlMenu_OnEndCallback_" + uniqueKey;
            ContextDyamicFields.ClientSideEvents.ItemClick = "ContextMenuItemClick_" + uniqueKey;
            ContextDyamicFields.ClientSideEvents.ItemMouseOver = "ContextMenuMouseover_" + uniqueKey;
            btnRename.ClientSideEvents.ButtonClick = "CopyToButtonClick_" + uniqueKey;
            // The flag and section lists are built only on the first request; on postbacks the
            // combo boxes keep their items through their own state.
            if (!IsPostBack)
            {
                DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                DataTable dtFlag = objDB.cmdDataTable("SELECT FLGNAME,FLAGIMAGEID,FLAGID FROM FLAGMASTER ORDER BY FLGNAME");
                DataColumn NewColumn = new DataColumn("FLGIMGURL", System.Type.GetType("System.String"));
                dtFlag.Columns.Add(NewColumn);
                this.cmbFlag.ShowImageInEditBox = true;
                foreach (DataRow row in dtFlag.Rows)
                {
                    // The image path comes from the flag's image id; for example, FLAGIMAGEID 7
                    // gives "images/Flags/7.png".
                    row["FLGIMGURL"] = "images/Flags/" + row["FLAGIMAGEID"].ToString() + ".png";
                }
                DataRow r;

                r = dtFlag.NewRow();
                r["FLGNAME"] = Resources.Resource.ClearFlag;
                r["FLAGIMAGEID"] = -1;
                r["FLAGID"] = -1;
                r["FLGIMGURL"] = "images/Flags/-1.png";
                // The clear row has FLAGID -1 and the blank row has FLAGID 0. Both are inserted at
                // index 0, so the list runs blank, clear, then flags by name. GetActionValue
                // returns "0", "-1" or a real flag id.
                dtFlag.Rows.InsertAt(r, 0);

                r = dtFlag.NewRow();
                r["FLGNAME"] = "";
                r["FLAGIMAGEID"] = 0;
                r["FLAGID"] = 0;
                r["FLGIMGURL"] = "images/Flags/-1.png";
                dtFlag.Rows.InsertAt(r, 0);

                cmbFlag.TextField = "FLGNAME";
                // FLAGID is the value, so the stored flag is an id while the combo shows FLGNAME.
                cmbFlag.ValueField = "FLAGID";
                cmbFlag.ImageUrlField = "FLGIMGURL";

                cmbFlag.DataSource = dtFlag;
                cmbFlag.DataBind();

                DataTable dt = objDB.cmdDataTable("SELECT DISTINCT SECTIONNAME  FROM SECTION ORDER BY SECTIONNAME");
                r = dt.NewRow();
                r["SECTIONNAME"] = Resources.Resource.ClearSection;
                // Text and value are both SECTIONNAME, so choosing the clear row returns the
                // ClearSection resource text itself as the value.
                dt.Rows.InsertAt(r, 0);
                DDLSection.TextField = "SECTIONNAME";
                DDLSection.ValueField = "SECTIONNAME";
                DDLSection.DataSource = dt;
                DDLSection.DataBind();
                objDB.closeConnection();
                glkpSecurity.GridView.Width = 400;
                glkpEmailTemplate.GridView.Width = 400;
            }
        }

        /// <summary>
        /// When view state holds the stored template table, rebinding uses it instead of a data
        /// source that would otherwise be unset on a postback.
        /// </summary>
        protected void glkpSecurity_DataBinding(object sender, EventArgs e)
        {
            if ((DataTable)this.ViewState["gridlookupdata"] != null)
            {
                glkpSecurity.DataSource = (DataTable)this.ViewState["gridlookupdata"];
            }
        }

        protected void glkpEmailTemplate_DataBinding(object sender, EventArgs e)
        {
            if ((DataTable)this.ViewState["gridlookupdataemail"] != null)
            {
                glkpEmailTemplate.DataSource = (DataTable)this.ViewState["gridlookupdataemail"];
            }
        }

        /// <summary>
        /// Only parameters starting with "INDEXES" are handled; others do nothing. The parameter is
        /// echoed back in cp_JSPROP for the panel's client EndCallback handler.
        /// </summary>
        protected void cbPnlMenu_Callback(object sender, CallbackEventArgsBase e)
        {
            try
            {
                if (e.Parameter.ToString().StartsWith("INDEXES"))
                {
                    UpdateContextMenu();
                    cbPnlMenu.JSProperties["cp_JSPROP"] = e.Parameter;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        #endregion

        /// <summary>
        /// Refills the "Indexes" submenu with one item per property, using
        /// "&lt;&lt;PROPERTYNAME&gt;&gt;" as both text and name. With no PropertyList, it takes
        /// every property linked to any profile; otherwise it takes only those in the listed
        /// profiles. If the menu has no item named "Indexes", the Clear call throws and the error
        /// goes to Common.Error_Display.
        /// </summary>
        public void UpdateContextMenu()
        {
            try
            {
                DevExpress.Web.MenuItem oItemIndexes = null;
                foreach (DevExpress.Web.MenuItem oMenu in ContextDyamicFields.Items)
                {
                    if (oMenu.Name == "Indexes")
                    {
                        oItemIndexes = oMenu;
                        break;
                    }
                }
                oItemIndexes.Items.Clear();
                //-Get Indexes list Start
                DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                DataTable GetIndexes;
                if (hdnPropertyList.Value == "")
                {
                    GetIndexes = objDB.cmdDataTable("SELECT DISTINCT PR.PROPERTYNAME,PR.PROPERTYID FROM PROPERTIES PR, PROFILEPROPERTIES PP WHERE PP.PROPERTYID = PR.PROPERTYID ORDER BY PR.PROPERTYNAME");
                }
                else
                {
                    string strPropertyList = "";
                    if (hdnPropertyList.Value == "")
                    {
                        strPropertyList = "";
                    }
                    else
                    {
                        foreach (string item in hdnPropertyList.Value.Split(new string[] { "," }, StringSplitOptions.None))
                        {
                            // Each comma-separated profile id is trimmed, quote-doubled and
                            // quoted, so "3, 5" becomes "'3','5',". The trailing comma is removed
                            // below before the IN list is built.
                            strPropertyList = strPropertyList + "'" + item.Trim().Replace("'", "''") + "',";
                        }
                        if (strPropertyList.EndsWith(","))
                        {
                            strPropertyList = strPropertyList.Substring(0, strPropertyList.Length - 1);
                        }
                    }
                    GetIndexes = objDB.cmdDataTable("SELECT DISTINCT PR.PROPERTYNAME,PR.PROPERTYID FROM PROPERTIES PR, PROFILEPROPERTIES PP WHERE PP.PROFILEID IN (" + strPropertyList + ") AND PP.PROPERTYID = PR.PROPERTYID ORDER BY PR.PROPERTYNAME");
                }
                // DISTINCT together with ORDER BY gives each property once, in name order.
                for (int i = 0; i <= GetIndexes.Rows.Count - 1; i++)
                {
                    DevExpress.Web.MenuItem mt = new DevExpress.Web.MenuItem();
                    mt.Text = "<<" + GetIndexes.Rows[i]["PROPERTYNAME"].ToString() + ">>";
                    mt.Name = "<<" + GetIndexes.Rows[i]["PROPERTYNAME"].ToString() + ">>";
                    oItemIndexes.Items.Add(mt);
                }
                GetIndexes.Dispose();
                objDB.closeConnection();
                //-Get Indexes list End
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Runs after Page_Load has set uniqueKey, giving each instance's panel a client name such
        /// as "_cbPnlMenu" plus that key.
        /// </summary>
        protected void cbPnlMenu_PreRender(object sender, EventArgs e)
        {
            cbPnlMenu.ClientInstanceName = "_cbPnlMenu" + uniqueKey;
        }

        /// <summary>
        /// The explicit numbers 0 to 13 keep each action's integer value fixed regardless of member
        /// order.
        /// </summary>
        public enum ActionType : int
        {
            SetFlag = 0,
            SetSection = 1,
            SetSecurity = 2,
            CopyFile = 3,
            MoveFile = 4,
            SetExportTo = 5,
            SetLink = 6,
            SetRelation = 7,
            SetDocNotes = 8,
            SetIndex = 9,
            RenameFile = 10,
            EmailTemplate = 11,
            SetDescription = 12,
            ConvertToPdf = 13,
        }
    }
}
