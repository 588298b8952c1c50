/*
 * Lists and edits the relations between one item, given by the FID request value, and other files
 * or folders. Page_Load opens a database connection and fills the grid through the GETALL
 * procedure on first load. On postbacks, a "DeleteRelation" event argument removes each
 * '#'-separated ID through REMOVERELATION and drops it from the table cached in ViewState. A
 * "NewRelation" argument sends comma-separated IDs to NEWRELATION and requeries. Both edits need
 * the CREATEVERSION right on FID, and Page_Load's finally block closes the connection and hides
 * the client's processing window.
 */
using System;
using System.Web;
using DevExpress.Pdf;
using DevExpress.Web;
using System.Data;
using System.Web.UI;
using System.Threading;
using DBOperation;
using System.Drawing;
using System.Globalization;
using System.Configuration;
using System.IO;
using System.Collections;
using Resources;
using JalraVex;


namespace EvlaVia
{
    public class RelationForm : System.Web.UI.Page
    {
        /// <summary>
        /// Trimmed FID request value identifying the item whose relations are shown. It is read in
        /// Page_Load before any branch uses it.
        /// </summary>
        string FFID;
        /// <summary>
        /// Parameter names and values passed in matching order to the stored-procedure calls. Both
        /// lists are recreated before each call.
        /// </summary>
        ArrayList arrParam_rel;
        ArrayList arrValue_rel;
        ArrayList arrdtype_rel;
        protected System.Web.UI.HtmlControls.HtmlForm form1;
        protected System.Web.UI.UpdatePanel UPRelation;
        protected DevExpress.Web.ASPxMenu ToolBarRelation;
        protected DevExpress.Web.ASPxGridView _GridviewRelation;
        protected System.Web.UI.ScriptManager ScriptManager1;
        protected DevExpress.Web.ASPxPopupControl WinDocBrowser;
        protected DevExpress.Web.PopupControlContentControl PopupControlContentControl5;
        protected DevExpress.Web.ASPxPopupControl ASPxPopupControl2;
        /// <summary>
        /// Sets formatting and resource cultures from the LNCulture setting before controls are
        /// created.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        /// <summary>
        /// Relation rows with added ICON and NAME columns. They are kept in ViewState between
        /// postbacks so that deletions can update the grid without requerying.
        /// </summary>
        DataSet dsRelationInfo;       
        /// <summary>
        /// Holds the event argument with the "DeleteRelation" prefix removed.
        /// </summary>
        string FFRelID;
        /// <summary>
        /// Holds the event argument with the "NewRelation" prefix removed.
        /// </summary>
        string FFNewID;
        /// <summary>
        /// One connection per request, opened in Page_Load and closed and disposed in its finally
        /// block. SetRelationGrid relies on it being open.
        /// </summary>
        clsSQLDBOperation objDB = null;
        protected void Page_Load(object sender, EventArgs e)
        {
            Common.CheckUserLogin(false);
            try
            {
                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                dsRelationInfo = new DataSet();
                // If FID is absent, Trim throws, and the catch below shows the error.
                FFID=Request["FID"].Trim();

                #region "Page Load - First time"
                if (IsPostBack == false)
                {
                    //Set Relation Grid
                    SetRelationGrid();
                    // Toolbar item 1 is enabled only if the grid has a focused row after binding.
                    if (_GridviewRelation.FocusedRowIndex < 0)
                    {
                        ToolBarRelation.Items[1].ClientEnabled = false;
                    }
                    else
                    {
                        ToolBarRelation.Items[1].ClientEnabled = true;
                    }
                }
                #endregion

                #region "Page Post Back - Delete Relation"
                else if (Request[postEventArgumentID].Contains("DeleteRelation"))
                {
                    if(!Common.FileFolderRight(FFID,RIGHT.CREATEVERSION))
                    {
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A49);
                        return;
                    }
                    // Every occurrence of the keyword is removed before splitting on '#'. For
                    // example, "DeleteRelationA#B" gives the IDs "A" and "B".
                    FFRelID = Request[postEventArgumentID].Replace("DeleteRelation", "");
                    string[] strDelID = FFRelID.Split('#');
                    // The table comes from ViewState rather than the database, so it matches what
                    // the grid last showed.
                    dsRelationInfo = (DataSet)ViewState["dsRelationInfo"];
                    foreach (string DelID in strDelID)
                    {

                        arrParam_rel = new ArrayList();
                        arrValue_rel = new ArrayList();
                        arrParam_rel.Add("FID");
                        arrParam_rel.Add("FIDBELONGSTO");
                        arrValue_rel.Add(FFID);
                        arrValue_rel.Add(DelID);
                        // Each ID gets its own REMOVERELATION call, with FID as the source and the
                        // ID as FIDBELONGSTO.
                        objDB.storeProcedureNonQuery("REMOVERELATION", arrParam_rel, arrValue_rel);
                        DataRow[] row;
                        // Quotes in the ID are doubled because the ID sits inside a quoted
                        // DataTable.Select filter.
                        row = dsRelationInfo.Tables[0].Select("FFID='" + DelID.Replace("'", "''") + "'");
                        for (int i = 0; i < row.Length; i++)
                        {
                            dsRelationInfo.Tables[0].Rows.Remove(row[i]);
                            dsRelationInfo.Tables[0].AcceptChanges();
                        }
                    }
                    _GridviewRelation.DataSource = dsRelationInfo;
                    _GridviewRelation.DataBind();
                    // The reduced table is written back to ViewState so that a later deletion
                    // starts from it.
                    ViewState["dsRelationInfo"] = dsRelationInfo;
                    CreateIconTemplate(_GridviewRelation);
                    // Item 1 is disabled again after the rebind.
                    ToolBarRelation.Items[1].ClientEnabled = false;
                }
                #endregion

                #region "Page Post Back - New Relation documents"
                else if (Request[postEventArgumentID].Contains("NewRelation"))
                {
                    if(!Common.FileFolderRight(FFID,RIGHT.CREATEVERSION))
                    {
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A49);
                        return;
                    }

                    // New IDs are separated by commas, unlike the '#' used for deletion.
                    FFNewID = Request[postEventArgumentID].Replace("NewRelation", "");
                    string[] strNewID = FFNewID.Split(',');
                    string strData = "";
                    dsRelationInfo = (DataSet)ViewState["dsRelationInfo"];
                    // Drops the current item itself and rejoins the remaining IDs, trimmed, with
                    // commas. With FID "X", the argument " A, X ,B" gives "A,B".
                    foreach (string NewID in strNewID)
                    {
                        if (NewID.Trim() != FFID)
                        {
                            if (strData == "")
                                strData = NewID.Trim();
                            else
                                strData = strData.Trim() + "," + NewID.Trim();
                        }
                    }

                    int Ispermited = 1;
                    arrParam_rel = new ArrayList();
                    arrValue_rel = new ArrayList();
                    arrParam_rel.Add("SOURCE_ID");
                    arrParam_rel.Add("DESTINATIONID");
                    arrValue_rel.Add(FFID);
                    arrValue_rel.Add(strData);

                    // The whole list goes to NEWRELATION as DESTINATIONID in a single call. If
                    // every ID equalled FID, an empty string is sent.
                    objDB.storeProcedureNonQuery("NEWRELATION", arrParam_rel, arrValue_rel);


                    if (Ispermited != 0)
                    {
                        if (_GridviewRelation.Selection.Count > 0)
                        {
                            ToolBarRelation.Items[1].ClientEnabled = true;

                        }
                        // Requeries so that the new relations appear with their names and icons.
                        SetRelationGrid();
                    }
                }
                #endregion

