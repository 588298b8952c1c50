/*
 * Lets a signed-in user edit their saved search options and choose, order and save the columns of
 * a result grid. On the first request, Page_Load reads the user's SAVESEARCH row into the
 * checkboxes, radio lists and combo box, then builds the column list in the DEFCOL table of
 * dsAssgProp, either from FOLDERSETTING rows or from defaults, and shows it in gdDefCol. That
 * DataSet is kept in ViewState so later postbacks can restore it. Postbacks are routed by their
 * event argument: "SaveOpt" writes everything back, "MoveUp" and "MoveDown" swap the focused row
 * with a neighbour, and any other argument rebinds the grid. CREATETABLESTRUC must run before any
 * method that adds DEFCOL rows, and CreateTable needs objDB's connection to be open.
 */
using System;
using System.Data;
using System.Configuration;
using System.Collections;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Resources;
using System.Globalization;
using System.Threading;
using System.Data.OleDb;
using System.Data.SqlClient;
using DBOperation;
using DevExpress.Data;
using DevExpress.Web;
using DevExpress.XtraReports.UI;
using System.Drawing;
using System.Linq;


namespace EvlaVia
{
    /// <summary>
    /// Code-behind page whose state lives in two places between requests: the DEFCOL DataSet in
    /// ViewState and the DevExpress controls' own posted state. Server work on postbacks is driven
    /// through Page_Load rather than through button click events.
    /// </summary>
    public class SearchOptions : System.Web.UI.Page
    {
        /// <summary>
        /// Starts each request as an empty DataSet. Page_Load fills it on the first request and
        /// replaces it from ViewState["DSCOLUMNCHOOSER"] on postbacks, so any method that reads it
        /// must run after that step. After CREATETABLESTRUC it holds the single table DEFCOL, which
        /// the code reaches both as Tables["DEFCOL"] and as Tables[0].
        /// </summary>
        DataSet dsAssgProp = new DataSet();

        /// <summary>
        /// Is not kept across requests. Page_Load creates and opens it on the first request,
        /// btnSave_Click creates it again for each save, and CreateTable uses whatever instance is
        /// currently open.
        /// </summary>
        clsSQLDBOperation objDB;

        /// <summary>
        /// These fields are wired to the markup controls of the same IDs. The server code reads
        /// their posted values and writes their initial state.
        /// </summary>
        protected System.Web.UI.HtmlControls.HtmlForm form1;
        protected ScriptManager ScriptManager1;
        protected ASPxCheckBox chkName;
        protected ASPxCheckBox chkDesc;
        protected ASPxCheckBox chkNotes;
        protected ASPxCheckBox chkIndxVal;
        protected ASPxCheckBox chkVersionNote;
        protected ASPxCheckBox chkContent;
        protected ASPxLabel lblmatch;
        protected ASPxRadioButtonList rdgMatch;
        protected ASPxLabel lblLookin;
        protected ASPxRadioButtonList rdgLookIn;
        protected ASPxCheckBox chkArchive;
        protected ASPxLabel lblSrchIn;
        protected ASPxComboBox cmbFileFolder;
        protected ASPxLabel lblColumns;
        protected UpdatePanel UPColumn;
        protected ASPxGridView gdDefCol;
        protected ASPxButton btnUp;
        protected ASPxButton btnDown;
        protected ASPxButton btnCancel;
        protected ASPxButton btnSave;

        /// <summary>
        /// Runs early in the page lifecycle, so the culture named by the LNCulture app setting is
        /// in force before any Resources.Resource caption or message text is looked up. Passing
        /// false as useUserOverride makes the culture's default settings apply instead of the
        /// server account's regional overrides. If the setting is missing, the CultureInfo
        /// constructor receives null and throws.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        /// <summary>
        /// Turns any value into a string that can sit inside a single-quoted SQL literal by
        /// doubling each single quote, so it's becomes it''s. A null value becomes an empty string,
        /// because Convert.ToString(object) returns String.Empty for null.
        /// </summary>
        private static string SqlText(object value)
        {
            return Convert.ToString(value).Replace("'", "''");
        }

        /// <summary>
        /// Builds the page on the first request. On postbacks, it restores dsAssgProp from
        /// ViewState and then runs the handler chosen by the posted event argument. Any exception
        /// from any branch is caught once at the end and passed to Common.Error_Display, so a
        /// failure part way through leaves the remaining controls unset.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // The login check runs on every request, postbacks included.
                Common.CheckUserLogin(false);

