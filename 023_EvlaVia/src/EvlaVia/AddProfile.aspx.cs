/*
 * Creates or edits a profile: an ordered list of assigned properties, each with a default value
 * and a required flag, and, for existing profiles, an optional dependency on another property. The
 * first load reads the property catalogue and, in edit mode, the profile's stored rows, then keeps
 * the working tables across postbacks in ViewState and Session. Later postbacks are routed by
 * tokens in the event argument. Each editing handler first copies the grid editors back into the
 * assigned table so rebinding keeps user input. Saving joins the per-row values into ♠-terminated
 * strings for the ADDPROFILE or UPDATEPROFILE and ADDUPDATEPROFILEPROPMAP stored procedures.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using DevExpress.Web;
using DBOperation;
using System.Data;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web;
using System.Configuration;

namespace EvlaVia
{
    public partial class AddProfile : System.Web.UI.Page
    {
        /// <summary>
        /// Database wrapper created and opened in Page_Load for the current request and closed and
        /// disposed in its finally block. btnAdd_Click (Static value loads), AvlblGrid_Refill and
        /// ValidateName also query through it, so they only work when reached through Page_Load
        /// while the connection is open.
        /// </summary>
        clsSQLDBOperation objDB = null;

        /// <summary>
        /// Applies the culture named by the LNCulture app setting to both formatting and UI
        /// resources before controls load, ignoring user overrides (the false argument). The same
        /// culture drives DateTime.Parse when default dates are saved and the text form of dates
        /// written into string columns, so changing the setting changes which date strings parse.
        /// </summary>
        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }


        /// <summary>
        /// Profile key taken from the ID request value; "-1" selects add mode. Like the other
        /// fields below, it lives for one request only because each request gets a new page
        /// instance, so every handler reloads the tables it needs from ViewState or Session.
        /// </summary>
        string Profileid = null;
        /// <summary>
        /// Properties not yet assigned to the profile, bound to GVAvailIndex and carried in
        /// ViewState under "dtAvlProp"; the handlers keep a property in only one of this table and
        /// the assigned table.
        /// </summary>
        DataTable dtAvlProp = null;
        /// <summary>
        /// Profile mapping rows (MAPID, MAPPEDTO, FORMAT, LOCKED, FORMATNAME) carried in Session
        /// under "dtprofMap"; at save, the MAPIDs present then are compared with the rows loaded
        /// first to find removed mappings.
        /// </summary>
        DataTable dtprofMap = null;
        /// <summary>
        /// Assigned properties in display order, with the schema from PropertyTable, bound to
        /// GVAssignIndex and carried in Session under "dtAsgnProp"; a row's position is its saved
        /// sequence and is also how grid editors are matched to rows.
        /// </summary>
        DataTable dtAsgnProp = null;
        /// <summary>
        /// Value lists for Static properties, one DataTable per property named by its PROPERTYID,
        /// carried in ViewState under "dsStatic" and used to fill the default-value combo of Static
        /// rows.
        /// </summary>
        DataSet dsStatic = null;

        /// <summary>
        /// Runs on every request. The first load builds the working tables; a postback is routed by
        /// the first token found in the event argument, tested in the order REFILL, REFIL_ASG,
        /// BTNREMOVE_CLICK, BTNADD_CLICK, ADDTOEXTERNALTABLE, SAVE_PROFILE. Any exception goes to
        /// Common.Error_Display, and the finally block releases the connection even after the early
        /// returns.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // The login check runs on every request, postbacks included, before the
                // connection is opened.
                Common.CheckUserLogin(false);
                // The connection opened here serves the whole request; the handlers called from
                // the branches below run their queries on it before the finally block closes it.
                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();

                // Only the first request builds the tables; every postback continues from what was
                // stored in ViewState, Session and the hidden field.
                if (!IsPostBack)
                {
                    // Request["ID"] reads the value from the query string or form; if it is absent
                    // the Trim call throws and the outer catch reports the error, so the page
                    // needs an ID on first load.
                    Profileid = Request["ID"].Trim();

                    // Add mode starts from the full catalogue and an empty assigned list.
                    if (Profileid == "-1")  //Add Profiles
                    {
                        dtAvlProp = new DataTable();

                        // The whole property catalogue ordered by name; nothing is assigned yet,
                        // so all of it is available.
                        dtAvlProp = objDB.cmdDataTable("SELECT PROPERTYID,PROPERTYNAME,PROPERTYDESC,DATATYPE,INHERITED,PROPERTYFLAG FROM PROPERTIES ORDER BY PROPERTYNAME");

                        // Creates an empty dtAsgnProp with the grid's columns; it must exist
                        // before it is put into Session, because GVAssignIndex_HtmlRowCreated and
                        // the handlers read it from there.
                        PropertyTable();

                        GVAvailIndex.DataSource = dtAvlProp;
                        // Stored for later postbacks; btnAdd_Click and btnRemove_Click read and
                        // rewrite this entry as properties move between the two grids.
                        ViewState["dtAvlProp"] = dtAvlProp;

                        Session["dtAsgnProp"] = dtAsgnProp;

                        GVAvailIndex.DataBind();

                        dtprofMap = new DataTable();
                        // Create_table_profilepropmap adds its columns to the existing dtprofMap
                        // field, so the table has to be created on the line before.
                        Create_table_profilepropmap();

                        dsStatic = new DataSet();
                        // Adds an unnamed PID/P1/P2 table at index 0; Static property lists are
                        // added later under their own names.
                        create_table_dsstatic();

                        GVAssignIndex.Columns["DEPENDSON"].Visible = false;  // set the "DEPEND ON" column visible property to be  "false". it will be set "true" after addition of relational property.


                        ViewState["dsStatic"] = dsStatic;
                        Session["dtprofMap"] = dtprofMap;
                        // These originals are the baseline the save compares against: assigned
                        // PROPERTYIDs to find added and removed properties, and mapping MAPIDs to
                        // find removed mappings.
                        ViewState["dtAsgnProp_Org"] = dtAsgnProp;
                        ViewState["dtprofMap_Org"] = dtprofMap;

                        // Hidden-field keys shared with the client and later postbacks: PROFILEID
                        // "-1" makes IsIndexRelation return false, PROFILENAME is read by the edit
                        // save, and PROFADDED and PROFRMVD start empty and become comma-separated
                        // PROPERTYID lists kept by btnAdd_Click and btnRemove_Click.
                        hfProfileID.Set("PROFILEID", "-1");
                        hfProfileID.Set("PROFILENAME", "-1");
                        hfProfileID.Set("PROFADDED", "");
                        hfProfileID.Set("PROFRMVD", "");
                        hfProfileID.Set("DEFADDED", "");
                        txtprofname.Focus();
                    

                    }
                    else // Modify Profiles
                    {
                        // Edit mode loads the catalogue whole, then moves the profile's assigned
                        // properties out of it one by one.
                        dtAvlProp = new DataTable();
                        dsStatic = new DataSet();

                        dtAvlProp = objDB.cmdDataTable("SELECT PROPERTYID,PROPERTYNAME,PROPERTYDESC,DATATYPE,INHERITED,PROPERTYFLAG FROM PROPERTIES ORDER BY PROPERTYNAME"); 

                        // One row per assigned property, joining PROFILE, PROFILEPROPERTIES and
                        // PROPERTIES and ordered by SEQUENCE, so the assigned grid starts in saved
                        // order. Single quotes in the ID are doubled before it is placed in the
                        // SQL text.
                        DataSet dsAsgnInd = objDB.cmdDataset("SELECT PROFILE.PROFILEID,PROFILE.PROFILENAME,PROFILE.ISLIVE,PROFILE.PROFILEDESC,PROFILEPROPERTIES.PROFILEID,PROFILEPROPERTIES.PROPERTYID,PROFILEPROPERTIES.REQUIREDFIELD,PROFILEPROPERTIES.DEFAULTVALUE,"
                            + "PROPERTIES.PROPERTYID,PROPERTIES.PROPERTYNAME,PROPERTIES.PROPERTYDESC,PROPERTIES.DATATYPE, PROPERTIES.INHERITED, PROPERTIES.PROPERTYFLAG "
                            + "FROM PROFILE,PROPERTIES,PROFILEPROPERTIES WHERE (PROFILE.PROFILEID='" + Profileid.Replace("'", "''") + "') AND (PROFILEPROPERTIES.PROFILEID='" + Profileid.Replace("'", "''") + "') AND (PROFILEPROPERTIES.PROPERTYID=PROPERTIES.PROPERTYID)ORDER BY PROFILEPROPERTIES.SEQUENCE");
                        // A profile with no indexes has no joined rows; its own row is then read from PROFILE.
                        DataTable dtHdr = dsAsgnInd.Tables[0].Rows.Count > 0 ? dsAsgnInd.Tables[0] : Common.Query("SELECT PROFILEID,PROFILENAME,ISLIVE,PROFILEDESC FROM PROFILE WHERE PROFILEID=@p0", Profileid);


                        // Recreates dtAsgnProp empty before the loop below appends the profile's
                        // rows.
                        PropertyTable();

                        // Name and description come from dtHdr, which holds the profile row even
                        // when no properties are assigned.
                        txtprofname.Text = dtHdr.Rows[0]["PROFILENAME"].ToString();
                        txtDesc.Text = dtHdr.Rows[0]["PROFILEDESC"].ToString();



                        hfProfileID.Set("PROFILEID", dtHdr.Rows[0]["PROFILEID"].ToString());
                        hfProfileID.Set("PROFILENAME", dtHdr.Rows[0]["PROFILENAME"].ToString());
                        hfProfileID.Set("PROFADDED", "");
                        hfProfileID.Set("PROFRMVD", "");
                        hfProfileID.Set("DEFADDED", "");
                        // Stored upper-cased; the update path compares it to "TRUE" to set
                        // ISLIVEPROF.
                        hfProfileID.Set("ISLIVE", dtHdr.Rows[0]["ISLIVE"].ToString().ToUpperInvariant());

                        // Copies each joined row into the assigned table, takes it out of the
                        // available list and, for Static properties, loads its value list.
                        foreach (DataRow dren in dsAsgnInd.Tables[0].Rows)
                        {
                            DataRow drAssigned = dtAsgnProp.NewRow();
                            drAssigned["PROPERTYID"] = dren["PROPERTYID"];
                            drAssigned["PROPERTYNAME"] = dren["PROPERTYNAME"];
                            drAssigned["DESCRIPTION"] = dren["PROPERTYDESC"];
                            drAssigned["DATATYPE"] = dren["DATATYPE"];
                            drAssigned["REQUIREDFIELD"] = dren["REQUIREDFIELD"];
                            // Only DATE values are reparsed: Common.formatdate turns the stored
                            // text into a DateTime and its date part is written into the string
                            // DEFAULTVALUE column; an empty stored default leaves the cell DBNull.
                            if (dren["DATATYPE"].ToString().ToUpper() == "DATE")
                            {
                                if (dren["DEFAULTVALUE"].ToString() != null && dren["DEFAULTVALUE"].ToString() != "")
                                {
                                    drAssigned["DEFAULTVALUE"] = Common.formatdate(dren["DEFAULTVALUE"].ToString()).Date;
                                }
                            }
                            else
                            {
                                drAssigned["DEFAULTVALUE"] = dren["DEFAULTVALUE"];
                            }
                            drAssigned["INHERITED"] = dren["INHERITED"];
                            drAssigned["PROPERTYFLAG"] = dren["PROPERTYFLAG"];

                            dtAsgnProp.Rows.Add(drAssigned);

                            // Keeps the two grids disjoint: a property assigned to the profile is
                            // removed from the available table. Only the first match is removed.
                            DataRow[] dr = dtAvlProp.Select("PROPERTYID='" + dren["PROPERTYID"].ToString() + "'", "PROPERTYID ASC");
                            if (dr.Length != 0)
                            {
                                dtAvlProp.Rows.Remove(dr[0]);
                                dtAvlProp.AcceptChanges();
                            }


                            // The type test here is case-sensitive and matches only "Static".
                            if (dren["DATATYPE"].ToString() == "Static")
                            {
                                DataTable dtStatic = objDB.cmdDataTable("SELECT PID, PROPERTYVALUE P1, PROPERTYVALUE P2 FROM PROPERTYVALUE WHERE PROPERTYID ='" + dren["PROPERTYID"].ToString().Replace("'", "''") + "' ORDER BY PROPERTYVALUE");
                                // A blank row with PID "-8" is put first so the default-value
                                // combo can show no choice; P1 and P2 both hold PROPERTYVALUE, so
                                // the combo's text and value are the same string.
                                DataRow drwStatic = dtStatic.NewRow();
                                drwStatic["PID"] = "-8";
                                drwStatic["P1"] = "";
                                drwStatic["P2"] = "";
                                dtStatic.Rows.InsertAt(drwStatic, 0);
                                // Named by PROPERTYID so GVAssignIndex_HtmlRowCreated can fetch it
                                // with dsStatic.Tables[propertyid] and btnRemove_Click can drop it
                                // by the same key.
                                dtStatic.TableName = dren["PROPERTYID"].ToString();
                                dsStatic.Tables.Add(dtStatic);
                            }
                            // Rewrites ISLIVE from each joined row; all of them belong to the same
                            // profile as the header row.
                            hfProfileID.Set("ISLIVE", dren["ISLIVE"].ToString().ToUpperInvariant());
                        }

                        dtprofMap = new DataTable();
                        Create_table_profilepropmap();
                        // The query result replaces the table built on the line before, so the
                        // mapping columns are those of this SELECT. The MAPIDs loaded here become
                        // the baseline for finding removed mappings at save.
                        dtprofMap = objDB.cmdDataTable("SELECT MAPID, PROFILEID, MAPPEDTO, FORMAT, LOCKED, FORMATNAME FROM PROFILEPROPMAPPING WHERE PROFILEID='" + dtHdr.Rows[0]["PROFILEID"].ToString().Replace("'", "''") + "'");


                        // Loads this profile's external link rows with INDEXRELATION '1'.
                        // INDEXTYPE=1 in the select list is the alias = expression form, so each
                        // returned row carries a constant INDEXTYPE of 1. The table goes to
                        // ViewState and is later edited by AddToExternalTable, read by
                        // IsIndexRelation and sent with the update.
                        DataTable dt_exttable = objDB.cmdDataTable("SELECT ID,PROFILEID,PROPERTYIDS,DEPENDENTON,QUERY,LOOKUP,INDEXTYPE=1, DSNNAME,COLUMN_LIST,INDEXRELATION FROM EXT_PROFILE_DETAIL WHERE PROFILEID= '" + Profileid.Replace("'", "''") + "' AND INDEXRELATION='1'");
                        // mark external as external for assigned properties from db

                        if (dt_exttable.Rows.Count > 0)
                        {
                            // Runs only when link rows exist; otherwise EXTERNALID and DEPENDSON
                            // stay DBNull, which later reads as "" through ToString. Each row is
                            // reset to "" before the scan so a property with no match ends up
                            // unlinked. Example: a link row with PROPERTYIDS "P3,P9" links both P3
                            // and P9 to that row's ID.
                            for (int k = 0; k <= dtAsgnProp.Rows.Count - 1; k++)
                            {
                                dtAsgnProp.Rows[k]["EXTERNALID"] = "";

                                for (int j = 0; j <= dt_exttable.Rows.Count - 1; j++)
                                {
                                    // A property is linked when its ID is one of the
                                    // comma-separated PROPERTYIDS. The bit
                                    // column's ToString is compared to "True". If several rows
                                    // match, the last one wins.
                                    if (dt_exttable.Rows[j]["PROPERTYIDS"].ToString().Split(',').Contains(dtAsgnProp.Rows[k]["PROPERTYID"].ToString()) && dt_exttable.Rows[j]["INDEXRELATION"].ToString() == "True")
                                    {
                                        dtAsgnProp.Rows[k]["EXTERNALID"] = dt_exttable.Rows[j]["ID"].ToString();
                                        dtAsgnProp.Rows[k]["DEPENDSON"] = dt_exttable.Rows[j]["DEPENDENTON"].ToString();
                                    }
                                }
                            }
                        }

                        // These entries carry edit state to later postbacks; AddToExternalTable
                        // and IsIndexRelation rely on dt_exttable, which is loaded here only in
                        // edit mode.
                        ViewState["dsStatic"] = dsStatic;
                        ViewState["dtAvlProp"] = dtAvlProp;
                        ViewState["dt_exttable"] = dt_exttable;




                        Session["dtprofMap"] = dtprofMap;
                        Session["dtAsgnProp"] = dtAsgnProp;
                        // Baselines for the save: the assigned list and mapping rows as read from
                        // the database.
                        ViewState["dtAsgnProp_Org"] = dtAsgnProp;
                        ViewState["dtprofMap_Org"] = dtprofMap;

                        GVAvailIndex.DataSource = dtAvlProp;
                        GVAvailIndex.DataBind();

                        // Binding raises GVAssignIndex_HtmlRowCreated for each row, which picks
                        // the editor for the row's data type and fills it from Session, so the
                        // Session entry above must be set first.
                        GVAssignIndex.DataSource = dtAsgnProp;
                        GVAssignIndex.DataBind();
                        txtprofname.Focus();
                    }
                }
                else if (Request[postEventArgumentID].Contains("REFILL"))
                {
                    // Argument shape is "REFILL,<property name>"; only the text up to the next
                    // comma is used. Example: "REFILL,Invoice No" gives "Invoice No".
                    string strval = Request[postEventArgumentID].Split(',')[1].ToString();
                    // Reloads the catalogue from the database, minus assigned properties, and
                    // rebinds the available grid, so the named property can be found even if it
                    // did not exist when the page first loaded.
                    AvlblGrid_Refill();
                    // Name lookup with single quotes doubled for the filter syntax; when no row
                    // has that name, nothing is selected.
                    DataRow[] dr = ((DataTable)ViewState["dtAvlProp"]).Select("PROPERTYNAME='" + strval.Replace("'", "''") + "'");
                    if (dr.Count() > 0)
                    {
                        GVAvailIndex.Selection.UnselectAll();
                        // Finds the row's visible index by its PROPERTYID key, then makes it the
                        // only selected row, focuses it and scrolls it into view on the client.
                        int i = ((ASPxGridBase)GVAvailIndex).FindVisibleIndexByKeyValue(dr[0]["PROPERTYID"].ToString());
                        GVAvailIndex.Selection.UnselectAll();
                        GVAvailIndex.Selection.SelectRow(i);
                        GVAvailIndex.FocusedRowIndex = i;
                        ((ASPxGridBase)GVAvailIndex).ScrollToVisibleIndexOnClient = i;
                    }
                }
                else if (Request[postEventArgumentID].Contains("REFIL_ASG"))
                {
                    // Argument shape is "REFIL_ASG,<PROPERTYID>". The loop first writes the
                    // current editor values back into dtAsgnProp so rebinding does not lose them;
                    // then the property's catalogue fields are reloaded into its assigned row.
                    dtAsgnProp = (DataTable)Session["dtAsgnProp"];
                    string strprop = Request[postEventArgumentID].Split(',')[1].ToString();
                    ASPxCheckBox chkboxreq;
                    ASPxComboBox cmbboxdepndprop;
                    GridViewDataColumn col_reqfld = (GridViewDataColumn)GVAssignIndex.Columns["REQUIREDFIELD"];
                    GridViewDataColumn col_defVal = (GridViewDataColumn)GVAssignIndex.Columns["DEFAULTVALUE"];
                    GridViewDataColumn col_dependProp = (GridViewDataColumn)GVAssignIndex.Columns["DEPENDSON"];
                    // Grid row i is written into table row i, so this relies on the grid showing
                    // dtAsgnProp rows in table order; the same pattern appears in btnAdd_Click,
                    // btnRemove_Click, btnUp_Click and btnDown_Click.
                    for (Int16 i = 0; i < GVAssignIndex.VisibleRowCount; i++)
                    {
                        chkboxreq = (ASPxCheckBox)GVAssignIndex.FindRowCellTemplateControl(i, col_reqfld, "chkrqd");
                        cmbboxdepndprop = (ASPxComboBox)GVAssignIndex.FindRowCellTemplateControl(i, col_dependProp, "cmbdependson");

                        object objstatic;
                        // The template editor read depends on the row's DATATYPE: dtval for DATE,
                        // spnval for NUMERIC, cmbval for STATIC, cmbvalusergroup for USERGROUP and
                        // txtVal for anything else. A null editor value is stored as "".
                        if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpper() == "DATE")
                        {
                            objstatic = ((ASPxDateEdit)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "dtval")).Value;
                        }
                        else if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpperInvariant() == "NUMERIC")
                        {
                            objstatic = ((ASPxSpinEdit)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "spnval")).Value;
                        }
                        else if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpperInvariant() == "STATIC")
                        {
                            objstatic = ((ASPxComboBox)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "cmbval")).Value;
                        }
                        else if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpperInvariant() == "USERGROUP")
                        {
                            objstatic = ((ASPxComboBox)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "cmbvalusergroup")).Value;
                        }
                        else
                        {
                            objstatic = ((ASPxTextBox)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "txtVal")).Value;
                        }

                        if (objstatic == null)
                        {
                            dtAsgnProp.Rows[i]["DEFAULTVALUE"] = "";
                        }
                        else
                        {
                            dtAsgnProp.Rows[i]["DEFAULTVALUE"] = objstatic;
                        }

                        if (chkboxreq.Checked)
                        {
                            dtAsgnProp.Rows[i]["REQUIREDFIELD"] = true;
                        }
                        else
                        {
                            dtAsgnProp.Rows[i]["REQUIREDFIELD"] = false;
                        }
                        // The dependency combo value is copied back only when its template control
                        // is found for the row.
                        if (cmbboxdepndprop != null)
                            dtAsgnProp.Rows[i]["DEPENDSON"] = cmbboxdepndprop.Value;

                    }

                    // Reloads one property from the catalogue. If it is assigned, its name,
                    // description, type, inherited flag and property flag in the assigned row are
                    // replaced, while the default, required flag and dependency stay as read from
                    // the editors.
                    DataTable dr = objDB.cmdDataTable("SELECT PROPERTYID,PROPERTYNAME, PROPERTYDESC,DATATYPE ,PROPERTYFLAG,INHERITED FROM PROPERTIES WHERE PROPERTYID='" + strprop.Replace("'", "''") + "'");
                    if (dr.Rows.Count > 0)
                    {
                        DataRow[] drassigned = dtAsgnProp.Select("PROPERTYID='" + strprop.Replace("'", "''") + "'");
                        if (drassigned.Count() > 0)
                        {
                            drassigned[0]["PROPERTYNAME"] = dr.Rows[0]["PROPERTYNAME"].ToString();
                            drassigned[0]["DESCRIPTION"] = dr.Rows[0]["PROPERTYDESC"].ToString();
                            drassigned[0]["DATATYPE"] = dr.Rows[0]["DATATYPE"].ToString();
                            drassigned[0]["INHERITED"] = dr.Rows[0]["INHERITED"].ToString();
                            drassigned[0]["PROPERTYFLAG"] = dr.Rows[0]["PROPERTYFLAG"].ToString();
                        }
                        dtAsgnProp.AcceptChanges();
                    }

                    Session["dtAsgnProp"] = dtAsgnProp;

                    GVAssignIndex.DataSource = dtAsgnProp;

                    GVAssignIndex.DataBind();
                    // Keeps the focused row selected after rebinding.
                    GVAssignIndex.Selection.SelectRow(GVAssignIndex.FocusedRowIndex);
                }

                else if (Request[postEventArgumentID].Contains("BTNREMOVE_CLICK"))
                {
                    // btnRemove_Click returns "OK", "FALSE" after a reported exception, or a
                    // message when a selected property is still used in a mapping FORMAT; only
                    // that message is passed to the client disp_Error_msg function.
                    string val = btnRemove_Click();
                    if (val != "OK" && val != "FALSE")
                    {
                        ScriptManager.RegisterStartupScript(this, this.GetType(), "", "window.disp_Error_msg('" + val + "');", true);
                        return;
                    }
                }

                else if (Request[postEventArgumentID].Contains("BTNADD_CLICK"))
                {
                    // Moves the properties selected in the available grid into the assigned list.
                    btnAdd_Click();
                }

                else if (Request[postEventArgumentID].Contains("ADDTOEXTERNALTABLE"))
                {
                    // Argument shape is "...#<dependency PROPERTYID>#<external ID>|<master
                    // PROPERTYID>". The last part matches the cp_values property that
                    // GVAssignIndex_HtmlRowCreated puts on the dependency combo. Example:
                    // "ADDTOEXTERNALTABLE#P7#-1|P3" gives eID "-1", depenpropid "P7" and
                    // masterpropid "P3".
                    Profileid = Request["ID"].Trim();
                    string[] list = Request[postEventArgumentID].Split(new char[]{'#'});
                    string eID = list[2].Split('|')[0];
                    string depenpropid = list[1];

                    string masterpropid = list[2].Split('|')[1];

                    // Changes only the ViewState copy of the link table; nothing reaches the
                    // database until SAVE_PROFILE, and the returned ID is not used here.
                    AddToExternalTable(eID, masterpropid, depenpropid, Profileid);
                }

                else if (Request[postEventArgumentID].Contains("SAVE_PROFILE"))
                {
                    // Accumulators for the ♠-joined strings sent to the stored procedures. MAPID2
                    // collects removed MAPIDs in the edit path.
                    string MAPPEDTO = "";
                    string FORMAT = "";
                    string MAPID1 = "";
                    string LOCKED1 = "";
                    string MAPID2 = "";
                    string BLNFLUP = "";
                    string Profile_propertyIDS = "";
                    string Prop_defaultValues = "";
                    string Prop_reqflds = "";
                    string Prop_seq = "";
                    string MAP_ID = "";
                    string FORMATNAME1 = "";


                    // The argument is split on commas; a part starting with "ADD" sets BLNFLUP to
                    // the rest of that part. Example: "SAVE_PROFILE,ADDtrue" gives BLNFLUP "true",
                    // which the update path sends as "1".
                    string[] arrprocess = Request[postEventArgumentID].Split(',');
                    foreach (string str in arrprocess)
                    {
                        string cleanString = str.Replace(",", "");
                        if (cleanString.StartsWith("RMV"))
                        {
                            string propScriptvalues = cleanString.Substring(3);
                        }
                        else if (cleanString.StartsWith("ADD"))
                        {
                            BLNFLUP = cleanString.Substring(3); //ADD prefix is 3 characters

                        }
                    }

                    Profileid = Request["ID"].ToString();

                    // Current mapping rows from Session against the rows loaded on first display
                    // from ViewState; only their MAPIDs are compared.
                    dtprofMap = (DataTable)Session["dtprofMap"];
                    DataTable dtprofMapOrg = (DataTable)ViewState["dtprofMap_Org"];

                    ArrayList arrlProfMapIdOrg = new ArrayList();
                    ArrayList arrlProfMapId = new ArrayList();
                    ArrayList arrlRemMapId = new ArrayList();


                    // Builds five parallel ♠-separated lists in mapping-row order, so the k-th
                    // entry of MAPPEDTO, FORMAT, FORMATNAME, MAPID1 and LOCKED1 describes the same
                    // row. Example: two rows with MAPIDs m1 and m2 give MAPID1 "m1♠m2". LOCKED
                    // values are the Boolean text "True" or "False".
                    foreach (DataRow dr in dtprofMap.Rows)
                    {
                        arrlProfMapId.Add(dr["MAPID"]);

                        //MAPPEDTO

                        if (MAPPEDTO == "")
                        {
                            MAPPEDTO = dr["MAPPEDTO"].ToString();
                        }
                        else
                        {
                            MAPPEDTO = MAPPEDTO + "♠" + dr["MAPPEDTO"].ToString();
                        }

                        //FORMAT
                        if (FORMAT == "")
                        {
                            FORMAT = dr["FORMAT"].ToString();
                        }
                        else
                        {
                            FORMAT = FORMAT + "♠" + dr["FORMAT"].ToString();
                        }

                        //FORMATNAME
                        if (FORMATNAME1 == "")
                        {
                            FORMATNAME1 = dr["FORMATNAME"].ToString();
                        }
                        else
                        {
                            FORMATNAME1 = FORMATNAME1 + "♠" + dr["FORMATNAME"].ToString();
                        }

                        //MAPID1
                        if (MAPID1 == "")
                        {
                            MAPID1 = dr["MAPID"].ToString();
                        }
                        else
                        {
                            MAPID1 = MAPID1 + "♠" + dr["MAPID"].ToString();
                        }
                        //LOCKED1
                        if (LOCKED1 == "")
                        {
                            LOCKED1 = dr["LOCKED"].ToString();
                        }
                        else
                        {
                            LOCKED1 = LOCKED1 + "♠" + dr["LOCKED"].ToString();

                        }
                    }


                    //arrlProfMapIdOrg processing
                    foreach (DataRow dr in dtprofMapOrg.Rows)
                    {
                        arrlProfMapIdOrg.Add(dr["MAPID"]);
                    }

                    // for the mapid removed




                    arrlProfMapIdOrg.Sort();
                    // Both lists are sorted so BinarySearch can be used; a baseline MAPID not
                    // found in the current list is a removed mapping. Example: baseline [m1, m2,
                    // m3] and current [m1, m3] give arrlRemMapId [m2].
                    arrlProfMapId.Sort();


                    for (Int16 i = 0; i <= arrlProfMapIdOrg.Count - 1; i++)
                    {
                        if (arrlProfMapId.BinarySearch(arrlProfMapIdOrg[i]) < 0)
                        {
                            arrlRemMapId.Add(arrlProfMapIdOrg[i]);
                        }
                    }



                    // Add path: the new profile is passed to ADDPROFILE with ID "-1".
                    if (Profileid == "-1") //Add Profile
                    {
                        // Any result other than "-1" is the duplicate-name message, which is shown
                        // on the client and ends the request.
                        string duplicate = ValidateName("-1");    //"-1"
                        if (duplicate != "-1")
                        {
                            ScriptManager.RegisterStartupScript(this, this.GetType(), "", "window.disp_Error_msg('" + duplicate + "');", true);
                            return;
                        }



                        // Parameter names and values are matched by position, so each
                        // strValues.Add must follow the order of strParameters.Add; this path adds
                        // 22 of each.
                        ArrayList strParameters = new ArrayList();
                        ArrayList strValues = new ArrayList();

                        strParameters.Add("PFID");
                        strParameters.Add("PFNAME");
                        strParameters.Add("PFDESC");
                        strParameters.Add("PRID");
                        strParameters.Add("PRVAL");
                        strParameters.Add("PRREQ");
                        strParameters.Add("PRSEQ");

                        strParameters.Add("ISEXTERNAL");
                        strParameters.Add("EXPROID");
                        strParameters.Add("EXDEPENDENTON");
                        strParameters.Add("EXQUERY");
                        strParameters.Add("EXLOOKUP");
                        strParameters.Add("DSNNAME");
                        strParameters.Add("COLNAME");


                        strParameters.Add("MAPPEDTO");
                        strParameters.Add("FORMAT");
                        strParameters.Add("FORMATNAME");
                        strParameters.Add("MAPID");
                        strParameters.Add("LOCKED");
                        strParameters.Add("MAPIDREMOVE");



                        strValues.Add("-1");
                        strValues.Add(txtprofname.Text.Trim());
                        strValues.Add(txtDesc.Text.Trim());

                        // One entry per visible assigned row in grid order; Prop_seq holds the
                        // 1-based position, so three rows give "1♠2♠3" before the terminator
                        // below.
                        for (Int16 i = 0; i < GVAssignIndex.VisibleRowCount; i++)
                        {
                            ASPxCheckBox chkboxreq = (ASPxCheckBox)GVAssignIndex.FindRowCellTemplateControl(i, (GridViewDataColumn)GVAssignIndex.Columns["REQUIREDFIELD"], "chkrqd");
                            object objstatic;
                            // Same DATATYPE-to-editor choice as in the REFIL_ASG branch.
                            if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpper() == "DATE")
                            {
                                objstatic = ((ASPxDateEdit)GVAssignIndex.FindRowCellTemplateControl(i, (GridViewDataColumn)GVAssignIndex.Columns["DEFAULTVALUE"], "dtval")).Value;
                            }
                            else if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpperInvariant() == "NUMERIC")
                            {
                                objstatic = ((ASPxSpinEdit)GVAssignIndex.FindRowCellTemplateControl(i, (GridViewDataColumn)GVAssignIndex.Columns["DEFAULTVALUE"], "spnval")).Value;
                            }
                            else if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpperInvariant() == "STATIC")
                            {
                                objstatic = ((ASPxComboBox)GVAssignIndex.FindRowCellTemplateControl(i, (GridViewDataColumn)GVAssignIndex.Columns["DEFAULTVALUE"], "cmbval")).Value;
                            }
                            else if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpperInvariant() == "USERGROUP")
                            {
                                objstatic = ((ASPxComboBox)GVAssignIndex.FindRowCellTemplateControl(i, (GridViewDataColumn)GVAssignIndex.Columns["DEFAULTVALUE"], "cmbvalusergroup")).Value;
                            }
                            else
                            {
                                objstatic = ((ASPxTextBox)GVAssignIndex.FindRowCellTemplateControl(i, (GridViewDataColumn)GVAssignIndex.Columns["DEFAULTVALUE"], "txtVal")).Value;
                            }

                            // The first row starts each list and later rows append ♠ and their
                            // value, so entry k of every list refers to the same row.
                            if (i == 0)
                            {
                                Prop_seq = (i + 1).ToString();
                                Profile_propertyIDS = GVAssignIndex.GetRowValues(i, "PROPERTYID").ToString();
                                if (objstatic == null)
                                {
                                    Prop_defaultValues = "";
                                }
                                else
                                {
                                    if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpper() != "DATE")
                                    {
                                        if (objstatic == null)
                                        {
                                            Prop_defaultValues = "";
                                        }
                                        else
                                        {
                                            Prop_defaultValues = objstatic.ToString();
                                            Prop_defaultValues = Prop_defaultValues.Trim();
                                        }
                                    }
                                    else
                                    {
                                        if (objstatic == null)
                                        {
                                            Prop_defaultValues = "";
                                        }
                                        else
                                        {
                                            DateTime dt;
                                            dt = new DateTime();
                                            // Parsed with the thread culture set in
                                            // InitializeCulture and rewritten as MM/dd/yyyy with
                                            // zero padding. Example: month 3 and day 5 give
                                            // "03/05/" followed by the year.
                                            dt = DateTime.Parse(objstatic.ToString().Trim());
                                            string Mon = dt.Month.ToString();
                                            string yr = dt.Year.ToString();
                                            string dyte = dt.Day.ToString();
                                            if (dt.Month < 10)
                                            {
                                                Mon = "0" + dt.Month.ToString();
                                            }
                                            if (dt.Day < 10)
                                            {
                                                dyte = "0" + dt.Day.ToString();
                                            }
                                            Prop_defaultValues = Mon + '/' + dyte + '/' + yr;
                                        }

                                    }
                                }
                                // The required flag is sent as "1" or "0" from the row's check
                                // box.
                                if (chkboxreq.Checked == true)
                                {
                                    Prop_reqflds = "1";
                                }
                                else
                                {
                                    Prop_reqflds = "0";
                                }

                            }
                            else
                            {
                                // A null editor value still appends ♠, so the lists stay aligned
                                // with an empty entry for that row.
                                Prop_seq = Prop_seq + '♠' + (i + 1).ToString();
                                Profile_propertyIDS = Profile_propertyIDS + '♠' + GVAssignIndex.GetRowValues(i, "PROPERTYID").ToString();
                                if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpper() != "DATE")
                                {
                                    if (objstatic == null)
                                    {
                                        Prop_defaultValues = Prop_defaultValues + '♠';
                                    }
                                    else
                                    {
                                        Prop_defaultValues = Prop_defaultValues + '♠' + objstatic.ToString().Trim();
                                    }
                                }
                                else
                                {
                                    if (objstatic == null)
                                    {
                                        Prop_defaultValues = Prop_defaultValues + '♠';
                                    }
                                    else
                                    {
                                        DateTime dt1;
                                        dt1 = new DateTime();
                                        dt1 = DateTime.Parse(objstatic.ToString().Trim());
                                        string Mon = dt1.Month.ToString();
                                        string yr = dt1.Year.ToString();
                                        string dyte = dt1.Day.ToString();
                                        if (dt1.Month < 10)
                                        {
                                            Mon = "0" + dt1.Month.ToString();
                                        }
                                        if (dt1.Day < 10)
                                        {
                                            dyte = "0" + dt1.Day.ToString();
                                        }
                                        Prop_defaultValues = Prop_defaultValues + '♠' + Mon + '/' + dyte + '/' + yr;
                                    }
                                }
                                if (chkboxreq.Checked == true)
                                {
                                    Prop_reqflds = Prop_reqflds + '♠' + '1';
                                }
                                else
                                {
                                    Prop_reqflds = Prop_reqflds + '♠' + '0';
                                }

                            }
                        }
                        // Each list is ♠-terminated, so n rows give n separators; with no assigned
                        // rows each list is just "♠".
                        Profile_propertyIDS = Profile_propertyIDS + '♠';
                        Prop_defaultValues = Prop_defaultValues + '♠';
                        Prop_reqflds = Prop_reqflds + '♠';
                        Prop_seq = Prop_seq + '♠';

                        strValues.Add(Profile_propertyIDS);
                        strValues.Add(Prop_defaultValues);
                        strValues.Add(Prop_reqflds);
                        strValues.Add(Prop_seq);
                        // A new profile has no external link rows: ISEXTERNAL gets "" and the
                        // other six external parameters get DBNull.
                        strValues.Add("");//external profile
                        strValues.Add(DBNull.Value);
                        strValues.Add(DBNull.Value);
                        strValues.Add(DBNull.Value);
                        strValues.Add(DBNull.Value);
                        strValues.Add(DBNull.Value);
                        strValues.Add(DBNull.Value);


                        // The mapping strings start as "" and are only appended to, so their
                        // ♠-terminated text is what gets sent; with no mapping rows each is "♠".
                        // MAPID2 is not filled in this path, so MAPIDREMOVE is "♠".
                        if (MAPPEDTO == null)
                        {
                            strValues.Add(DBNull.Value);
                        }
                        else
                        {
                            strValues.Add(MAPPEDTO + '♠');
                        }

                        if (FORMAT == null)
                        {
                            strValues.Add(DBNull.Value);
                        }
                        else
                        {
                            strValues.Add(FORMAT + '♠');
                        }

                        if (FORMATNAME1 == null)
                        {
                            strValues.Add(DBNull.Value);
                        }
                        else
                        {
                            strValues.Add(FORMATNAME1 + '♠');
                        }

                        if (MAPID1 == null)
                        {
                            strValues.Add(DBNull.Value);

                        }
                        else
                        {
                            strValues.Add(MAPID1 + '♠');
                        }

                        if (LOCKED1 == null)
                        {
                            strValues.Add(DBNull.Value);

                        }
                        else
                        {
                            strValues.Add(LOCKED1 + '♠');
                        }

                        if (MAPID2 == null)
                        {
                            strValues.Add(DBNull.Value);
                        }
                        else
                        {
                            strValues.Add(MAPID2 + '♠');
                        }

                        // A new profile is saved as not live and without index relation.
                        strParameters.Add("ISLIVEPROF");
                        strValues.Add(false);

                        strParameters.Add("INDEXRELATION");
                        strValues.Add(false);

                        objDB.storeProcedureNonQuery("ADDPROFILE", strParameters, strValues);
                        // Registered only after ADDPROFILE returns without an exception.
                        ScriptManager.RegisterStartupScript(this, this.GetType(), "", "Win_Close_Refresh();", true);

                    }
                    else   // Edit Profile
                    {


                        //******************* to remove the unwanted request of saving on load of email profile with removing properties

                        ArrayList arrBeforeSave = new ArrayList();
                        // Lists for the assigned PROPERTYIDs before and after editing and for
                        // their differences.
                        ArrayList arrAfterSave = new ArrayList();
                        ArrayList arrAfterSaveAdded = new ArrayList();
                        ArrayList arrAfterSaveRmVD = new ArrayList();



                        // The name stored on first load, not the text box value; the check below
                        // returns without saving and without any message.
                        string Prof_Name = ((ASPxHiddenField)hfProfileID).Get("PROFILENAME").ToString();
                        if (Prof_Name == "Email" && txtprofname.Text.Trim() != Prof_Name) //if the name is Email  and email profile is got selected this If line will get hit and stop the profile to save here
                        {
                            return;
                        }

                        // Baseline assigned table from ViewState against the current one from
                        // Session.
                        DataTable dtAsnPropOrg = (DataTable)ViewState["dtAsgnProp_Org"];
                        DataTable dtAsnProp = (DataTable)Session["dtAsgnProp"];

                        foreach (DataRow dr in dtAsnPropOrg.Rows)    //loads all values of the propertyid from the Org
                        {
                            arrBeforeSave.Add(dr["PROPERTYID"].ToString());
                        }
                        foreach (DataRow dr in dtAsnProp.Rows)    //loads all values of the propertyid from the session
                        {
                            arrAfterSave.Add(dr["PROPERTYID"].ToString());
                        }


                        // Sorted so BinarySearch can be used. Example: before [A, B, C] and after
                        // [A, C, D] give added [D] and removed [B].
                        arrBeforeSave.Sort();
                        arrAfterSave.Sort();

                        ///for the properties added 
                        int j;
                        j = 0;

                        for (; j < arrAfterSave.Count; j++)
                        {
                            if (arrBeforeSave.BinarySearch(arrAfterSave[j]) < 0)
                            {
                                arrAfterSaveAdded.Add(arrAfterSave[j]);
                            }
                        }
                        ///for the properties removed
                        j = 0;
                        for (; j < arrBeforeSave.Count; j++)
                        {
                            if (arrAfterSave.BinarySearch(arrBeforeSave[j]) < 0)
                            {
                                arrAfterSaveRmVD.Add(arrBeforeSave[j]);
                            }
                        }

                        // For the profile stored as "Email", removing any of CC, From Email, From
                        // Name, Received, Subject or To blocks the save. The single-removal branch
                        // and the loop give the same format: names quoted and joined with ", ",
                        // such as "'CC', 'To'", reported through the client showerrormessage
                        // function.
                        if (arrAfterSaveRmVD.Count > 0 && Prof_Name == "Email")
                        {

                            string strpropname = "";

                            if (arrAfterSaveRmVD.Count == 1)
                            {
                                DataRow[] dr1 = dtAsnPropOrg.Select("PROPERTYID='" + arrAfterSaveRmVD[0].ToString() + "'");
                                if (dr1.Count() > 0)
                                {
                                    string strpropname1 = dr1[0]["PROPERTYNAME"].ToString();
                                    if (strpropname1 == "CC" || strpropname1 == "From Email" || strpropname1 == "From Name" || strpropname1 == "Received" || strpropname1 == "Subject" || strpropname1 == "To") // the property that are listed here are part of email profile they cant be removed
                                    {
                                        strpropname = "'" + strpropname1 + "'";
                                    }
                                }


                            }
                            else
                            {
                                foreach (string str in arrAfterSaveRmVD)
                                {
                                    if (strpropname == "")
                                    {
                                        DataRow[] dr1 = dtAsnPropOrg.Select("PROPERTYID='" + str + "'");
                                        if (dr1.Count() > 0)
                                        {
                                            string strpropname1 = dr1[0]["PROPERTYNAME"].ToString();
                                            if (strpropname1 == "CC" || strpropname1 == "From Email" || strpropname1 == "From Name" || strpropname1 == "Received" || strpropname1 == "Subject" || strpropname1 == "To") // therop that are listed here are part of email profile they cant be removed
                                            {
                                                strpropname = "'" + strpropname1 + "'";
                                            }
                                        }
                                    }
                                    else
                                    {
                                        DataRow[] dr1 = dtAsnPropOrg.Select("PROPERTYID='" + str + "'");
                                        if (dr1.Count() > 0)
                                        {
                                            string strpropname1 = dr1[0]["PROPERTYNAME"].ToString();
                                            if (strpropname1 == "CC" || strpropname1 == "From Email" || strpropname1 == "From Name" || strpropname1 == "Received" || strpropname1 == "Subject" || strpropname1 == "To") // therop that are listed here are part of email profile they cant be removed
                                            {
                                                strpropname = strpropname + ", '" + strpropname1 + "'";
                                            }
                                        }
                                    }
                                }
                            }

                            if (strpropname != "")
                            {
                                string strerormsg = string.Format("{0} are part of the system profile -Email and cannot be removed", strpropname);
                                arrAfterSaveRmVD.Clear();
                                arrAfterSaveAdded.Clear();
                                arrAfterSave.Clear();
                                // Single quotes in the message are escaped for the JavaScript
                                // string literal.
                                ScriptManager.RegisterClientScriptBlock(this.btnSave, this.GetType(), "", "window.showerrormessage('" + strerormsg.Replace("'", "\\'") + "')", true);
                                return;
                            }


                        }

                        //for the removed mapids seperated

                        if (arrlRemMapId.Count > 0)
                        {
                            // A single removed MAPID is used as is. Several are joined
                            // with ♠ between entries only.
                            if (arrlRemMapId.Count == 1)
                            {
                                // Built from the removed MAPIDs found earlier: one ID as is,
                                // several joined by ♠, such as "m2♠m5"; a trailing ♠ is added when
                                // it is sent.
                                MAPID2 = arrlRemMapId[0].ToString();

                            }
                            else
                            {
                                foreach (string str in arrlRemMapId)
                                {
                                    if (MAPID2 == "")
                                    {
                                        MAPID2 = str;
                                    }
                                    else
                                    {
                                        MAPID2 = MAPID2 + "♠" + str;
                                    }

                                }
                            }
                        }

                        // Parameter names and values for UPDATEPROFILE are matched by position;
                        // this path adds 20 of each.
                        ArrayList strParameters = new ArrayList();
                        ArrayList strValues = new ArrayList();

                        string Prop_newflds = "";
                        string INDEXTYPE = "";
                        string PROPERTYIDS = "";
                        string DEPENDENTON = "";
                        string QUERY = "";
                        string LOOKUP = "";
                        string DSNNAME = "";
                        string COLUMN_LIST = "";
                        string ID = "";
                        string INDEXRELATION = "";

                        strParameters.Add("PFID");
                        strParameters.Add("PFNAME");
                        strParameters.Add("PFDESC");
                        strParameters.Add("PRNID");
                        strParameters.Add("PRNVAL");
                        strParameters.Add("PRNREQ");
                        strParameters.Add("PRNSEQ");
                        // PRNNEW, BLNFLUP and PRDID receive Prop_newflds, the ADD flag and MAP_ID,
                        // which holds the removed PROPERTYIDs.
                        strParameters.Add("PRNNEW");
                        strParameters.Add("BLNFLUP");
                        strParameters.Add("PRDID");

                        //external profile

                        strParameters.Add("ISEXTERNAL");
                        // The eight external parameters receive, in this order, the INDEXTYPE,
                        // PROPERTYIDS, DEPENDENTON, QUERY, LOOKUP, DSNNAME, COLUMN_LIST and ID
                        // columns of dt_exttable.
                        strParameters.Add("EXPROID");
                        strParameters.Add("EXDEPENDENTON");
                        strParameters.Add("EXQUERY");
                        strParameters.Add("EXLOOKUP");
                        strParameters.Add("DSNNAME");
                        strParameters.Add("COLNAME");
                        strParameters.Add("EXTIDS");


                        strParameters.Add("ISLIVEPROF");

                        strParameters.Add("INDEXRELATION");

                        strValues.Add(Profileid);
                        strValues.Add(txtprofname.Text.Trim());
                        strValues.Add(txtDesc.Text.Trim());


                        // Same per-row string building as the add path, plus Prop_newflds marking
                        // properties added since load. Example: rows A, C, D where D was added
                        // give "0♠0♠1♠" after the terminator.
                        for (Int16 i = 0; i < GVAssignIndex.VisibleRowCount; i++)
                        {
                            ASPxCheckBox chkboxreq = (ASPxCheckBox)GVAssignIndex.FindRowCellTemplateControl(i, (GridViewDataColumn)GVAssignIndex.Columns["REQUIREDFIELD"], "chkrqd");
                            ASPxComboBox cmbboxdepndprop = (ASPxComboBox)GVAssignIndex.FindRowCellTemplateControl(i, (GridViewDataColumn)GVAssignIndex.Columns["DEPENDSON"], "cmbdependson");

                            object objstatic;
                            if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpper() == "DATE")
                            {
                                objstatic = ((ASPxDateEdit)GVAssignIndex.FindRowCellTemplateControl(i, (GridViewDataColumn)GVAssignIndex.Columns["DEFAULTVALUE"], "dtval")).Value;
                            }
                            else if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpperInvariant() == "NUMERIC")
                            {
                                objstatic = ((ASPxSpinEdit)GVAssignIndex.FindRowCellTemplateControl(i, (GridViewDataColumn)GVAssignIndex.Columns["DEFAULTVALUE"], "spnval")).Value;
                            }
                            else if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpperInvariant() == "STATIC")
                            {
                                objstatic = ((ASPxComboBox)GVAssignIndex.FindRowCellTemplateControl(i, (GridViewDataColumn)GVAssignIndex.Columns["DEFAULTVALUE"], "cmbval")).Value;
                            }
                            else if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpperInvariant() == "USERGROUP")
                            {
                                objstatic = ((ASPxComboBox)GVAssignIndex.FindRowCellTemplateControl(i, (GridViewDataColumn)GVAssignIndex.Columns["DEFAULTVALUE"], "cmbvalusergroup")).Value;
                            }
                            else
                            {
                                objstatic = ((ASPxTextBox)GVAssignIndex.FindRowCellTemplateControl(i, (GridViewDataColumn)GVAssignIndex.Columns["DEFAULTVALUE"], "txtVal")).Value;
                            }

                            if (cmbboxdepndprop != null)
                            {
                                object prptyvalue = cmbboxdepndprop.Value;
                            }

                            if (i == 0)
                            {
                                Prop_seq = (i + 1).ToString();
                                Profile_propertyIDS = GVAssignIndex.GetRowValues(i, "PROPERTYID").ToString();
                                if (arrAfterSaveAdded.Contains(Profile_propertyIDS) == true) //flags the properties newly added
                                {
                                    Prop_newflds = "1";
                                }
                                else
                                {
                                    Prop_newflds = "0";
                                }

                                if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpper() != "DATE")
                                {
                                    if (objstatic == null)
                                    {
                                        Prop_defaultValues = "";
                                    }
                                    else
                                    {
                                        Prop_defaultValues = objstatic.ToString();
                                        Prop_defaultValues = Prop_defaultValues.Trim();
                                    }
                                }
                                else
                                {
                                    if (objstatic == null)
                                    {
                                        Prop_defaultValues = "";
                                    }
                                    else
                                    {
                                        DateTime dt;
                                        dt = new DateTime();
                                        dt = DateTime.Parse(objstatic.ToString().Trim());
                                        string Mon = dt.Month.ToString();
                                        string yr = dt.Year.ToString();
                                        string dyte = dt.Day.ToString();
                                        if (dt.Month < 10)
                                        {
                                            Mon = "0" + dt.Month.ToString();
                                        }
                                        if (dt.Day < 10)
                                        {
                                            dyte = "0" + dt.Day.ToString();
                                        }
                                        Prop_defaultValues = Mon + '/' + dyte + '/' + yr;
                                    }

                                }
                                if (chkboxreq.Checked == true)
                                {
                                    Prop_reqflds = "1";
                                }
                                else
                                {
                                    Prop_reqflds = "0";
                                }
                            }

                            else
                            {
                                Prop_seq = Prop_seq + '♠' + (i + 1).ToString();

                                Profile_propertyIDS = Profile_propertyIDS + '♠' + GVAssignIndex.GetRowValues(i, "PROPERTYID").ToString();
                                if (arrAfterSaveAdded.Contains(GVAssignIndex.GetRowValues(i, "PROPERTYID").ToString()) == true) //flags the properties newly added
                                {
                                    Prop_newflds = Prop_newflds + "♠1";
                                }
                                else
                                {
                                    Prop_newflds = Prop_newflds + "♠0";
                                }

                                if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpper() != "DATE")
                                {
                                    if (objstatic == null)
                                    {
                                        Prop_defaultValues = Prop_defaultValues + '♠';
                                    }
                                    else
                                    {
                                        Prop_defaultValues = Prop_defaultValues + '♠' + objstatic.ToString().Trim();
                                    }
                                }
                                else
                                {
                                    if (objstatic == null)
                                    {
                                        Prop_defaultValues = Prop_defaultValues + '♠';
                                    }
                                    else
                                    {
                                        DateTime dt1;
                                        dt1 = new DateTime();
                                        dt1 = DateTime.Parse(objstatic.ToString().Trim());
                                        string Mon = dt1.Month.ToString();
                                        string yr = dt1.Year.ToString();
                                        string dyte = dt1.Day.ToString();
                                        if (dt1.Month < 10)
                                        {
                                            Mon = "0" + dt1.Month.ToString();
                                        }
                                        if (dt1.Day < 10)
                                        {
                                            dyte = "0" + dt1.Day.ToString();
                                        }
                                        Prop_defaultValues = Prop_defaultValues + '♠' + Mon + '/' + dyte + '/' + yr;
                                    }
                                }


                                if (chkboxreq.Checked == true)
                                {
                                    Prop_reqflds = Prop_reqflds + "♠1";
                                }
                                else
                                {
                                    Prop_reqflds = Prop_reqflds + "♠0";
                                }
                            }
                        }

                        Profile_propertyIDS = Profile_propertyIDS + '♠';
                        Prop_defaultValues = Prop_defaultValues + '♠';
                        Prop_reqflds = Prop_reqflds + '♠';
                        Prop_seq = Prop_seq + '♠';
                        Prop_newflds = Prop_newflds + '♠';

                        strValues.Add(Profile_propertyIDS);
                        strValues.Add(Prop_defaultValues);
                        strValues.Add(Prop_reqflds);
                        strValues.Add(Prop_seq);
                        strValues.Add(Prop_newflds);
                        // "1" only when the ADD part of the argument was exactly "true".
                        if (BLNFLUP == "true")
                        {
                            strValues.Add("1");
                        }
                        else
                        {
                            strValues.Add("0");
                        }
                        // MAP_ID holds removed PROPERTYIDs ♠-joined and then ♠-terminated; with
                        // none removed it is "♠". Example: removed [B] gives "B♠".
                        if (arrAfterSaveRmVD.Count > 0)
                        {
                            for (int i = 0; i < arrAfterSaveRmVD.Count; i++)
                            {
                                if (i == 0)
                                {
                                    MAP_ID = arrAfterSaveRmVD[i].ToString();
                                }
                                else
                                {
                                    MAP_ID = MAP_ID + "♠" + arrAfterSaveRmVD[i].ToString();
                                }
                            }
                        }
                        else
                        {
                            MAP_ID = "";
                        }


                        MAP_ID = MAP_ID + '♠';


                        strValues.Add(MAP_ID);



                        // The link table from ViewState, including rows added or edited by
                        // AddToExternalTable. With no rows, ISEXTERNAL gets "" and the seven
                        // others DBNull, and INDEXRELATION stays "".
                        DataTable dt_exttable = (DataTable)ViewState["dt_exttable"];
                        if (dt_exttable.Rows.Count == 0)
                        {
                            strValues.Add("");
                            strValues.Add(DBNull.Value);
                            strValues.Add(DBNull.Value);
                            strValues.Add(DBNull.Value);
                            strValues.Add(DBNull.Value);
                            strValues.Add(DBNull.Value);
                            strValues.Add(DBNull.Value);
                            strValues.Add(DBNull.Value);
                        }
                        else
                        {
                            // Each column becomes a ♠-terminated list in row order; INDEXRELATION
                            // is sent as "1" or "0" per row from the Boolean's text. Example: two
                            // rows with IDs g1 and g2 give ID "g1♠g2♠".
                            for (int i = 0; i <= dt_exttable.Rows.Count - 1; i++)
                            {
                                if (i == 0)
                                {
                                    INDEXTYPE = dt_exttable.Rows[i]["INDEXTYPE"].ToString().Trim() + "♠";
                                    PROPERTYIDS = dt_exttable.Rows[i]["PROPERTYIDS"].ToString().Trim() + "♠";
                                    DEPENDENTON = dt_exttable.Rows[i]["DEPENDENTON"].ToString().Trim() + "♠";
                                    QUERY = dt_exttable.Rows[i]["QUERY"].ToString().Trim() + "♠";
                                    LOOKUP = dt_exttable.Rows[i]["LOOKUP"].ToString().Trim() + "♠";
                                    DSNNAME = dt_exttable.Rows[i]["DSNNAME"].ToString().Trim() + "♠";
                                    COLUMN_LIST = dt_exttable.Rows[i]["COLUMN_LIST"].ToString().Trim() + "♠";
                                    ID = dt_exttable.Rows[i]["ID"].ToString().Trim() + "♠";

                                    if (dt_exttable.Rows[i]["INDEXRELATION"].ToString().Trim().ToUpperInvariant() == "TRUE")
                                    {
                                        INDEXRELATION = "1";
                                    }
                                    else
                                    {
                                        INDEXRELATION = "0";
                                    }
                                    INDEXRELATION = INDEXRELATION + "♠";

                                }
                                else
                                {
                                    INDEXTYPE = INDEXTYPE + dt_exttable.Rows[i]["INDEXTYPE"].ToString().Trim() + "♠";
                                    PROPERTYIDS = PROPERTYIDS + dt_exttable.Rows[i]["PROPERTYIDS"].ToString().Trim() + "♠";
                                    DEPENDENTON = DEPENDENTON + dt_exttable.Rows[i]["DEPENDENTON"].ToString().Trim() + "♠";
                                    QUERY = QUERY + dt_exttable.Rows[i]["QUERY"].ToString().Trim() + "♠";
                                    LOOKUP = LOOKUP + dt_exttable.Rows[i]["LOOKUP"].ToString().Trim() + "♠";
                                    DSNNAME = DSNNAME + dt_exttable.Rows[i]["DSNNAME"].ToString().Trim() + "♠";
                                    COLUMN_LIST = COLUMN_LIST + dt_exttable.Rows[i]["COLUMN_LIST"].ToString().Trim() + "♠";
                                    ID = ID + dt_exttable.Rows[i]["ID"].ToString().Trim() + "♠";
                                    if (dt_exttable.Rows[i]["INDEXRELATION"].ToString().Trim().ToUpperInvariant() == "TRUE")
                                    {
                                        INDEXRELATION = INDEXRELATION + "1";
                                    }
                                    else { INDEXRELATION = INDEXRELATION + "0"; }

                                    INDEXRELATION = INDEXRELATION + "♠";
                                }

                            }
                            strValues.Add(INDEXTYPE.Trim());
                            strValues.Add(PROPERTYIDS.Trim());
                            strValues.Add(DEPENDENTON.Trim());
                            strValues.Add(QUERY.Trim());
                            strValues.Add(LOOKUP.Trim());
                            strValues.Add(DSNNAME.Trim());
                            strValues.Add(COLUMN_LIST.Trim());
                            strValues.Add(ID.Trim());
                        }

                        // ISLIVE comes from the hidden field filled on load.
                        bool isLiveProf = false;
                        if (((ASPxHiddenField)hfProfileID).Get("ISLIVE").ToString().ToUpperInvariant() == "TRUE")
                        {
                            isLiveProf = true;
                        }
                        strValues.Add(isLiveProf);


                        strValues.Add(INDEXRELATION);

                        // If UPDATEPROFILE fails, the error is displayed and the mapping save
                        // below is skipped.
                        try
                        {
                            objDB.storeProcedureNonQuery("UPDATEPROFILE", strParameters, strValues);
                        }
                        catch (Exception ex)
                        {
                            Common.Error_Display(ex);
                            return;
                        }


                        // The same lists are reused for the mapping procedure.
                        strValues.Clear();
                        strParameters.Clear();


                        // MAPPEDTO and MAPID2 start as "" and are never set to null, so this block
                        // runs on every update that got past UPDATEPROFILE;
                        // ADDUPDATEPROFILEPROPMAP gets the ♠-terminated mapping lists and the
                        // removed MAPIDs.
                        if (MAPPEDTO != null || MAPID2 != null)
                        {

                            strParameters.Add("PROFILEID");
                            strValues.Add(Profileid);

                            strParameters.Add("MAPPEDTO");
                            if (MAPPEDTO == null)
                            {
                                strValues.Add(DBNull.Value);

                            }
                            else
                            {
                                strValues.Add(MAPPEDTO + '♠');
                            }

                            strParameters.Add("FORMAT");
                            if (FORMAT == null)
                            {
                                strValues.Add(DBNull.Value);
                            }
                            else
                            {
                                strValues.Add(FORMAT + '♠');
                            }

                            strParameters.Add("FORMATNAME");
                            if (FORMATNAME1 == null)
                            {
                                strValues.Add(DBNull.Value);
                            }
                            else
                            {
                                strValues.Add(FORMATNAME1 + '♠');
                            }

                            strParameters.Add("MAPID");
                            if (MAPID1 == null)
                            {
                                strValues.Add(DBNull.Value);
                            }
                            else
                            {
                                strValues.Add(MAPID1 + '♠');
                            }

                            strParameters.Add("LOCKED");
                            if (LOCKED1 == null)
                            {
                                strValues.Add(DBNull.Value);
                            }
                            else
                            {
                                strValues.Add(LOCKED1 + '♠');
                            }

                            strParameters.Add("MAPIDREMOVE");
                            if (MAPID2 == null)
                            {
                                strValues.Add(DBNull.Value);
                            }
                            else
                            {
                                strValues.Add(MAPID2 + '♠');
                            }

                            objDB.storeProcedureNonQuery("ADDUPDATEPROFILEPROPMAP", strParameters, strValues);

                        }

                        // Registered only after both procedures return without an exception.
                        ScriptManager.RegisterStartupScript(this, this.GetType(), "", "window.Win_Close_Refresh();", true);

                    }
                }
            }
            catch (Exception ex)
            {
                // Any exception in loading or saving is shown through Common.Error_Display; the
                // finally block below still runs.
                Common.Error_Display(ex);
            }
            finally
            {
                // objDB is null only when the failure happened before it was created.
                if(objDB != null)
                {
                    objDB.closeConnection(); 
                    objDB.Dispose();
                }
            }
        }

        /// <summary>
        /// Records in the ViewState link table that masterpropid depends on depenpropid for this
        /// profile. An eID of "-1", or one with no matching index-relation row, adds a new row with
        /// a new GUID; otherwise that row is edited. Returns the row's ID as text, or "-1" if an
        /// exception hit before the ID was read.
        /// </summary>
        private string AddToExternalTable(string eID, string masterpropid, string depenpropid, string profid)
        {
            string strvalue = "-1";
            try
            {
                DataTable dt = (DataTable)ViewState["dt_exttable"];



                DataRow drow;
                bool isadd = false;

                if (eID != "-1")
                {

                    // The filter needs both the ID and INDEXRELATION true; a row with the ID but
                    // another relation is not reused.
                    DataRow[] dr = dt.Select("ID='" + eID.Replace("'", "''") + "' AND INDEXRELATION=true");
                    if (dr.Count() > 0)
                    {
                        drow = dr[0];
                    }
                    else
                    {
                        drow = dt.NewRow();
                        isadd = true;
                    }
                }
                else
                {
                    drow = dt.NewRow();
                    isadd = true;
                }

                drow["PROPERTYIDS"] = masterpropid;
                drow["DEPENDENTON"] = depenpropid;

                // "-99" is the PROPERTYID of the blank entry that GVAssignIndex_HtmlRowCreated
                // appends to the dependency combo; choosing it clears PROPERTYIDS and QUERY but
                // keeps the row.
                if (depenpropid == "-99")
                {
                    drow["PROPERTYIDS"] = "";
                    drow["QUERY"] = "";
                }
                else
                {
                    drow["QUERY"] = CreateQueryIndex(masterpropid, depenpropid, profid);
                }

                // For an edited row this is its existing ID; for a new row it is replaced below by
                // the new GUID.
                strvalue = drow["ID"].ToString();

                drow["INDEXRELATION"] = true;
                // Rows made or edited here match the loaded ones, which carry INDEXRELATION true
                // and the constant INDEXTYPE 1.
                drow["INDEXTYPE"] = 1;
                if (isadd == true)
                {
                    // Only new rows get a GUID, so edited rows keep their ID, which the save sends
                    // in EXTIDS.
                    drow["ID"] = System.Guid.NewGuid();
                    strvalue = drow["ID"].ToString();
                    dt.Rows.Add(drow);
                }


                // Writing the table back to ViewState keeps the change for the next postback; the
                // database is updated only at SAVE_PROFILE.
                dt.AcceptChanges();
                ViewState["dt_exttable"] = dt;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

            return strvalue;
        }


        /// <summary>
        /// Builds, without running it, the SQL text stored in the link row's QUERY: the distinct
        /// values of the master property on files whose CONTAINER row has this profile and which
        /// also hold a property value equal to the dependency ID in braces. Example: depndPropid
        /// "P7" and masterpropid "P3" give FP1.PROPERTYVALUE='{P7}' and FP2.PROPERTYID='P3'.
        /// Returns "" for an empty dependency ID.
        /// </summary>
        string CreateQueryIndex(string masterpropid, string depndPropid, string strProfID)
        {
            string query = "";
            try
            {
                if (depndPropid == "")
                    return "";

                query = "SELECT DISTINCT FP2.PROPERTYVALUE FROM ";
                query += " FILEPROPERTIES FP1 INNER JOIN FILEPROPERTIES FP2 ON FP1.FILEID= FP2.FILEID INNER JOIN CONTAINER F ON F.FILEID=FP1.FILEID";
                // Single quotes are doubled in all three inserted values.
                query += " WHERE FP1.PROPERTYVALUE='{" + depndPropid.Replace("'", "''") + "}' AND FP2.PROPERTYID='" + masterpropid.Replace("'", "''") + "' AND F.PROFID='" + strProfID.Replace("'", "''") + "'";

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

            return query;
        }





        /// <summary>
        /// Copies default values and required flags from the grid editors back into the assigned
        /// table, like the loops in the click handlers but without the dependency combo; it first
        /// reloads both working tables from ViewState and Session.
        /// </summary>
        void getlatestgridvals()
        {
            dtAvlProp = (DataTable)ViewState["dtAvlProp"];
            dtAsgnProp = (DataTable)Session["dtAsgnProp"];

            ASPxCheckBox chkboxreq;
            GridViewDataColumn col_reqfld = (GridViewDataColumn)GVAssignIndex.Columns["REQUIREDFIELD"];
            GridViewDataColumn col_defVal = (GridViewDataColumn)GVAssignIndex.Columns["DEFAULTVALUE"];
            for (Int16 i = 0; i < GVAssignIndex.VisibleRowCount; i++)
            {
                chkboxreq = (ASPxCheckBox)GVAssignIndex.FindRowCellTemplateControl(i, col_reqfld, "chkrqd");
                object objstatic;
                if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpper() == "DATE")
                {
                    objstatic = ((ASPxDateEdit)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "dtval")).Value;
                }
                else if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpperInvariant() == "NUMERIC")
                {
                    objstatic = ((ASPxSpinEdit)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "spnval")).Value;
                }
                else if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpperInvariant() == "STATIC")
                {
                    objstatic = ((ASPxComboBox)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "cmbval")).Value;
                }
                else if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpperInvariant() == "USERGROUP")
                {
                    objstatic = ((ASPxComboBox)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "cmbvalusergroup")).Value;
                }
                else
                {
                    objstatic = ((ASPxTextBox)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "txtVal")).Value;
                }

                if (objstatic == null)
                {
                    dtAsgnProp.Rows[i]["DEFAULTVALUE"] = "";
                }
                else
                {
                    dtAsgnProp.Rows[i]["DEFAULTVALUE"] = objstatic;
                }

                if (chkboxreq.Checked)
                {
                    dtAsgnProp.Rows[i]["REQUIREDFIELD"] = true;
                }
                else
                {
                    dtAsgnProp.Rows[i]["REQUIREDFIELD"] = false;
                }
            }
        }

        /// <summary>
        /// Checks whether another profile already uses the text box's name, comparing upper-cased
        /// trimmed names with an N-prefixed literal. An empty strid checks all profiles; any other
        /// value excludes that PROFILEID. Returns "-1" when the scalar result is "-1", and the
        /// duplicate-name message otherwise.
        /// </summary>
        private string ValidateName(string strid)
        {
            string validstr;
            if (strid == "")
            {
                validstr = objDB.cmdExecuteScalar("SELECT PROFILENAME FROM PROFILE WHERE UPPER(PROFILENAME) = N'" + txtprofname.Text.ToString().ToUpper().Trim().Replace("'", "''") + "'",false).ToString();
            }
            else
            {
                validstr = objDB.cmdExecuteScalar("SELECT PROFILENAME FROM PROFILE WHERE UPPER(PROFILENAME) = N'" + txtprofname.Text.ToString().ToUpper().Trim().Replace("'", "''") + "' AND PROFILEID <> '" + strid + "'",false).ToString();

            }
            if (validstr != "-1")
            {
                return "A Profile with same name already exists.";
            }
            return "-1";
        }

        /// <summary>
        /// Replaces dtAsgnProp with a new empty table named PROPERTIES with ten columns, all
        /// strings except the Boolean REQUIREDFIELD and INHERITED. Handlers, grid templates and the
        /// save read these column names, so renaming one means changing those reads throughout this
        /// page.
        /// </summary>
        private void PropertyTable()
        {
            try
            {
                dtAsgnProp = new DataTable("PROPERTIES");

                DataColumn dcolprid = new DataColumn();
                dcolprid.DataType = System.Type.GetType("System.String");
                dcolprid.ColumnName = "PROPERTYID";
                dtAsgnProp.Columns.Add(dcolprid);

                DataColumn dcolpr = new DataColumn();
                dcolpr.DataType = System.Type.GetType("System.String");
                dcolpr.ColumnName = "PROPERTYNAME";
                dtAsgnProp.Columns.Add(dcolpr);

                DataColumn dcol = new DataColumn();
                dcol.DataType = System.Type.GetType("System.String");
                dcol.ColumnName = "DESCRIPTION";
                dtAsgnProp.Columns.Add(dcol);

                DataColumn dcoldttype = new DataColumn();
                dcoldttype.DataType = System.Type.GetType("System.String");
                dcoldttype.ColumnName = "DATATYPE";
                dtAsgnProp.Columns.Add(dcoldttype);

                DataColumn dcolreqfld = new DataColumn();
                dcolreqfld.DataType = System.Type.GetType("System.Boolean");
                dcolreqfld.ColumnName = "REQUIREDFIELD";
                dtAsgnProp.Columns.Add(dcolreqfld);

                DataColumn dcoldependprop = new DataColumn();
                dcoldependprop.DataType = System.Type.GetType("System.String");
                dcoldependprop.ColumnName = "DEPENDSON";
                dtAsgnProp.Columns.Add(dcoldependprop);

                DataColumn dcoldefltval = new DataColumn();
                dcoldefltval.DataType = System.Type.GetType("System.String");
                dcoldefltval.ColumnName = "DEFAULTVALUE";
                dtAsgnProp.Columns.Add(dcoldefltval);

                foreach (DataRow drow in dtAsgnProp.Rows)
                {
                    if (drow["DATATYPE"].ToString().ToUpper() == "DATE")
                    {
                        if (drow["DEFAULT VALUE"].ToString() != null && drow["DEFAULT VALUE"].ToString() != "")
                        {
                            DateTime dt = Common.formatdate(drow["DEFAULT VALUE"].ToString());

                            drow["DEFAULT VALUE"] = dt;
                        }
                    }
                }

                // EXTERNALID holds the linked dt_exttable ID or ""; GVAssignIndex_HtmlRowCreated
                // uses it to decide whether to offer the dependency combo.
                DataColumn dcolexternalprofid = new DataColumn();
                dcolexternalprofid.DataType = System.Type.GetType("System.String");
                dcolexternalprofid.ColumnName = "EXTERNALID";
                dtAsgnProp.Columns.Add(dcolexternalprofid);

                DataColumn dcolinherited = new DataColumn();
                dcolinherited.DataType = System.Type.GetType("System.Boolean");
                dcolinherited.ColumnName = "INHERITED";
                dtAsgnProp.Columns.Add(dcolinherited);

                DataColumn dcolpropflag = new DataColumn();
                dcolpropflag.DataType = System.Type.GetType("System.String");
                dcolpropflag.ColumnName = "PROPERTYFLAG";
                dtAsgnProp.Columns.Add(dcolpropflag);


            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Adds the first, unnamed table to dsStatic with string columns PID, P1 and P2; dsStatic
        /// must already be created.
        /// </summary>
        private void create_table_dsstatic()
        {
            try
            {
                DataTable dt = new DataTable();
                dsStatic.Tables.Add(dt);

                DataColumn dcol0 = new DataColumn("PID", System.Type.GetType("System.String"));
                dsStatic.Tables[0].Columns.Add(dcol0);
                DataColumn dcol1 = new DataColumn("P1", System.Type.GetType("System.String"));
                dsStatic.Tables[0].Columns.Add(dcol1);
                DataColumn dcol2 = new DataColumn("P2", System.Type.GetType("System.String"));
                dsStatic.Tables[0].Columns.Add(dcol2);


            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);

            }
        }

        /// <summary>
        /// Adds six columns to the existing dtprofMap; LOCKED is Boolean and the rest are strings.
        /// </summary>
        private void Create_table_profilepropmap()
        {
            try
            {
                DataColumn dcol = new DataColumn("MAPID", System.Type.GetType("System.String"));
                dtprofMap.Columns.Add(dcol);
                DataColumn dcol1 = new DataColumn("PROFILEID", System.Type.GetType("System.String"));
                dtprofMap.Columns.Add(dcol1);
                DataColumn dcol2 = new DataColumn("MAPPEDTO", System.Type.GetType("System.String"));
                dtprofMap.Columns.Add(dcol2);
                DataColumn dcol3 = new DataColumn("FORMAT", System.Type.GetType("System.String"));
                dtprofMap.Columns.Add(dcol3);
                DataColumn dcol4 = new DataColumn("LOCKED", System.Type.GetType("System.Boolean"));
                dtprofMap.Columns.Add(dcol4);
                DataColumn dcol5 = new DataColumn("FORMATNAME", System.Type.GetType("System.String"));
                dtprofMap.Columns.Add(dcol5);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);

            }
        }

        /// <summary>
        /// Moves the properties selected in the available grid to the end of the assigned list. It
        /// first saves the grid editors into dtAsgnProp. Then, for each selected ID still
        /// available, it loads Static values if needed, updates the PROFADDED and PROFRMVD lists,
        /// appends an assigned row with no default and not required, and removes the row from the
        /// available table, before storing and rebinding both grids.
        /// </summary>
        protected void btnAdd_Click()
        {
            try
            {
                string[] arrSelectedKeyValues = new string[] { "PROPERTYID" };
                // Selected PROPERTYID values from the available grid; with none selected the loop
                // below does nothing, but the editors are still saved and the grids rebound.
                List<object> selectedValues = GVAvailIndex.GetSelectedFieldValues(arrSelectedKeyValues);

                dtAvlProp = (DataTable)ViewState["dtAvlProp"];
                dtAsgnProp = (DataTable)Session["dtAsgnProp"];
                dsStatic = (DataSet)ViewState["dsStatic"];

                //storing values from textboxes/requiredfield
                ASPxCheckBox chkboxreq;
                ASPxComboBox cmbboxdepndprop;
                GridViewDataColumn col_reqfld = (GridViewDataColumn)GVAssignIndex.Columns["REQUIREDFIELD"];
                GridViewDataColumn col_defVal = (GridViewDataColumn)GVAssignIndex.Columns["DEFAULTVALUE"];
                GridViewDataColumn col_dependProp = (GridViewDataColumn)GVAssignIndex.Columns["DEPENDSON"];
                for (Int16 i = 0; i < GVAssignIndex.VisibleRowCount; i++)
                {
                    chkboxreq = (ASPxCheckBox)GVAssignIndex.FindRowCellTemplateControl(i, col_reqfld, "chkrqd");
                    cmbboxdepndprop = (ASPxComboBox)GVAssignIndex.FindRowCellTemplateControl(i, col_dependProp, "cmbdependson");

                    object objstatic;
                    if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpper() == "DATE")
                    {
                        objstatic = ((ASPxDateEdit)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "dtval")).Value;
                    }
                    else if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpperInvariant() == "NUMERIC")
                    {
                        objstatic = ((ASPxSpinEdit)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "spnval")).Value;
                    }
                    else if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpperInvariant() == "STATIC")
                    {
                        objstatic = ((ASPxComboBox)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "cmbval")).Value;
                    }
                    else if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpperInvariant() == "USERGROUP")
                    {
                        objstatic = ((ASPxComboBox)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "cmbvalusergroup")).Value;
                    }
                    else
                    {
                        objstatic = ((ASPxTextBox)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "txtVal")).Value;
                    }

                    if (objstatic == null)
                    {
                        dtAsgnProp.Rows[i]["DEFAULTVALUE"] = "";
                    }
                    else
                    {
                        dtAsgnProp.Rows[i]["DEFAULTVALUE"] = objstatic;
                    }

                    if (chkboxreq.Checked)
                    {
                        dtAsgnProp.Rows[i]["REQUIREDFIELD"] = true;
                    }
                    else
                    {
                        dtAsgnProp.Rows[i]["REQUIREDFIELD"] = false;
                    }
                    if (cmbboxdepndprop != null)
                        dtAsgnProp.Rows[i]["DEPENDSON"] = cmbboxdepndprop.Value;

                }


                // Comma-separated PROPERTYID lists kept in the hidden field across postbacks.
                string strremovedids = ((ASPxHiddenField)hfProfileID).Get("PROFRMVD").ToString();
                string straddedids = ((ASPxHiddenField)hfProfileID).Get("PROFADDED").ToString();


                foreach (string strval in selectedValues)
                {
                    DataRow[] drw = dtAvlProp.Select("PROPERTYID='" + strval + "'", "PROPERTYID ASC");

                    if (drw.Count() > 0)
                    {
                        //To store the static values in the dataset
                        if (!dsStatic.Tables.Contains(drw[0]["PROPERTYID"].ToString()) && drw[0]["DATATYPE"].ToString() == "Static")
                        {
                            // Skipped when dsStatic already has a table under that PROPERTYID; the
                            // loaded list gets the same blank first row with PID "-8" as in the
                            // edit-mode load.
                            DataTable dtStatic = objDB.cmdDataTable("SELECT PID, PROPERTYVALUE P1, PROPERTYVALUE P2 FROM PROPERTYVALUE WHERE PROPERTYID ='" + drw[0]["PROPERTYID"].ToString().Replace("'", "''") + "' ORDER BY PROPERTYVALUE");

                            DataRow drwStatic = dtStatic.NewRow();
                            drwStatic["PID"] = "-8";
                            drwStatic["P1"] = "";
                            drwStatic["P2"] = "";
                            dtStatic.Rows.InsertAt(drwStatic, 0);
                            dtStatic.TableName = drw[0]["PROPERTYID"].ToString();
                            dsStatic.Tables.Add(dtStatic);
                        }
                        // Appends to PROFADDED and removes the ID text from PROFRMVD, so a
                        // property removed and added again is no longer listed as removed.
                        if (straddedids == "")
                        {
                            straddedids = drw[0]["PROPERTYID"].ToString();
                        }
                        else
                        {
                            straddedids = straddedids + "," + drw[0]["PROPERTYID"].ToString();
                        }
                        strremovedids = strremovedids.Replace(drw[0]["PROPERTYID"].ToString(), "");

                        DataRow drwAssigned = dtAsgnProp.NewRow();
                        drwAssigned["PROPERTYID"] = drw[0]["PROPERTYID"];
                        drwAssigned["PROPERTYNAME"] = drw[0]["PROPERTYNAME"];
                        drwAssigned["DESCRIPTION"] = drw[0]["PROPERTYDESC"];
                        drwAssigned["DATATYPE"] = drw[0]["DATATYPE"];
                        drwAssigned["REQUIREDFIELD"] = false;
                        drwAssigned["DEFAULTVALUE"] = "";

                        drwAssigned["INHERITED"] = drw[0]["INHERITED"];
                        drwAssigned["PROPERTYFLAG"] = drw[0]["PROPERTYFLAG"];

                        // New rows go to the end, so the property's saved sequence is the last
                        // position.
                        dtAsgnProp.Rows.Add(drwAssigned);
                        dtAsgnProp.AcceptChanges();

                        dtAvlProp.Rows.Remove(drw[0]);
                        dtAvlProp.AcceptChanges();

                    }
                }
                ViewState["dsStatic"] = dsStatic;
                ViewState["dtAvlProp"] = dtAvlProp;
                Session["dtAsgnProp"] = dtAsgnProp;

                ((ASPxHiddenField)hfProfileID).Set("PROFADDED", straddedids);
                ((ASPxHiddenField)hfProfileID).Set("PROFRMVD", strremovedids);

                // Binding a DataTable goes through its DefaultView, so this sort keeps the
                // available grid in name order after rows move back and forth.
                dtAvlProp.DefaultView.Sort = "PROPERTYNAME ASC";
                GVAvailIndex.DataSource = dtAvlProp;
                GVAvailIndex.DataBind();

                GVAssignIndex.DataSource = dtAsgnProp;
                GVAssignIndex.DataBind();
                GVAvailIndex.Selection.SelectRow(GVAvailIndex.FocusedRowIndex);

                // Re-enabled on the client on both success and failure.
                btnAdd.ClientEnabled = true;

            }
            catch (Exception ex)
            {
                btnAdd.ClientEnabled = true;
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Runs for each rendered row of GVAssignIndex. For data rows it reads the matching
        /// dtAsgnProp row from Session by visible index, shows only the editor for its DATATYPE and
        /// fills it with the stored default. On existing profiles, TEXT and STATIC rows without a
        /// link, or with an index-relation link, also get the dependency combo.
        /// </summary>
        protected void GVAssignIndex_HtmlRowCreated(object sender, ASPxGridViewTableRowEventArgs e)
        {
            try
            {
                if (e.RowType == GridViewRowType.Data)
                {
                    // static properties data type
                    string datatype = ((DataTable)Session["dtAsgnProp"]).Rows[e.VisibleIndex]["DATATYPE"].ToString().ToUpperInvariant();
                    string strpropertyid = ((DataTable)Session["dtAsgnProp"]).Rows[e.VisibleIndex]["PROPERTYID"].ToString().ToUpperInvariant();
                    string strexternalid = ((DataTable)Session["dtAsgnProp"]).Rows[e.VisibleIndex]["EXTERNALID"].ToString().ToUpperInvariant();

                    if (datatype == "DATE")
                    {
                        ASPxDateEdit date = ((ASPxDateEdit)GVAssignIndex.FindRowCellTemplateControl(e.VisibleIndex, ((GridViewDataColumn)GVAssignIndex.Columns["DEFAULTVALUE"]), "dtval"));
                        date.ClientVisible = true;
                        date.Visible = true;
                        object objstatic = ((DataTable)Session["dtAsgnProp"]).Rows[e.VisibleIndex]["DEFAULTVALUE"];
                        if (objstatic != null)
                        {
                            DateTime chtOutputDate;
                            // TryParse leaves DateTime.MinValue when the text does not parse,
                            // including the "" of a DBNull default, and that value is assigned.
                            DateTime.TryParse(objstatic.ToString(), out chtOutputDate);
                            date.Date = chtOutputDate;
                        }
                    }
                    else if (datatype == "TEXT" || datatype == "EXTERNAL")
                    {
                        // TEXT and EXTERNAL rows share the text box editor.
                        ASPxTextBox txtbox = ((ASPxTextBox)GVAssignIndex.FindRowCellTemplateControl(e.VisibleIndex, ((GridViewDataColumn)GVAssignIndex.Columns["DEFAULTVALUE"]), "txtval"));
                        txtbox.ClientVisible = true;
                        txtbox.Visible = true;
                        object objstatic = ((DataTable)Session["dtAsgnProp"]).Rows[e.VisibleIndex]["DEFAULTVALUE"];
                        if (objstatic != null)
                        {
                            txtbox.Value = objstatic.ToString();
                        }

                        // Request["ID"] "-1" means add mode, where no dependency combo is shown.
                        if (datatype == "TEXT" && (strexternalid == "" || IsIndexRelation(strexternalid)) && Request["ID"].ToString() != "-1")
                        {
                            ASPxComboBox cmbbox = ((ASPxComboBox)GVAssignIndex.FindRowCellTemplateControl(e.VisibleIndex, ((GridViewDataColumn)GVAssignIndex.Columns["DEPENDSON"]), "cmbdependson"));
                            cmbbox.ClientVisible = true;
                            cmbbox.Visible = true;
                            cmbbox.TextField = "PROPERTYNAME";
                            cmbbox.ValueField = "PROPERTYID";

                            dtAsgnProp = (DataTable)Session["dtAsgnProp"];
                            // Choices are the assigned Text and Static properties. DataTable
                            // string comparison is case-insensitive by default, so this row itself
                            // matches and CopyToDataTable never gets an empty set.
                            DataTable dtheadercpy = dtAsgnProp.Select("DATATYPE='Text' or DATATYPE='Static'").CopyToDataTable();
                            DataRow drwTxt = dtheadercpy.NewRow();
                            drwTxt["PROPERTYNAME"] = "";
                            // A blank entry with ID "-99" is appended; choosing it makes
                            // AddToExternalTable clear the link's PROPERTYIDS and QUERY.
                            drwTxt["PROPERTYID"] = "-99";
                            dtheadercpy.Rows.Add(drwTxt);

                            cmbbox.DataSource = dtheadercpy;
                            cmbbox.DataBind();
                            object objstatic2 = ((DataTable)Session["dtAsgnProp"]).Rows[e.VisibleIndex]["DEPENDSON"];
                            if (objstatic2 != null)
                            {
                                cmbbox.Value = objstatic2.ToString();
                            }

                            if (cmbbox.JSProperties.ContainsKey("cp_values"))
                                cmbbox.JSProperties.Remove("cp_values");

                            // cp_values is "<external ID>|<PROPERTYID>", or "-1|<PROPERTYID>" when
                            // unlinked; the client sends it back as the last part of the
                            // ADDTOEXTERNALTABLE argument. The old key is removed first because
                            // dictionary Add throws on an existing key.
                            if (strexternalid == "")
                                cmbbox.JSProperties.Add("cp_values", "-1" + "|" + strpropertyid);
                            else
                                cmbbox.JSProperties.Add("cp_values", strexternalid + "|" + strpropertyid);

                        }
                    }
                    else if (datatype == "STATIC")
                    {
                        ASPxComboBox cmbbox = ((ASPxComboBox)GVAssignIndex.FindRowCellTemplateControl(e.VisibleIndex, ((GridViewDataColumn)GVAssignIndex.Columns["DEFAULTVALUE"]), "cmbval"));
                        // Client names are unique per visible index, such as "cmbstatic2" for the
                        // third row.
                        cmbbox.ClientInstanceName = "cmbstatic" + e.VisibleIndex.ToString();
                        cmbbox.ClientVisible = true;
                        cmbbox.Visible = true;
                        dsStatic = (DataSet)ViewState["dsStatic"];
                        cmbbox.TextField = "P1";
                        cmbbox.ValueField = "P2";
                        // The list built when the property was loaded or added, whose first entry
                        // is the blank row.
                        cmbbox.DataSource = dsStatic.Tables[strpropertyid];
                        cmbbox.Items.Clear();
                        cmbbox.DataBind();
                        object objstatic = ((DataTable)Session["dtAsgnProp"]).Rows[e.VisibleIndex]["DEFAULTVALUE"];
                        if (objstatic != null)
                        {
                            cmbbox.Value = objstatic.ToString();
                        }

                        // Same dependency combo setup as for TEXT rows.
                        if (datatype == "STATIC" && (strexternalid == "" || IsIndexRelation(strexternalid)) && Request["ID"].ToString() != "-1")
                        {
                            ASPxComboBox cmbbox12 = ((ASPxComboBox)GVAssignIndex.FindRowCellTemplateControl(e.VisibleIndex, ((GridViewDataColumn)GVAssignIndex.Columns["DEPENDSON"]), "cmbdependson"));
                            cmbbox12.ClientVisible = true;
                            cmbbox12.Visible = true;
                            cmbbox12.TextField = "PROPERTYNAME";
                            cmbbox12.ValueField = "PROPERTYID";

                            dtAsgnProp = (DataTable)Session["dtAsgnProp"];
                            DataTable dtheadercpy = dtAsgnProp.Select("DATATYPE='Text' or DATATYPE='Static'").CopyToDataTable();
                            DataRow drwTxt = dtheadercpy.NewRow();
                            drwTxt["PROPERTYNAME"] = "";
                            drwTxt["PROPERTYID"] = "-99";
                            dtheadercpy.Rows.Add(drwTxt);

                            cmbbox12.DataSource = dtheadercpy; 
                            cmbbox12.DataBind();
                            object objstatic12 = ((DataTable)Session["dtAsgnProp"]).Rows[e.VisibleIndex]["DEPENDSON"];
                            if (objstatic12 != null)
                            {
                                cmbbox12.Value = objstatic12.ToString();
                            }

                            if (cmbbox12.JSProperties.ContainsKey("cp_values"))
                                cmbbox12.JSProperties.Remove("cp_values");

                            if (strexternalid == "")
                                cmbbox12.JSProperties.Add("cp_values", "-1" + "|" + strpropertyid);
                            else
                                cmbbox12.JSProperties.Add("cp_values", strexternalid + "|" + strpropertyid);

                        }
                    }
                    else if (datatype == "NUMERIC")
                    {
                        ASPxSpinEdit spin = ((ASPxSpinEdit)GVAssignIndex.FindRowCellTemplateControl(e.VisibleIndex, ((GridViewDataColumn)GVAssignIndex.Columns["DEFAULTVALUE"]), "spnval"));
                        spin.ClientVisible = true;
                        spin.Visible = true;
                        object objstatic = ((DataTable)Session["dtAsgnProp"]).Rows[e.VisibleIndex]["DEFAULTVALUE"];
                        if (objstatic != null)
                        {
                            spin.Value = objstatic.ToString();
                        }
                    }
                    else if (datatype == "USERGROUP")
                    {
                        // User-group defaults offer two entries: blank with ID "" first, then
                        // "[CurrentUser]" with ID "0", since both are inserted at index 0 and the
                        // later insert comes first. Any non-empty stored default is shown as
                        // "[CurrentUser]".
                        ASPxComboBox cmbbox = ((ASPxComboBox)GVAssignIndex.FindRowCellTemplateControl(e.VisibleIndex, ((GridViewDataColumn)GVAssignIndex.Columns["DEFAULTVALUE"]), "cmbvalusergroup"));
                        cmbbox.ClientInstanceName = "cmbusergroup" + e.VisibleIndex.ToString();
                        cmbbox.ClientVisible = true;
                        cmbbox.Visible = true;
                        cmbbox.TextField = "NAME1";
                        cmbbox.ValueField = "ID";
                        DataTable dt = new DataTable();
                        dt.Columns.Add("ID", typeof(string));
                        dt.Columns.Add("NAME1", typeof(string));
                        DataRow dr = dt.NewRow();
                        dr["ID"] = "0";
                        dr["NAME1"] = "[CurrentUser]";
                        dt.Rows.InsertAt(dr, 0);
                        DataRow dr1 = dt.NewRow();
                        dr1["ID"] = "";
                        dr1["NAME1"] = "";
                        dt.Rows.InsertAt(dr1, 0);
                        cmbbox.DataSource = dt;
                        cmbbox.DataBind();
                        object objstatic = ((DataTable)Session["dtAsgnProp"]).Rows[e.VisibleIndex]["DEFAULTVALUE"];
                        if (objstatic != null && objstatic.ToString() != "")
                        {
                            cmbbox.Text = "[CurrentUser]";
                        }
                        else
                        {
                            cmbbox.Text = "";
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// True only in edit mode when the ID names a dt_exttable row whose INDEXRELATION reads
        /// "True"; false for add mode, for an empty or unknown ID, and after an exception.
        /// </summary>
        private bool IsIndexRelation(string ExtID)
        {
            try
            {
                // Checked first because dt_exttable is loaded into ViewState only on the edit-mode
                // first load.
                if (((ASPxHiddenField)hfProfileID).Get("PROFILEID").ToString() == "-1") // Add Profile
                    return false;

                if (ExtID != "")
                {
                    DataTable dt = (DataTable)ViewState["dt_exttable"];
                    DataRow[] drw1 = dt.Select("ID='" + ExtID + "'");
                    if (drw1.Length == 0)
                    {
                        return false;
                    }
                    else
                    {
                        if (drw1[0]["INDEXRELATION"].ToString() == "True")
                        {
                            return true;
                        }
                        else
                        {
                            return false;
                        }
                    }

                }
                else
                {
                    return false;

                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
        }


        /// <summary>
        /// Moves the selected assigned properties back to the available list unless one is used by
        /// a mapping. Returns "OK" on success and "FALSE" after reporting an exception.
        /// </summary>
        protected string btnRemove_Click()
        {
            try
            {
                string[] arrSelectedKeyValues = new string[] { "PROPERTYID" };
                List<object> selectedValues = GVAssignIndex.GetSelectedFieldValues(arrSelectedKeyValues);

                dtAvlProp = (DataTable)ViewState["dtAvlProp"];
                dtAsgnProp = (DataTable)Session["dtAsgnProp"];
                dsStatic = (DataSet)ViewState["dsStatic"];
                dtprofMap = (DataTable)Session["dtprofMap"];

                string strpropids = "";
                // Builds a filter over the mapping FORMAT text. Example: selected P3 and P7 give
                // "FORMAT LIKE '%P3%' OR FORMAT LIKE '%P7%'". With nothing selected, the filter is
                // empty and Select returns all mapping rows, so any mapping yields the message.
                foreach (string strval in selectedValues)
                {
                    if (strpropids == "")
                    {
                        strpropids = "FORMAT LIKE '%" + strval.ToString() + "%'";
                    }
                    else
                    {
                        strpropids = strpropids + " OR FORMAT LIKE '%" + strval.ToString() + "%'";
                    }

                }

                if (dtprofMap.Select(strpropids).Count() > 0)
                {
                    // Returned before any change, so the tables and grids stay as they were.
                    return Resources.messages.DP0004;
                }


                //storing values from textboxes/requiredfield


                ASPxCheckBox chkboxreq;
                ASPxComboBox cmbboxdepndprop;
                GridViewDataColumn col_reqfld = (GridViewDataColumn)GVAssignIndex.Columns["REQUIREDFIELD"];
                GridViewDataColumn col_defVal = (GridViewDataColumn)GVAssignIndex.Columns["DEFAULTVALUE"];
                GridViewDataColumn col_dependProp = (GridViewDataColumn)GVAssignIndex.Columns["DEPENDSON"];
                for (Int16 i = 0; i < GVAssignIndex.VisibleRowCount; i++)
                {
                    chkboxreq = (ASPxCheckBox)GVAssignIndex.FindRowCellTemplateControl(i, col_reqfld, "chkrqd");
                    cmbboxdepndprop = (ASPxComboBox)GVAssignIndex.FindRowCellTemplateControl(i, col_dependProp, "cmbdependson");


                    object objstatic;
                    if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpper() == "DATE")
                    {
                        objstatic = ((ASPxDateEdit)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "dtval")).Value;
                    }
                    else if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpperInvariant() == "NUMERIC")
                    {
                        objstatic = ((ASPxSpinEdit)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "spnval")).Value;
                    }
                    else if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpperInvariant() == "STATIC")
                    {
                        objstatic = ((ASPxComboBox)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "cmbval")).Value;
                    }
                    else if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpperInvariant() == "USERGROUP")
                    {
                        objstatic = ((ASPxComboBox)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "cmbvalusergroup")).Value;
                    }
                    else
                    {
                        objstatic = ((ASPxTextBox)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "txtVal")).Value;
                    }

                    if (objstatic == null)
                    {
                        dtAsgnProp.Rows[i]["DEFAULTVALUE"] = "";
                    }
                    else
                    {
                        dtAsgnProp.Rows[i]["DEFAULTVALUE"] = objstatic;
                    }

                    if (chkboxreq.Checked)
                    {
                        dtAsgnProp.Rows[i]["REQUIREDFIELD"] = true;
                    }
                    else
                    {
                        dtAsgnProp.Rows[i]["REQUIREDFIELD"] = false;
                    }

                    if (cmbboxdepndprop != null)
                        dtAsgnProp.Rows[i]["DEPENDSON"] = cmbboxdepndprop.Value;

                }


                // A removed property is added to PROFRMVD only if it was not added in this
                // session; either way its ID text is taken out of PROFADDED.
                string strremovedids = ((ASPxHiddenField)hfProfileID).Get("PROFRMVD").ToString();
                string straddedids = ((ASPxHiddenField)hfProfileID).Get("PROFADDED").ToString();
                foreach (string strval in selectedValues)
                {
                    DataRow[] drw = dtAsgnProp.Select("PROPERTYID='" + strval + "'", "PROPERTYID ASC");
                    if (drw.Count() > 0)
                    {
                        // Drops its Static value list, so a later add reloads it from the
                        // database.
                        if (dsStatic.Tables.Contains(drw[0]["PROPERTYID"].ToString()))
                        {
                            dsStatic.Tables.Remove(drw[0]["PROPERTYID"].ToString());
                        }

                        if (straddedids.Contains(drw[0]["PROPERTYID"].ToString()) == false)
                        {
                            if (strremovedids == "")
                            {
                                strremovedids = drw[0]["PROPERTYID"].ToString();
                            }
                            else
                            {
                                strremovedids = strremovedids + "," + drw[0]["PROPERTYID"].ToString();
                            }
                        }
                        straddedids = straddedids.Replace(drw[0]["PROPERTYID"].ToString(), "");

                        DataRow drw1 = dtAvlProp.NewRow();
                        drw1["PROPERTYID"] = drw[0]["PROPERTYID"];
                        drw1["PROPERTYNAME"] = drw[0]["PROPERTYNAME"];
                        // The indexer finds "DESCRIPTION" from "Description" because DataRow
                        // column lookup falls back to a case-insensitive match.
                        drw1["PROPERTYDESC"] = drw[0]["Description"];
                        drw1["DATATYPE"] = drw[0]["DATATYPE"];
                        drw1["INHERITED"] = drw[0]["INHERITED"];
                        drw1["PROPERTYFLAG"] = drw[0]["PROPERTYFLAG"];

                        // Appended at the end; the available grid is put back in name order
                        // through DefaultView below.
                        dtAvlProp.Rows.Add(drw1);
                        dtAvlProp.AcceptChanges();

                        dtAsgnProp.Rows.Remove(drw[0]);
                        dtAsgnProp.AcceptChanges();

                    }
                }
                ViewState["dsStatic"] = dsStatic;
                ViewState["dtAvlProp"] = dtAvlProp;
                Session["dtAsgnProp"] = dtAsgnProp;

                ((ASPxHiddenField)hfProfileID).Set("PROFADDED", straddedids);
                ((ASPxHiddenField)hfProfileID).Set("PROFRMVD", strremovedids);

                dtAvlProp.DefaultView.Sort = "PROPERTYNAME ASC";
                GVAvailIndex.DataSource = dtAvlProp;
                GVAvailIndex.DataBind();

                GVAvailIndex.Selection.SelectRow(GVAvailIndex.FocusedRowIndex);

                GVAssignIndex.DataSource = dtAsgnProp;
                GVAssignIndex.DataBind();
                GVAssignIndex.Selection.SelectRow(GVAssignIndex.FocusedRowIndex);
                btnRemove.ClientEnabled = true;
                return "OK";
            }
            catch (Exception ex)
            {
                btnRemove.ClientEnabled = true;
                Common.Error_Display(ex);
                return "FALSE";
            }
        }

        /// <summary>
        /// Moves the selected assigned row one place up after saving the grid editors into
        /// dtAsgnProp; when the focused row is the first, only the save happens. The focused index
        /// is taken as the row's position, so the selected row is expected to be the focused one.
        /// </summary>
        protected void btnUp_Click(object sender, EventArgs e)
        {
            dtAvlProp = (DataTable)ViewState["dtAvlProp"];
            dtAsgnProp = (DataTable)Session["dtAsgnProp"];


            ASPxCheckBox chkboxreq;
            ASPxComboBox cmbboxdepndprop;
            GridViewDataColumn col_reqfld = (GridViewDataColumn)GVAssignIndex.Columns["REQUIREDFIELD"];
            GridViewDataColumn col_defVal = (GridViewDataColumn)GVAssignIndex.Columns["DEFAULTVALUE"];
            GridViewDataColumn col_dependProp = (GridViewDataColumn)GVAssignIndex.Columns["DEPENDSON"];
            for (Int16 i = 0; i < GVAssignIndex.VisibleRowCount; i++)
            {
                chkboxreq = (ASPxCheckBox)GVAssignIndex.FindRowCellTemplateControl(i, col_reqfld, "chkrqd");
                cmbboxdepndprop = (ASPxComboBox)GVAssignIndex.FindRowCellTemplateControl(i, col_dependProp, "cmbdependson");

                object objstatic;
                if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpper() == "DATE")
                {
                    objstatic = ((ASPxDateEdit)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "dtval")).Value;
                }
                else if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpperInvariant() == "NUMERIC")
                {
                    objstatic = ((ASPxSpinEdit)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "spnval")).Value;
                }
                else if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpperInvariant() == "STATIC")
                {
                    objstatic = ((ASPxComboBox)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "cmbval")).Value;
                }
                else if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpperInvariant() == "USERGROUP")
                {
                    objstatic = ((ASPxComboBox)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "cmbvalusergroup")).Value;
                }
                else
                {
                    objstatic = ((ASPxTextBox)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "txtVal")).Value;
                }

                if (objstatic == null)
                {
                    dtAsgnProp.Rows[i]["DEFAULTVALUE"] = "";
                }
                else
                {
                    dtAsgnProp.Rows[i]["DEFAULTVALUE"] = objstatic;
                }

                if (chkboxreq.Checked)
                {
                    dtAsgnProp.Rows[i]["REQUIREDFIELD"] = true;
                }
                else
                {
                    dtAsgnProp.Rows[i]["REQUIREDFIELD"] = false;
                }
                if (cmbboxdepndprop != null)
                    dtAsgnProp.Rows[i]["DEPENDSON"] = cmbboxdepndprop.Value;

            }


            if (GVAssignIndex.FocusedRowIndex > 0)
            {
                string[] arrSelectedKeyValues = new string[] { "PROPERTYID" };
                List<object> selectedValues = GVAssignIndex.GetSelectedFieldValues(arrSelectedKeyValues);

                int i = Convert.ToInt32(GVAssignIndex.FocusedRowIndex);
                foreach (string strval in selectedValues)
                {
                    DataRow[] drw = dtAsgnProp.Select("PROPERTYID='" + strval + "'", "PROPERTYID ASC");
                    if (drw.Count() > 0 && drw.Count() > 0)
                    {
                        DataRow drw2 = dtAsgnProp.NewRow();
                        drw2["PROPERTYID"] = drw[0]["PROPERTYID"];
                        drw2["PROPERTYNAME"] = drw[0]["PROPERTYNAME"];
                        drw2["DESCRIPTION"] = drw[0]["DESCRIPTION"];
                        drw2["DATATYPE"] = drw[0]["DATATYPE"];
                        drw2["REQUIREDFIELD"] = drw[0]["REQUIREDFIELD"];
                        drw2["DEFAULTVALUE"] = drw[0]["DEFAULTVALUE"];

                        drw2["INHERITED"] = drw[0]["INHERITED"];
                        drw2["PROPERTYFLAG"] = drw[0]["PROPERTYFLAG"];

                        drw2["EXTERNALID"] = drw[0]["EXTERNALID"];
                        drw2["DEPENDSON"] = drw[0]["DEPENDSON"];

                        // A copy is inserted above and the original is removed. Example: with
                        // focus on row 2, the copy goes to index 1, the original shifts to 3 and
                        // is removed, leaving the property at 1.
                        dtAsgnProp.Rows.InsertAt(drw2, i - 1);

                        dtAsgnProp.AcceptChanges();

                        dtAsgnProp.Rows.Remove(drw[0]);
                        dtAsgnProp.AcceptChanges();
                    }
                }


                Session["dtAsgnProp"] = dtAsgnProp;
                GVAssignIndex.DataSource = dtAsgnProp;
                GVAssignIndex.DataBind();
                GVAssignIndex.Selection.UnselectAll();
                // Focus and selection follow the row to its new index.
                GVAssignIndex.FocusedRowIndex = Convert.ToInt32(i - 1);
                GVAssignIndex.Selection.SelectRow(i - 1);
            }

        }

        /// <summary>
        /// Reloads the whole catalogue and removes each PROPERTYID found in the Session assigned
        /// list, so properties created since the page opened appear and assigned ones stay out of
        /// the available grid.
        /// </summary>
        protected void AvlblGrid_Refill()
        {
            DataTable dtAssignedOld = (DataTable)Session["dtAsgnProp"];
            DataTable dtAvailOld = (DataTable)ViewState["dtAvlProp"];

            dtAvlProp = objDB.cmdDataTable("SELECT PROPERTYID,PROPERTYNAME,PROPERTYDESC,DATATYPE,INHERITED,PROPERTYFLAG FROM PROPERTIES ORDER BY PROPERTYNAME");

            foreach (DataRow drw in dtAssignedOld.Rows)
            {
                DataRow[] dr = dtAvlProp.Select("PROPERTYID='" + drw["PROPERTYID"].ToString() + "'", "PROPERTYID ASC");
                if (dr.Length != 0)
                {
                    dtAvlProp.Rows.Remove(dr[0]);
                    dtAvlProp.AcceptChanges();
                }
            }

            ViewState["dtAvlProp"] = dtAvlProp;

            GVAvailIndex.DataSource = dtAvlProp;
            GVAvailIndex.DataBind();

        }

        /// <summary>
        /// Moves the selected assigned row one place down; the guard below leaves the last row in
        /// place.
        /// </summary>
        protected void btnDown_Click(object sender, EventArgs e)
        {
            dtAvlProp = (DataTable)ViewState["dtAvlProp"];
            dtAsgnProp = (DataTable)Session["dtAsgnProp"];

            ASPxCheckBox chkboxreq;
            ASPxComboBox cmbboxdepndprop;
            GridViewDataColumn col_reqfld = (GridViewDataColumn)GVAssignIndex.Columns["REQUIREDFIELD"];
            GridViewDataColumn col_defVal = (GridViewDataColumn)GVAssignIndex.Columns["DEFAULTVALUE"];
            GridViewDataColumn col_dependProp = (GridViewDataColumn)GVAssignIndex.Columns["DEPENDSON"];
            for (Int16 i = 0; i < GVAssignIndex.VisibleRowCount; i++)
            {
                chkboxreq = (ASPxCheckBox)GVAssignIndex.FindRowCellTemplateControl(i, col_reqfld, "chkrqd");
                cmbboxdepndprop = (ASPxComboBox)GVAssignIndex.FindRowCellTemplateControl(i, col_dependProp, "cmbdependson");

                object objstatic;
                if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpper() == "DATE")
                {
                    objstatic = ((ASPxDateEdit)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "dtval")).Value;
                }
                else if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpperInvariant() == "NUMERIC")
                {
                    objstatic = ((ASPxSpinEdit)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "spnval")).Value;
                }
                else if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpperInvariant() == "STATIC")
                {
                    objstatic = ((ASPxComboBox)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "cmbval")).Value;
                }
                else if (GVAssignIndex.GetRowValues(i, "DATATYPE").ToString().ToUpperInvariant() == "USERGROUP")
                {
                    objstatic = ((ASPxComboBox)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "cmbvalusergroup")).Value;
                }
                else
                {
                    objstatic = ((ASPxTextBox)GVAssignIndex.FindRowCellTemplateControl(i, col_defVal, "txtVal")).Value;
                }

                if (objstatic == null)
                {
                    dtAsgnProp.Rows[i]["DEFAULTVALUE"] = "";
                }
                else
                {
                    dtAsgnProp.Rows[i]["DEFAULTVALUE"] = objstatic;
                }

                if (chkboxreq.Checked)
                {
                    dtAsgnProp.Rows[i]["REQUIREDFIELD"] = true;
                }
                else
                {
                    dtAsgnProp.Rows[i]["REQUIREDFIELD"] = false;
                }

                if (cmbboxdepndprop != null)
                    dtAsgnProp.Rows[i]["DEPENDSON"] = cmbboxdepndprop.Value;

            }


            if (GVAssignIndex.FocusedRowIndex < GVAssignIndex.VisibleRowCount - 1)
            {
                string[] arrSelectedKeyValues = new string[] { "PROPERTYID" };
                List<object> selectedValues = GVAssignIndex.GetSelectedFieldValues(arrSelectedKeyValues);
                int i = Convert.ToInt32(GVAssignIndex.FocusedRowIndex);
                foreach (string strval in selectedValues)
                {
                    DataRow[] drw = dtAsgnProp.Select("PROPERTYID='" + strval + "'", "PROPERTYID ASC");
                    if (drw.Count() > 0 && drw.Count() > 0)
                    {
                        DataRow drw2 = dtAsgnProp.NewRow();
                        drw2["PROPERTYID"] = drw[0]["PROPERTYID"];
                        drw2["PROPERTYNAME"] = drw[0]["PROPERTYNAME"];
                        drw2["DESCRIPTION"] = drw[0]["DESCRIPTION"];
                        drw2["DATATYPE"] = drw[0]["DATATYPE"];
                        drw2["REQUIREDFIELD"] = drw[0]["REQUIREDFIELD"];
                        drw2["DEFAULTVALUE"] = drw[0]["DEFAULTVALUE"];

                        drw2["INHERITED"] = drw[0]["INHERITED"];
                        drw2["PROPERTYFLAG"] = drw[0]["PROPERTYFLAG"];

                        drw2["EXTERNALID"] = drw[0]["EXTERNALID"];
                        drw2["DEPENDSON"] = drw[0]["DEPENDSON"];

                        // Inserting the copy at i+2 and removing the original leaves it at i+1.
                        // Example with four rows and focus 1: the copy goes to index 3, and
                        // removing index 1 moves it to 2.
                        dtAsgnProp.Rows.InsertAt(drw2, i + 2);

                        dtAsgnProp.AcceptChanges();

                        dtAsgnProp.Rows.Remove(drw[0]);
                        dtAsgnProp.AcceptChanges();
                    }
                }
                Session["dtAsgnProp"] = dtAsgnProp;
                GVAssignIndex.DataSource = dtAsgnProp;
                GVAssignIndex.DataBind();

                GVAssignIndex.Selection.UnselectAll();
                // Focus and selection move with the row.
                GVAssignIndex.FocusedRowIndex = Convert.ToInt32(i + 1);
                GVAssignIndex.Selection.SelectRow(i + 1);

            }


        }
    }
}