                // Templates assigned in code are not kept across postbacks, so the icon template
                // is set again on each pass that gets this far.
                CreateIconTemplate(_GridviewRelation);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                if (objDB != null)
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }               
                // Also runs after the rights-check returns and after caught errors, so the
                // client's processing window is hidden in those cases too.
                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "HideProcessWindow();", true);
            }
        }

        /// <summary>
        /// Loads relations through GETALL with INTID 5, FID and the current user ID, then fills the
        /// added ICON and NAME columns row by row. It binds the result and caches it in ViewState.
        /// </summary>
        private void SetRelationGrid()
        {
            arrParam_rel = new ArrayList();
            arrValue_rel = new ArrayList();
            arrParam_rel.Add("INTID");
            arrValue_rel.Add(5);
            arrParam_rel.Add("FID");
            arrValue_rel.Add(FFID);

            arrParam_rel.Add("UID");
            arrValue_rel.Add(clsAppSetting.ApplicationSetting.UserID);

            dsRelationInfo = objDB.storeProcedureDataset("GETALL", arrParam_rel, arrValue_rel, null, null, null, null);

            //Insert Additional columns to get Icon and file/folder Name
            dsRelationInfo.Tables[0].Columns.Add(new DataColumn("ICON", System.Type.GetType("System.Object")));
            dsRelationInfo.Tables[0].Columns.Add(new DataColumn("NAME", System.Type.GetType("System.String")));

            foreach (DataRow row in dsRelationInfo.Tables[0].Rows)
            {
                // NAME is the last path segment of FNAME; for example, "Docs\Plan.docx" gives
                // "Plan.docx". The lowercased extension is taken from NAME.
                row["NAME"] = System.IO.Path.GetFileName(row["FNAME"].ToString());
                //Set Icon
                string ext = Path.GetExtension(row["NAME"].ToString().ToLower());

                // Folder rows (ID prefix "FD") are handled first. Among files, DOCTYPE "1" gets
                // "retention.png" whatever the extension; other files get "<ext>.png" when that
                // image exists, else "Others.png".
                if (row["FFID"].ToString().Substring(0, 2) == "FD")
                {
                    // A folder uses its ICONID image if present. Otherwise an FPATH without a
                    // backslash gets "2.png" and any other folder gets "1.png".
                    if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + row["ICONID"].ToString() + ".png")))
                        row["ICON"] = row["ICONID"].ToString() + ".png";
                    else if (!row["FPATH"].ToString().Contains("\\"))
                        row["ICON"] = "2.png";
                    else
                        row["ICON"] = "1.png";
                }
                else if (row["DOCTYPE"].ToString() == "1")
                    row["ICON"] = "retention.png";
                else if (ext == "")
                    row["ICON"] = "Others.png";
                else if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + ext.Substring(1) + ".png")))
                    row["ICON"] = ext.Substring(1) + ".png";
                else
                    row["ICON"] = "Others.png";


            }

            _GridviewRelation.ControlStyle.BackColor = Color.White;
            _GridviewRelation.DataSource = dsRelationInfo;
            _GridviewRelation.DataBind();
            // The cached DataSet becomes the starting table for the delete branch on the next
            // postback.
            ViewState["dsRelationInfo"] = dsRelationInfo;
            CreateIconTemplate(_GridviewRelation);
        }
        /// <summary>
        /// Called by Page_Load and SetRelationGrid after each bind.
        /// </summary>
        private void CreateIconTemplate(ASPxGridView Grd) // to create Template Objects
        {
            Grd.Columns["ICON"].DataItemTemplate = new FolderTemplate();
        }
        protected void _GridviewRelation_HtmlRowCreated(object sender, DevExpress.Web.ASPxGridViewTableRowEventArgs e)
        {
            try
            {
                if (e.RowType == DevExpress.Web.GridViewRowType.Data)
                {
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Copies each non-null cell value into the cell's title attribute so that it shows as a
        /// browser tooltip.
        /// </summary>
        protected void _GridviewRelation_HtmlDataCellPrepared(object sender, DevExpress.Web.ASPxGridViewTableDataCellEventArgs e)
        {
            if (e.CellValue != null)
            {
                e.Cell.Attributes.Add("title", e.CellValue.ToString());
            }
        }
    }
}