                // Only the first request reads the database to fill the controls. On postbacks the
                // DevExpress controls keep their values from posted state, and the column list
                // comes from ViewState instead.
                if (!IsPostBack)
                {
                    objDB = new clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    // Uses T-SQL CONVERT style 101, which formats the two date columns as
                    // mm/dd/yyyy. The row is selected by SSNO equal to the current user ID. Most
                    // of the selected columns are not read by this page.
                    DataSet dsSaveOptions = objDB.cmdDataset("SELECT SSNO,SSNAME,CONDFLG,SFNAME,SDESC,SCONT,SVERSION,SPATH,FILECREATED,CHECKEDBY,CONVERT(VARCHAR,FROM_DT,101)AS FROM_DT,CONVERT(VARCHAR,[THROUGH_DT],101) AS THROUGH_DT,FILEMODE,DAYS,SIZEMODE,FSIZE,OWNERID,SPROFILE,STEXT,VERSION,SEARCHTEXT,SNOTE,FLAGNAME,SFOLDERFILE,SOWNER,SECURITY,TYPEOFSEARCH,SRCH_IN_CURNT_FOLDER,ARCHIVED,PS_CRDTCRITERIA,PS_CRDTVALUE,PS_MDDTCRITERIA,PS_MDDTVALUE,PS_TEXTINFILE,PS_DOCID  FROM SAVESEARCH WHERE SSNO ='" + SqlText(clsAppSetting.ApplicationSetting.UserID) + "'");
                    // If several rows match, each one overwrites the controls, so the last row
                    // wins. If none match, the controls keep the defaults from their markup.
                    foreach (DataRow dr in dsSaveOptions.Tables[0].Rows)
                    {

                        // The name, description, content, version and note flags are stored as "Y"
                        // or "N", matching what btnSave_Click writes. Any other value, including
                        // NULL read as "", unchecks the box.
                        if (dr["SFNAME"].ToString() == "Y")
                        {
                            chkName.Checked = true;
                        }
                        else
                        {
                            chkName.Checked = false;
                        }
                        if (dr["SDESC"].ToString() == "Y")
                        {
                            chkDesc.Checked = true;
                        }
                        else
                        {
                            chkDesc.Checked = false;
                        }
                        if (dr["SCONT"].ToString() == "Y")
                        {
                            chkContent.Checked = true;
                        }
                        else
                        {
                            chkContent.Checked = false;
                        }
                        if (dr["SVERSION"].ToString() == "Y")
                        {
                            chkVersionNote.Checked = true;
                        }
                        else
                        {
                            chkVersionNote.Checked = false;
                        }

                        // Unlike the other flags, SPROFILE uses "1" and "0", again matching
                        // btnSave_Click.
                        if (dr["SPROFILE"].ToString() == "1")
                        {
                            chkIndxVal.Checked = true;
                        }
                        else
                        {
                            chkIndxVal.Checked = false;
                        }

                        if (dr["SNOTE"].ToString() == "Y")
                        {
                            chkNotes.Checked = true;
                        }
                        else
                        {
                            chkNotes.Checked = false;
                        }

                        // SFOLDERFILE holds the combo's selected index as saved by btnSave_Click.
                        // An empty or non-numeric value makes Convert.ToInt32 throw, which skips
                        // the rest of the load and goes to the catch block.
                        cmbFileFolder.SelectedIndex = Convert.ToInt32(dr["SFOLDERFILE"].ToString());

                        // Look-in mapping, shared with btnSave_Click: index 2 means search the
                        // current folder (SRCH_IN_CURNT_FOLDER true), index 0 means SPATH is
                        // MELRANEX, and index 1 means any other SPATH. An empty flag falls back to
                        // reading SPATH only.
                        if (dr["SRCH_IN_CURNT_FOLDER"].ToString() != "")
                        {
                            // btnSave_Click writes this flag as bool.ToString(), which gives
                            // "True" or "False", and Convert.ToBoolean parses those back. For
                            // example, a save with no look-in option selected writes SPATH "" and
                            // flag "False", and on reload that becomes index 1.
                            if (Convert.ToBoolean(dr["SRCH_IN_CURNT_FOLDER"]) == false)
                            {
                                if (dr["SPATH"].ToString().ToUpper() == "MELRANEX")
                                {
                                    rdgLookIn.SelectedIndex = 0;
                                }
                                else
                                {
                                    rdgLookIn.SelectedIndex = 1;
                                }
                            }
                            else
                            {
                                rdgLookIn.SelectedIndex = 2;
                            }

                        }
                        else if (dr["SPATH"].ToString().ToUpper() == "MELRANEX")
                        {
                            rdgLookIn.SelectedIndex = 0;
                        }
                        else
                        {
                            rdgLookIn.SelectedIndex = 1;
                        }

                        // When ARCHIVED is empty, the checkbox is left at its markup default
                        // rather than cleared.
                        if (dr["ARCHIVED"].ToString() != "")
                        {
                            if (Convert.ToBoolean(dr["ARCHIVED"]) == true)
                            {
                                chkArchive.Checked = true;
                            }
                            else
                            {
                                chkArchive.Checked = false;
                            }
                        }


                        // CONDFLG stores rdgMatch's selected index. It goes through the same
                        // Convert.ToInt32 step as SFOLDERFILE, so an empty value throws.
                        rdgMatch.SelectedIndex = Convert.ToInt32(dr["CONDFLG"].ToString());
                    }





                    DataSet dsFoldersetting = new DataSet();
                    // Reads the saved column choices for folder FD99999999 in ascending ORDERID,
                    // which is the order in which rows are added to DEFCOL below. In SQL Server,
                    // SUBSTRING with start 0 and length 3 returns the first two characters, so
                    // this leaves out property IDs beginning with TH or SO. The LEFT OUTER JOIN
                    // keeps DC rows that have no PROPERTIES entry, with a null PROPERTYNAME.
                    dsFoldersetting = objDB.cmdDataset("SELECT FS.PROPERTYID, ORDERID, PR.PROPERTYNAME FROM FOLDERSETTING FS LEFT OUTER JOIN  PROPERTIES PR ON FS.PROPERTYID=PR.PROPERTYID WHERE FS.FOLDERID ='FD99999999' AND FS.USERID ='" + SqlText(clsAppSetting.ApplicationSetting.UserID) + "' AND  (SUBSTRING(FS.PROPERTYID,0 , 3) <>'TH' AND SUBSTRING(FS.PROPERTYID,0 , 3) <>'SO') ORDER BY ORDERID");
                    // Holds every property ordered by name. It is used for the completeness check
                    // below and passed to ADD_ADDITIONAL_COLUMNS.
                    DataTable dtprop = objDB.cmdDataTable("SELECT PROPERTYID, PROPERTYNAME FROM PROPERTIES ORDER BY PROPERTYNAME");

                    //// DEFCOL

                    CREATETABLESTRUC();//Creating DEFCOL Column Structure

                    // A user with no saved rows gets the default layout: the first eight fixed
                    // columns assigned and everything else unassigned.
                    if (dsFoldersetting.Tables[0].Rows.Count == 0)   //SET DEFAULT COLUMNS
                    {
                        CreateTable(false);
                    }
                    else  // RETRIEVE FROM FOLDERSETTING
                    {
                        foreach (DataRow dr in dsFoldersetting.Tables[0].Rows)
                        {
                            DataRow drnew;
                            // Each recognised DC ID becomes an assigned row whose ORDERID is fixed
                            // from the ID number (DC0004 gives 4), not taken from the stored
                            // ORDERID. Its position in the table still follows the SQL ordering.
                            switch (dr["PROPERTYID"].ToString())
                            {
                                // DC0000 is the marker btnSave_Click writes when the user assigned
                                // no columns. It rebuilds the full list with every column
                                // unassigned.
                                case "DC0000":
                                    CreateTable(true);//SET CUSTOMISE COLUMNS
                                    break;
                                case "DC0001"://DESC
                                    drnew = dsAssgProp.Tables["DEFCOL"].NewRow();
                                    drnew[0] = "DC0001";
                                    drnew[1] = Resources.Resource.clsGrid_Cap_FDesc;
                                    drnew[2] = 1;
                                    drnew["ASSIGNED"] = true;
                                    dsAssgProp.Tables["DEFCOL"].Rows.Add(drnew);
                                    break;
                                case "DC0002"://SIZE
                                    drnew = dsAssgProp.Tables["DEFCOL"].NewRow();
                                    drnew[0] = "DC0002";
                                    drnew[1] = Resources.Resource.clsGrid_Cap_DisplaySize;
                                    drnew[2] = 2;
                                    drnew["ASSIGNED"] = true;
                                    dsAssgProp.Tables["DEFCOL"].Rows.Add(drnew);
                                    break;
                                case "DC0003"://VERSION
                                    drnew = dsAssgProp.Tables["DEFCOL"].NewRow();
                                    drnew[0] = "DC0003";
                                    drnew[1] = Resources.Resource.clsGrid_Cap_Version;
                                    drnew[2] = 3;
                                    drnew["ASSIGNED"] = true;
                                    dsAssgProp.Tables["DEFCOL"].Rows.Add(drnew);
                                    break;
                                case "DC0004"://OWNER
                                    drnew = dsAssgProp.Tables["DEFCOL"].NewRow();
                                    drnew[0] = "DC0004";
                                    drnew[1] = Resources.Resource.clsGrid_Cap_OutBy;
                                    drnew[2] = 4;
                                    drnew["ASSIGNED"] = true;
                                    dsAssgProp.Tables["DEFCOL"].Rows.Add(drnew);
                                    break;
                                case "DC0005"://PAGES
                                    drnew = dsAssgProp.Tables["DEFCOL"].NewRow();
                                    drnew[0] = "DC0005";
                                    drnew[1] = Resources.Resource.clsGrid_Cap_PageCount;
                                    drnew[2] = 5;
                                    drnew["ASSIGNED"] = true;
                                    dsAssgProp.Tables["DEFCOL"].Rows.Add(drnew);
                                    break;
                                case "DC0006"://MODIFIED DATE
                                    drnew = dsAssgProp.Tables["DEFCOL"].NewRow();
                                    drnew[0] = "DC0006";
                                    drnew[1] = Resources.Resource.clsGrid_Cap_ModifiedDt;
                                    drnew[2] = 6;
                                    drnew["ASSIGNED"] = true;
                                    dsAssgProp.Tables["DEFCOL"].Rows.Add(drnew);
                                    break;
                                case "DC0007"://ATTACHMENT DATE
                                    drnew = dsAssgProp.Tables["DEFCOL"].NewRow();
                                    drnew[0] = "DC0007";
                                    drnew[1] = Resources.Resource.clsGrid_Cap_CreatedDt;
                                    drnew[2] = 7;
                                    drnew["ASSIGNED"] = true;
                                    dsAssgProp.Tables["DEFCOL"].Rows.Add(drnew);
                                    break;
                                case "DC0008":
                                    drnew = dsAssgProp.Tables["DEFCOL"].NewRow();
                                    drnew[0] = "DC0008";
                                    drnew[1] = Resources.Resource.clsGrid_Cap_AccessedDt;
                                    drnew[2] = 8;
                                    drnew["ASSIGNED"] = true;
                                    dsAssgProp.Tables["DEFCOL"].Rows.Add(drnew);
                                    break;
                                case "DC0009":
                                    drnew = dsAssgProp.Tables["DEFCOL"].NewRow();
                                    drnew[0] = "DC0009";
                                    drnew[1] = Resources.Resource.clsGrid_Cap_Location;
                                    drnew[2] = 9;
                                    drnew["ASSIGNED"] = true;
                                    dsAssgProp.Tables["DEFCOL"].Rows.Add(drnew);
                                    break;
                                case "DC0010":
                                    drnew = dsAssgProp.Tables["DEFCOL"].NewRow();
                                    drnew[0] = "DC0010";
                                    drnew[1] = Resources.Resource.clsGrid_Cap_DocID;
                                    drnew[2] = 10;
                                    drnew["ASSIGNED"] = true;
                                    dsAssgProp.Tables["DEFCOL"].Rows.Add(drnew);
                                    break;
                                case "DC0011":
                                    drnew = dsAssgProp.Tables["DEFCOL"].NewRow();
                                    drnew[0] = "DC0011";
                                    drnew[1] = Resources.Resource.clsGrid_Cap_DocID_new;
                                    drnew[2] = 11;
                                    drnew["ASSIGNED"] = true;
                                    dsAssgProp.Tables["DEFCOL"].Rows.Add(drnew);
                                    break;
                                case "DC0012":
                                    drnew = dsAssgProp.Tables["DEFCOL"].NewRow();
                                    drnew[0] = "DC0012";
                                    drnew[1] = Resources.Resource.clsGrid_Cap_DocStatus;
                                    drnew[2] = 12;
                                    drnew["ASSIGNED"] = true;
                                    dsAssgProp.Tables["DEFCOL"].Rows.Add(drnew);
                                    break;
                                case "DC0013"://OWNER ID
                                    drnew = dsAssgProp.Tables["DEFCOL"].NewRow();
                                    drnew[0] = "DC0013";
                                    drnew[1] = Resources.Resource.clsGrid_Cap_Owner;
                                    drnew[2] = 13;
                                    drnew["ASSIGNED"] = true;
                                    dsAssgProp.Tables["DEFCOL"].Rows.Add(drnew);
                                    break;
                                default:
                                    // Only IDs starting with PR, compared after upper-casing with
                                    // the application's culture, are added as custom property
                                    // columns. These keep the name and ORDERID from the query. Any
                                    // other unrecognised ID is silently dropped.
                                    if (dr["PROPERTYID"].ToString().ToUpper(Common.getculture()).StartsWith("PR"))
                                    {
                                        drnew = dsAssgProp.Tables["DEFCOL"].NewRow();
                                        drnew[0] = dr["PROPERTYID"];
                                        drnew[1] = dr["PROPERTYNAME"];
                                        drnew[2] = dr["ORDERID"];
                                        drnew["ASSIGNED"] = true;

                                        dsAssgProp.Tables["DEFCOL"].Rows.Add(drnew);
                                    }
                                    break;
                            }
                        }
                        // Marks the added rows as unchanged, so the table that goes into ViewState
                        // carries no pending-change state.
                        dsAssgProp.Tables[0].AcceptChanges();
                        // When the table holds fewer rows than 13 plus the property count, the
                        // columns not yet present are appended as unassigned.
                        if (dsAssgProp.Tables[0].Rows.Count < 13 + dtprop.Rows.Count)
                        {
                            ADD_ADDITIONAL_COLUMNS(dtprop);
                        }
                    }
                    // Stores the built DataSet so that the move handlers and later rebinds can
                    // work on it without returning to the database.
                    this.ViewState["DSCOLUMNCHOOSER"] = dsAssgProp;
                    SET_GRID();
                    // The connection is closed only on the success path. CreateTable and
                    // ADD_ADDITIONAL_COLUMNS depend on it having stayed open until here.
                    objDB.closeConnection();
                    objDB.Dispose();
                }
                else if (Request[postEventArgumentID].ToString() == "SaveOpt")
                {
                    btnSave_Click();
                    // After saving, this emits script that calls updateSearchOptions on the parent
                    // window, so the page expects to be hosted by a window that defines that
                    // function.
                    ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "window.parent.updateSearchOptions();", true);
                }
                else if (Request[postEventArgumentID].ToString() == "MoveUp")
                {
                    // The table must be restored before btnUp_Click runs, because the move
                    // handlers edit dsAssgProp rows by grid index.
                    dsAssgProp = (DataSet)this.ViewState["DSCOLUMNCHOOSER"];
                    btnUp_Click();
                    // Refreshes only the UPColumn update panel, so the reordered grid is
                    // re-rendered without a full page reload.
                    UPColumn.Update();
                }
                else if (Request[postEventArgumentID].ToString() == "MoveDown")
                {
                    dsAssgProp = (DataSet)this.ViewState["DSCOLUMNCHOOSER"];
                    btnDown_Click();
                    UPColumn.Update();
                }
                else
                {
                    // Any other postback, such as one with an empty argument, just rebinds the
                    // grid from the ViewState copy, so the grid and its row templates exist for
                    // the request.
                    dsAssgProp = (DataSet)this.ViewState["DSCOLUMNCHOOSER"];
                    gdDefCol.ControlStyle.BackColor = Color.White;
                    gdDefCol.DataSource = dsAssgProp;
                    gdDefCol.DataBind();
                    UPColumn.Update();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Adds the 13 fixed DC columns and then every PROPERTIES row to DEFCOL, and binds the
        /// grid. With blncustomise false, the first eight fixed rows are assigned. With true, every
        /// row starts unassigned. It issues its own query through objDB, so the connection must
        /// already be open, and CREATETABLESTRUC must already have created DEFCOL.
        /// </summary>
        private void CreateTable(bool blncustomise)
        {
            DataRow drsettings = null;
            try
            {
                // i runs from 0 to 13, but no case handles 0, so exactly 13 fixed rows are added,
                // with ORDERID equal to i.
                for (int i = 0; i <= 13; i++)
                {
                    switch (i)
                    {
                        case 1:
                            drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                            drsettings[0] = "DC0001";
                            drsettings[1] = Resources.Resource.clsGrid_Cap_FDesc;
                            drsettings[2] = 1;
                            // blncustomise controls the ASSIGNED default only for the fixed
                            // columns that are assigned by default. Cases 9 through 13 store false
                            // either way.
                            if (blncustomise)
                            {
                                drsettings["ASSIGNED"] = false;
                            }
                            else
                            {
                                drsettings["ASSIGNED"] = true;
                            }

                            dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);
                            break;
                        case 2:
                            drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                            drsettings[0] = "DC0002";
                            drsettings[1] = Resources.Resource.clsGrid_Cap_DisplaySize;
                            drsettings[2] = 2;
                            if (blncustomise)
                            {
                                drsettings["ASSIGNED"] = false;
                            }
                            else
                            {
                                drsettings["ASSIGNED"] = true;
                            }

                            dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);
                            break;
                        case 3:
                            drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                            drsettings[0] = "DC0003";
                            drsettings[1] = Resources.Resource.clsGrid_Cap_Version;
                            drsettings[2] = 3;
                            if (blncustomise)
                            {
                                drsettings["ASSIGNED"] = false;
                            }
                            else
                            {
                                drsettings["ASSIGNED"] = true;
                            }

                            dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);
                            break;
                        case 4:
                            drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                            drsettings[0] = "DC0004";
                            drsettings[1] = Resources.Resource.clsGrid_Cap_OutBy;
                            drsettings[2] = 4;
                            if (blncustomise)
                            {
                                drsettings["ASSIGNED"] = false;
                            }
                            else
                            {
                                drsettings["ASSIGNED"] = true;
                            }

                            dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);
                            break;
                        case 5:
                            drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                            drsettings[0] = "DC0005";
                            drsettings[1] = Resources.Resource.clsGrid_Cap_PageCount;
                            drsettings[2] = 5;
                            if (blncustomise)
                            {
                                drsettings["ASSIGNED"] = false;
                            }
                            else
                            {
                                drsettings["ASSIGNED"] = true;
                            }

                            dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);
                            break;
                        case 6:
                            drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                            drsettings[0] = "DC0006";
                            drsettings[1] = Resources.Resource.clsGrid_Cap_ModifiedDt;
                            drsettings[2] = 6;
                            if (blncustomise)
                            {
                                drsettings["ASSIGNED"] = false;
                            }
                            else
                            {
                                drsettings["ASSIGNED"] = true;
                            }

                            dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);
                            break;
                        // The fixed list is not in ID order. Positions 7 and 8 hold DC0009 and
                        // DC0010, and DC0007 and DC0008 follow at 9 and 10, so the grid shows them
                        // in that sequence.
                        case 7:
                            drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                            drsettings[0] = "DC0009";
                            drsettings[1] = Resources.Resource.clsGrid_Cap_Location;
                            drsettings[2] = 7;
                            if (blncustomise)
                            {
                                drsettings["ASSIGNED"] = false;
                            }
                            else
                            {
                                drsettings["ASSIGNED"] = true;
                            }

                            dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);
                            break;
                        case 8:
                            drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                            drsettings[0] = "DC0010";
                            drsettings[1] = Resources.Resource.clsGrid_Cap_DocID;
                            drsettings[2] = 8;
                            if (blncustomise)
                            {
                                drsettings["ASSIGNED"] = false;
                            }
                            else
                            {
                                drsettings["ASSIGNED"] = true;
                            }

                            dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);
                            break;
                        case 9:
                            drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                            drsettings[0] = "DC0007";
                            drsettings[1] = Resources.Resource.clsGrid_Cap_CreatedDt;
                            drsettings[2] = 9;
                            if (blncustomise)
                            {
                                drsettings["ASSIGNED"] = false;
                            }
                            else
                            {
                                drsettings["ASSIGNED"] = false;
                            }

                            dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);
                            break;
                        case 10:
                            drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                            drsettings[0] = "DC0008";
                            drsettings[1] = Resources.Resource.clsGrid_Cap_AccessedDt;
                            drsettings[2] = 10;
                            drsettings["ASSIGNED"] = false;
                            dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);
                            break;
                        case 11:
                            drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                            drsettings[0] = "DC0011";
                            drsettings[1] = Resources.Resource.clsGrid_Cap_DocID_new;
                            drsettings[2] = 11;
                            drsettings["ASSIGNED"] = false;
                            dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);
                            break;
                        case 12:
                            drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                            drsettings[0] = "DC0012";
                            drsettings[1] = Resources.Resource.clsGrid_Cap_DocStatus;
                            drsettings[2] = 12;
                            drsettings["ASSIGNED"] = false;
                            dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);
                            break;
                        case 13:
                            drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                            drsettings[0] = "DC0013";
                            drsettings[1] = Resources.Resource.clsGrid_Cap_Owner;
                            drsettings[2] = 13;
                            drsettings["ASSIGNED"] = false;
                            dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);
                            break;
                    }
                }
                DataTable dt;
                // Reads the properties again in name order. This duplicates dtprop from Page_Load
                // because dtprop is not passed to this method.
                dt = objDB.cmdDataTable("SELECT PROPERTYID, PROPERTYNAME FROM PROPERTIES ORDER BY PROPERTYNAME");

                for (int i = 0; i <= dt.Rows.Count - 1; i++)
                {
                    drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                    drsettings[0] = dt.Rows[i]["PROPERTYID"];
                    drsettings[1] = dt.Rows[i]["PROPERTYNAME"];
                    // Property ORDERIDs start at 11 and rise by one, so the first property gets
                    // 11, the second 12 and so on. Their display order follows insertion order,
                    // not these numbers.
                    drsettings[2] = i + 11;
                    drsettings["ASSIGNED"] = false;
                    dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);
                }

                // CreateTable binds the grid itself, and Page_Load then calls SET_GRID again after
                // storing ViewState, so the table is bound twice on that path.
                SET_GRID();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Binds gdDefCol directly to the DEFCOL table with a white background. Rows appear in the
        /// table's row order, which is the order the move handlers and the save loop treat as
        /// column order.
        /// </summary>
        private void SET_GRID()
        {
            try
            {
                gdDefCol.ControlStyle.BackColor = Color.White;
                gdDefCol.DataSource = dsAssgProp.Tables["DEFCOL"];
                gdDefCol.DataBind();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Appends any fixed DC column or property that DEFCOL does not yet contain, as unassigned
        /// rows at the end, then rebinds the grid. The first 13 loop indexes walk the fixed IDs and
        /// the rest walk dtprop, so i minus 13 is the dtprop row index.
        /// </summary>
        private void ADD_ADDITIONAL_COLUMNS(DataTable dtprop)
        {
            DataRow drsettings = null;
            try
            {
                // Lists the thirteen fixed IDs in numeric order, so missing fixed columns are
                // appended as DC0001 through DC0013 rather than in CreateTable's display sequence.
                ArrayList staticID = new ArrayList();
                staticID.Add("DC0001");
                staticID.Add("DC0002");
                staticID.Add("DC0003");
                staticID.Add("DC0004");
                staticID.Add("DC0005");
                staticID.Add("DC0006");
                staticID.Add("DC0007");
                staticID.Add("DC0008");
                staticID.Add("DC0009");
                staticID.Add("DC0010");
                staticID.Add("DC0011");
                staticID.Add("DC0012");
                staticID.Add("DC0013");

                // This is a double because DEFCOL's ORDERID column is typed System.Double.
                double orderid = 0;
                // The loop covers 13 plus the number of properties. For example, 20 properties
                // give indexes 0 to 32, with 13 to 32 mapping to dtprop rows 0 to 19.
                for (int i = 0; i <= staticID.Count + dtprop.Rows.Count - 1; i++)
                {
                    DataRow[] rows = null;
                    
                    if (i <= staticID.Count - 1)//checking static descriptions
                    {
                        // DataTable.Select with an equality filter on PROPERTYID. A count of zero
                        // means that column is not yet present.
                        rows = dsAssgProp.Tables[0].Select("PROPERTYID='" + staticID[i].ToString() + "'");
                    }
                    else
                    {
                        rows = dsAssgProp.Tables[0].Select("PROPERTYID='" + dtprop.Rows[i - staticID.Count]["PROPERTYID"].ToString() + "'");
                    }

                    if (rows.Count() == 0) // rows not exists
                    {
                        // Each new row gets one more than the ORDERID of the current last row, so
                        // the appended rows continue from wherever the table ends. For example, if
                        // the last row is PR0005 with ORDERID 4 and DC0002 is missing, DC0002 gets
                        // 5 and the next missing column gets 6.
                        if (dsAssgProp.Tables[0].Rows.Count == 0)
                        {
                            orderid = 1;
                        }
                        else
                        {

                            // Convert.ToInt32 rounds the double ORDERID to an integer before 1 is
                            // added.
                            orderid = Convert.ToInt32(dsAssgProp.Tables[0].Rows[dsAssgProp.Tables[0].Rows.Count - 1]["ORDERID"]) + 1;
                        }

                        string propertyId = null;
                        if (i <= staticID.Count - 1)
                        {
                            propertyId = staticID[i].ToString();
                        }
                        else
                        {
                            propertyId = dtprop.Rows[i - staticID.Count]["PROPERTYID"].ToString();
                        }
                        // A fixed ID takes its localized caption from the resources. Any other ID
                        // falls to the default case, which copies the ID and name from the
                        // matching dtprop row.
                        switch (propertyId)
                        {
                            case "DC0001":

                                drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                                drsettings[0] = "DC0001";
                                drsettings[1] = Resources.Resource.clsGrid_Cap_FDesc;
                                drsettings[2] = orderid;
                                drsettings["ASSIGNED"] = false;
                                dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);

                                break;
                            case "DC0002":
                                drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                                drsettings[0] = "DC0002";
                                drsettings[1] = Resources.Resource.clsGrid_Cap_DisplaySize;
                                drsettings[2] = orderid;
                                drsettings["ASSIGNED"] = false;
                                dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);

                                break;
                            case "DC0003":
                                drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                                drsettings[0] = "DC0003";
                                drsettings[1] = Resources.Resource.clsGrid_Cap_Version;
                                drsettings[2] = orderid;
                                drsettings["ASSIGNED"] = false;
                                dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);

                                break;
                            case "DC0004":

                                drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                                drsettings[0] = "DC0004";
                                drsettings[1] = Resources.Resource.clsGrid_Cap_OutBy;
                                drsettings[2] = orderid;
                                drsettings["ASSIGNED"] = false;
                                dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);

                                break;
                            case "DC0005":

                                drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                                drsettings[0] = "DC0005";
                                drsettings[1] = Resources.Resource.clsGrid_Cap_PageCount;
                                drsettings[2] = orderid;
                                drsettings["ASSIGNED"] = false;
                                dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);
                                break;
                            case "DC0006":
                                drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                                drsettings[0] = "DC0006";
                                drsettings[1] = Resources.Resource.clsGrid_Cap_ModifiedDt;
                                drsettings[2] = orderid;
                                drsettings["ASSIGNED"] = false;
                                dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);

                                break;
                            case "DC0007":
                                drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                                drsettings[0] = "DC0007";
                                drsettings[1] = Resources.Resource.clsGrid_Cap_CreatedDt;
                                drsettings[2] = orderid;
                                drsettings["ASSIGNED"] = false;
                                dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);

                                break;
                            case "DC0008":
                                drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                                drsettings[0] = "DC0008";
                                drsettings[1] = Resources.Resource.clsGrid_Cap_AccessedDt;
                                drsettings[2] = orderid;
                                drsettings["ASSIGNED"] = false;
                                dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);

                                break;
                            case "DC0009":
                                drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                                drsettings[0] = "DC0009";
                                drsettings[1] = Resources.Resource.clsGrid_Cap_Location;
                                drsettings[2] = orderid;
                                drsettings["ASSIGNED"] = false;
                                dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);

                                break;
                            case "DC0010":
                                drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                                drsettings[0] = "DC0010";
                                drsettings[1] = Resources.Resource.clsGrid_Cap_DocID;
                                drsettings[2] = orderid;
                                drsettings["ASSIGNED"] = false;
                                dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);

                                break;
                            case "DC0011":
                                drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                                drsettings[0] = "DC0011";
                                drsettings[1] = Resources.Resource.clsGrid_Cap_DocID_new;
                                drsettings[2] = orderid;
                                drsettings["ASSIGNED"] = false;
                                dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);

                                break;
                            case "DC0012":
                                drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                                drsettings[0] = "DC0012";
                                drsettings[1] = Resources.Resource.clsGrid_Cap_DocStatus;
                                drsettings[2] = orderid;
                                drsettings["ASSIGNED"] = false;
                                dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);

                                break;
                            case "DC0013":
                                drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                                drsettings[0] = "DC0013";
                                drsettings[1] = Resources.Resource.clsGrid_Cap_Owner;
                                drsettings[2] = orderid;
                                drsettings["ASSIGNED"] = false;
                                dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);

                                break;
                            default:
                                drsettings = dsAssgProp.Tables["DEFCOL"].NewRow();
                                drsettings[0] = dtprop.Rows[i - 13]["PROPERTYID"];
                                drsettings[1] = dtprop.Rows[i - 13]["PROPERTYNAME"];
                                drsettings[2] = orderid;
                                drsettings["ASSIGNED"] = false;
                                dsAssgProp.Tables["DEFCOL"].Rows.Add(drsettings);
                                break;
                        }
                        // Accepting after each add keeps the last-row lookup for the next ORDERID
                        // working on committed rows.
                        dsAssgProp.Tables["DEFCOL"].AcceptChanges();
                    }
                }
                SET_GRID();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Saves the dialog to the database. It first updates the user's SAVESEARCH row from the
        /// controls. It then replaces the user's FD99999999 column rows in FOLDERSETTING with one
        /// row for each checked grid row, using the grid position as ORDERID. It runs from
        /// Page_Load on the "SaveOpt" postback, not as a button click handler.
        /// </summary>
        protected void btnSave_Click()
        {
            try
            {
                // At least one of the six search field checkboxes must be ticked. Otherwise a
                // message is shown and nothing is written. The archive checkbox does not count
                // toward this check.
                if (chkName.Checked == false && chkDesc.Checked == false && chkContent.Checked == false && chkNotes.Checked == false && chkIndxVal.Checked == false && chkVersionNote.Checked == false)
                {
                    Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A375);
                    return;
                }

                string blnname;
                string blndesc;
                string blnindx;
                string blnver;
                string blncontent;
                string blnnote;

                if (chkName.Checked == true)
                {
                    blnname = "Y";
                }
                else
                {
                    blnname = "N";
                }
                if (chkDesc.Checked == true)
                {
                    blndesc = "Y";
                }
                else
                {
                    blndesc = "N";
                }
                if (chkContent.Checked == true)
                {
                    blncontent = "Y";
                }
                else
                {
                    blncontent = "N";
                }
                if (chkNotes.Checked == true)
                {
                    blnnote = "Y";
                }
                else
                {
                    blnnote = "N";
                }
                // The index-value flag is written as "1" or "0", the form the load code expects
                // for SPROFILE.
                if (chkIndxVal.Checked == true)
                {
                    blnindx = "1";
                }
                else
                {
                    blnindx = "0";
                }
                if (chkVersionNote.Checked == true)
                {
                    blnver = "Y";
                }
                else
                {
                    blnver = "N";
                }
                // The combo index is stored as a number, and the load code writes it straight back
                // into SelectedIndex.
                int Files_folders = cmbFileFolder.SelectedIndex;
                string RB_opt;
                bool blnHeadRec = false;

                // Index 2 stores an empty SPATH with the current-folder flag set, index 0 stores
                // MELRANEX, index 1 stores FOCUSEDFOLDER, and no selection stores an empty SPATH
                // with the flag false.
                if (rdgLookIn.SelectedIndex == 2)
                {
                    RB_opt = "";
                    blnHeadRec = true;
                }
                else if (rdgLookIn.SelectedIndex == 0)
                {
                    RB_opt = "MELRANEX";
                }
                else if(rdgLookIn.SelectedIndex == 1)
                {
                    RB_opt = "FOCUSEDFOLDER";
                }
                else
                {
                    RB_opt = "";
                }
                // Both booleans are written through bool.ToString(), so the database receives
                // "True" or "False", which the load code reads back with Convert.ToBoolean.
                bool bnlArchive = chkArchive.Checked;
                int Condition_by = rdgMatch.SelectedIndex;
                // Opens a new connection for this save, separate from the one Page_Load used on
                // the first request.
                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                // Only the columns this page edits are updated. The other SAVESEARCH columns keep
                // their stored values, and the user ID is quoted through SqlText.
                objDB.cmdExecuteNonQuery("UPDATE SAVESEARCH SET SFNAME='" + blnname + "', SPATH='" + RB_opt + "', CONDFLG='" + Condition_by.ToString() + "', SDESC='" + blndesc + "', SCONT='" + blncontent + "', SNOTE='" + blnnote + "', SPROFILE='" + blnindx + "', SVERSION='" + blnver + "', SFOLDERFILE=" + Files_folders.ToString() + ", SRCH_IN_CURNT_FOLDER='" + blnHeadRec.ToString() + "', ARCHIVED = '" + bnlArchive.ToString() + "' WHERE SSNO='" + SqlText(clsAppSetting.ApplicationSetting.UserID) + "'");

                // Insert for FolderSetting Table "Default Columns"

                objDB.cmdExecuteNonQuery("DELETE FROM FOLDERSETTING WHERE FOLDERID='FD99999999' AND USERID='" + SqlText(clsAppSetting.ApplicationSetting.UserID) + "' AND PROPERTYID <>'TH0000' AND PROPERTYID<>'SO0000'");

                // Builds a single INSERT ... SELECT statement whose rows are joined with UNION, so
                // all checked columns go to the database in one command.
                string strdefaultqry = "";
                // Walks the grid in display order, which is the order produced by the move
                // buttons.
                for (int r = 0; r <= gdDefCol.VisibleRowCount - 1; r++)
                {
                    GridViewDataColumn column = gdDefCol.Columns["ASSIGNED"] as GridViewDataColumn;
                    // The checkbox is read from the rendered row template, so the value sent from
                    // the browser is the one saved, not the ASSIGNED value in DEFCOL.
                    if (((ASPxCheckBox)gdDefCol.FindRowCellTemplateControl(r, column, "chkAssg")).Checked == true)
                    {
                        string databaseColid = gdDefCol.GetRowValues(r, "PROPERTYID").ToString();
                        int visibleindex;
                        // ORDERID is the zero-based grid position, counted over all rows. For
                        // example, if rows 0 and 2 are checked and row 1 is not, the saved
                        // ORDERIDs are 0 and 2. Loading sorts by ORDERID, so the relative order
                        // survives.
                        visibleindex = r;
                        if (strdefaultqry == "")
                        {
                            strdefaultqry = "INSERT INTO FOLDERSETTING (FOLDERID,USERID,PROPERTYID,SORTORDER,ORDERID) SELECT 'FD99999999', '" + SqlText(clsAppSetting.ApplicationSetting.UserID) + "','" + SqlText(databaseColid) + "','', "+visibleindex;
                        }
                        else
                        {
                            // UNION removes duplicate rows. The rows never repeat here, because
                            // each one has a different PROPERTYID and ORDERID.
                            strdefaultqry = strdefaultqry + " UNION  SELECT 'FD99999999', '" + SqlText(clsAppSetting.ApplicationSetting.UserID) + "','" + SqlText(databaseColid) + "','', " + visibleindex;
                        }
                    }


                }
                // When no column is checked, a single DC0000 row is stored so the next load
                // rebuilds the full list with every column unassigned.
                if (strdefaultqry == "")
                {
                    strdefaultqry = "INSERT INTO FOLDERSETTING (FOLDERID,USERID,PROPERTYID,SORTORDER,ORDERID) SELECT 'FD99999999', '" + SqlText(clsAppSetting.ApplicationSetting.UserID) + "','DC0000','',1";
                }

                objDB.cmdExecuteNonQuery(strdefaultqry);

                objDB.closeConnection();
                objDB.Dispose();
            }
            catch (Exception ex)
            {
                // On failure the error is shown and the connection is released. Any SQL already
                // executed, such as the UPDATE or the DELETE, is not undone here.
                Common.Error_Display(ex);
                if (objDB != null)
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
            }
        }
        /// <summary>
        /// Creates the empty DEFCOL table and adds it to dsAssgProp. Every row builder depends on
        /// its column layout: PROPERTYID, the caption column "FILE ATTRIBUTES", ORDERID and
        /// ASSIGNED. Calling it twice on the same DataSet would fail on the duplicate table name,
        /// and Error_Display would report it.
        /// </summary>
        private void CREATETABLESTRUC()
        {
            try
            {
                DataTable dtdefcol = null;
                dtdefcol = new DataTable();
                dtdefcol.TableName = "DEFCOL";
                dtdefcol.Columns.Add("PROPERTYID");
                dtdefcol.Columns.Add("FILE ATTRIBUTES");
                // ORDERID is typed double and ASSIGNED boolean, so values assigned to them are
                // converted to those types when rows are filled.
                dtdefcol.Columns.Add("ORDERID", System.Type.GetType("System.Double"));
                dtdefcol.Columns["FILE ATTRIBUTES"].Caption = Resources.Resource.FileAttrib;
                dtdefcol.Columns.Add("ASSIGNED", System.Type.GetType("System.Boolean"));
                // PROPERTYID is the primary key. Adding a row with an ID already in the table
                // throws, and Rows.Find in gdDefCol_RowUpdating relies on this key.
                DataColumn[] pkdefcol = new DataColumn[1];
                pkdefcol[0] = dtdefcol.Columns["PROPERTYID"];
                dtdefcol.PrimaryKey = pkdefcol;
                dsAssgProp.Tables.Add(dtdefcol);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Handles a grid edit by writing the first new value into the ASSIGNED field of the DEFCOL
        /// row found by the edited key. The updated table is then stored in ViewState. The table
        /// must already have been restored by Page_Load, which runs before control events.
        /// </summary>
        protected void gdDefCol_RowUpdating(object sender, DevExpress.Web.Data.ASPxDataUpdatingEventArgs e)
        {
            try
            {
                ASPxGridView gridView = (ASPxGridView)sender;
                System.Data.DataRow drSpacing = dsAssgProp.Tables["DEFCOL"].Rows.Find(e.Keys[0]);
                if (drSpacing != null)
                {
                    drSpacing["ASSIGNED"] = e.NewValues[0];
                }
                dsAssgProp.Tables["DEFCOL"].AcceptChanges();

                // Cancelling stops the grid from trying to apply the update to its data source
                // itself, and CancelEdit takes the row out of edit mode.
                e.Cancel = true;
                gridView.CancelEdit();

                this.ViewState["DSCOLUMNCHOOSER"] = dsAssgProp;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Copies each row's rendered checkbox state into DEFCOL's ASSIGNED field, by index. Ticks
        /// made in the browser are not in the ViewState copy, so this brings the table in line
        /// before rows are moved. This assumes visible index i is table row i, which holds while
        /// the grid shows the table unsorted and unfiltered.
        /// </summary>
        private void SetdsAssgProp_checkbox()
        {
            try
            {
                for (short drowcount = 0; drowcount <= dsAssgProp.Tables[0].Rows.Count - 1; drowcount++)
                {
                    GridViewDataColumn column = gdDefCol.Columns["ASSIGNED"] as GridViewDataColumn;
                    if (((ASPxCheckBox)gdDefCol.FindRowCellTemplateControl(drowcount, column, "CHKASSG")).Checked == false)
                    {
                        dsAssgProp.Tables[0].Rows[drowcount]["ASSIGNED"] = false;

                    }
                    else
                    {
                        dsAssgProp.Tables[0].Rows[drowcount]["ASSIGNED"] = true;
                    }
                    dsAssgProp.Tables[0].AcceptChanges();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Moves the focused row one place down by removing it and reinserting a copy one index
        /// lower in DEFCOL. The move only happens when the focused row is checked, and it does
        /// nothing on the last row or with no focus. ORDERID values travel with their rows, so only
        /// the table order changes.
        /// </summary>
        protected void btnDown_Click()
        {
            string propertyid = null;
            string headername = null;
            double orderid = 0;
            bool selectedcheckboxval = false;
            bool dwncheckboxval = false;

            try
            {

                if (gdDefCol.FocusedRowIndex >= 0)
                {
                    // The table is synced with the browser's ticks before any row is removed, so
                    // unsaved ticks on other rows survive the rebind.
                    SetdsAssgProp_checkbox();

                    int inprowindex = gdDefCol.FocusedRowIndex;

                    GridViewDataColumn column = gdDefCol.Columns["ASSIGNED"] as GridViewDataColumn;
                    if (((ASPxCheckBox)gdDefCol.FindRowCellTemplateControl(inprowindex, column, "CHKASSG")).Checked == false)
                    {
                        selectedcheckboxval = false;

                    }
                    else
                    {
                        selectedcheckboxval = true;
                    }

                    // The focused row's checkbox is read before this boundary check, but nothing
                    // happens when the focused row is already last.
                    if (inprowindex == gdDefCol.VisibleRowCount - 1) return;

                    if (((ASPxCheckBox)gdDefCol.FindRowCellTemplateControl(inprowindex + 1, column, "CHKASSG")).Checked == false)
                    {
                        dwncheckboxval = false;
                    }
                    else
                    {
                        dwncheckboxval = true;
                    }

                    // Unchecked rows cannot be moved.
                    if (selectedcheckboxval)
                    {
                        DataRow drowDef = dsAssgProp.Tables["DEFCOL"].NewRow();

                        propertyid = gdDefCol.GetRowValues(inprowindex, "PROPERTYID").ToString();

                        headername = gdDefCol.GetRowValues(inprowindex, "FILE ATTRIBUTES").ToString();

                        orderid = Convert.ToDouble(gdDefCol.GetRowValues(inprowindex, "ORDERID"));

                        drowDef["PROPERTYID"] = propertyid;
                        drowDef["FILE ATTRIBUTES"] = headername;
                        drowDef["ORDERID"] = orderid;
                        drowDef["ASSIGNED"] = selectedcheckboxval;
                        // The selected row's values are copied into a new row first, because a
                        // removed DataRow cannot be reinserted.
                        dsAssgProp.Tables["DEFCOL"].Rows.RemoveAt(inprowindex);
                        dsAssgProp.Tables["DEFCOL"].AcceptChanges();

                        // After the removal, the row below has shifted up to inprowindex, so
                        // inserting at inprowindex + 1 places the copy just after it. For example,
                        // rows A(2), B(3): focusing A gives B, A.
                        dsAssgProp.Tables["DEFCOL"].Rows.InsertAt(drowDef, inprowindex + 1);
                        dsAssgProp.Tables["DEFCOL"].AcceptChanges();

                        // The row now at inprowindex is the one that used to be below, and it gets
                        // back its own checkbox state.
                        dsAssgProp.Tables["DEFCOL"].Rows[inprowindex]["ASSIGNED"] = dwncheckboxval;
                        dsAssgProp.Tables["DEFCOL"].AcceptChanges();

                        // The reordered table goes back into ViewState so the next move or save
                        // starts from it.
                        this.ViewState["DSCOLUMNCHOOSER"] = dsAssgProp;

                        gdDefCol.DataSource = dsAssgProp;

                        gdDefCol.DataBind();

                        // Focus follows the moved row, so repeated clicks keep moving the same
                        // column.
                        gdDefCol.FocusedRowIndex = inprowindex + 1;

                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Moves the focused row one place up. Instead of moving the focused row itself, it removes
        /// the row above and reinserts a copy of it just below. It does nothing on the first row,
        /// with no focus, or when the focused row is unchecked.
        /// </summary>
        protected void btnUp_Click()
        {
            string propertyid = null;
            string headername = null;
            double orderid = 0;
            bool selectedcheckboxval = false;
            bool upcheckboxval = false;

            try
            {

                if (gdDefCol.FocusedRowIndex >= 0)
                {
                    SetdsAssgProp_checkbox();

                    int inprowindex = gdDefCol.FocusedRowIndex;

                    GridViewDataColumn column = gdDefCol.Columns["ASSIGNED"] as GridViewDataColumn;
                    if (((ASPxCheckBox)gdDefCol.FindRowCellTemplateControl(inprowindex, column, "CHKASSG")).Checked == false)
                    {
                        selectedcheckboxval = false;

                    }
                    else
                    {
                        selectedcheckboxval = true;
                    }

                    // Row 0 has nothing above it.
                    if (inprowindex == 0) return;

                    if (((ASPxCheckBox)gdDefCol.FindRowCellTemplateControl(inprowindex - 1, column, "CHKASSG")).Checked == false)
                    {
                        upcheckboxval = false;
                    }
                    else
                    {
                        upcheckboxval = true;
                    }

                    // The copied row is the one above, carrying its own checkbox state in
                    // upcheckboxval.
                    if (selectedcheckboxval)
                    {
                        DataRow drowDef = dsAssgProp.Tables["DEFCOL"].NewRow();
                        propertyid = gdDefCol.GetRowValues((inprowindex - 1), "PROPERTYID").ToString();
                        headername = gdDefCol.GetRowValues((inprowindex - 1), "FILE ATTRIBUTES").ToString();
                        orderid = Convert.ToDouble(gdDefCol.GetRowValues((inprowindex - 1), "ORDERID"));

                        drowDef["PROPERTYID"] = propertyid;
                        drowDef["FILE ATTRIBUTES"] = headername;
                        drowDef["ORDERID"] = orderid;
                        drowDef["ASSIGNED"] = upcheckboxval;

                        // Removing the upper row shifts the focused row to inprowindex - 1.
                        // Inserting the copy at inprowindex then puts it right below, so rows A, B
                        // with B focused become B, A.
                        dsAssgProp.Tables["DEFCOL"].Rows.RemoveAt(inprowindex - 1);
                        dsAssgProp.Tables["DEFCOL"].AcceptChanges();

                        dsAssgProp.Tables["DEFCOL"].Rows.InsertAt(drowDef, inprowindex);
                        dsAssgProp.Tables["DEFCOL"].AcceptChanges();

                        // The row now at inprowindex - 1 is the focused one, and it keeps its
                        // checked state.
                        dsAssgProp.Tables["DEFCOL"].Rows[inprowindex - 1]["ASSIGNED"] = selectedcheckboxval;
                        dsAssgProp.Tables["DEFCOL"].AcceptChanges();

                        this.ViewState["DSCOLUMNCHOOSER"] = dsAssgProp;

                        gdDefCol.DataSource = dsAssgProp;

                        gdDefCol.DataBind();

                        // Focus moves up with the row, so the same column stays selected for the
                        // next click.
                        gdDefCol.FocusedRowIndex = inprowindex - 1;

                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Gives each data row's chkAssg template checkbox a client instance name built from the
        /// row's visible index, such as chkAssg0 for the first row. Browser script can then address
        /// each row's checkbox by that name.
        /// </summary>
        protected void gdDefCol_HtmlRowCreated(object sender, DevExpress.Web.ASPxGridViewTableRowEventArgs e)
        {
            try
            {
                if (e.RowType == GridViewRowType.Data)
                {
                    // Find the editor control  
                    GridViewDataColumn column = (sender as ASPxGridView).Columns["ASSIGNED"] as GridViewDataColumn;
                    // If the grid has no ASSIGNED data column, the step is skipped.
                    if (column != null) ((sender as ASPxGridView).FindRowCellTemplateControl(e.VisibleIndex, column, "chkAssg") as ASPxEditBase).ClientInstanceName = "chkAssg" + e.VisibleIndex.ToString();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
    }
}
