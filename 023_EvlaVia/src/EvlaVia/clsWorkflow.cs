/*
 * Loads the current user's workflow instances through the WF_FILLWORKFLOW stored procedure, fills
 * in icon file names for each instance row, keeps the result in session and binds the master table
 * to a DevExpress grid. InstanceFound checks the three fill modes in turn to find which list holds
 * a given open instance. fillWorkFlow builds one grid column per data column and then calls
 * CustomizeGridColumns, which orders, captions and sizes them and attaches WorkFlowTemplate so the
 * icon columns show images from images/Folder. setDetaildGrid and the two width helpers widen the
 * last text column so the grids fill the screen width left after the side tree, a fixed left strip
 * and the scrollbar.
 */
using System;
using System.Collections;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.IO;
using Resources;
using DevExpress.Web;
using DevExpress.Utils;
using DevExpress.XtraPrinting;
using JalraVex.MelranexUserSettings;

namespace EvlaVia
{
    /// <summary>
    /// The DB field is shared by InstanceFound and fillWorkFlow. Each call assigns a new connection
    /// object to it and closes it in a finally block. Only Dispose disposes the object assigned
    /// last.
    /// </summary>
    public class clsWorkflow : IDisposable
    {
        private DBOperation.clsSQLDBOperation DB;
        /// <summary>
        /// Set once disposal has run, so that later Dispose calls do nothing.
        /// </summary>
        private bool disposedValue;

        /// <summary>
        /// When disposing is true (the public Dispose path), releases the connection object held in
        /// DB, then forces a garbage collection and waits for pending finalizers.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {

                    if (DB != null)
                        DB.Dispose();

                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                }
            }

            // Set outside the disposing branch, so a call with disposing false also marks the
            // object as disposed.
            this.disposedValue = true;
        }

        public void Dispose()
        {
            Dispose(true);
            // Disposal is already done here, so the runtime is told not to finalize this object.
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Returns true together with the first fill mode whose list contains the instance. The
        /// modes are tried in the order AssignedToMe, ParticipatedByMe, ManagingAndWatching, so an
        /// instance that appears in several lists reports the earliest one. If the instance is not
        /// found, is no longer open, or an error occurs, the method returns false and sets the out
        /// value to AssignedToMe, because an out parameter must always be assigned.
        /// </summary>
        public bool InstanceFound(int InstanceID, out WFFillMode wffillmode)
        {
            try
            {
                System.Collections.ArrayList arrParams = null;
                System.Collections.ArrayList arrValues = null; ;

                DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();

                // Only instances with COMPLETED=0 and CANCELLED=0 count. A finished or cancelled
                // instance returns false straight away, without calling the stored procedure.
                if (Convert.ToInt32(DB.cmdExecuteScalar("SELECT COUNT(*) FROM WFINSTANCEMASTER WHERE INSTANCEID=" + InstanceID.ToString() + " AND COMPLETED=0 AND CANCELLED=0")) > 0)
                {
                    DataSet dsWorkFlow = new DataSet();
                    arrParams = new ArrayList();
                    arrValues = new ArrayList();
                    // The names and values are parallel lists matched by index. INTID carries the
                    // fill mode as an Int16, and USERID carries the current user from the
                    // application settings.
                    arrParams.Add("INTID");
                    arrValues.Add(Convert.ToInt16(WFFillMode.AssignedToMe));
                    arrParams.Add("USERID");
                    arrValues.Add(clsAppSetting.ApplicationSetting.UserID);
                    dsWorkFlow = DB.storeProcedureDataset("WF_FILLWORKFLOW", arrParams, arrValues, null, null, null, null);
                    // Filters the first returned table in memory. For example, InstanceID 42 gives
                    // the filter "INSTANCEID=42", and any matching row means a hit for this mode.
                    if (dsWorkFlow.Tables[0].Select("INSTANCEID=" + InstanceID, "").Count() > 0)
                    {
                        wffillmode = WFFillMode.AssignedToMe;
                        return true;
                    }
                    else
                    {
                        // Resets the dataset and both parameter lists before the next mode is
                        // tried. Without the Clear calls, the next procedure call would receive
                        // INTID and USERID twice.
                        dsWorkFlow.Clear();
                        dsWorkFlow.AcceptChanges();
                        arrParams.Clear();
                        arrValues.Clear();
                        arrParams.Add("INTID");
                        arrValues.Add(Convert.ToInt16(WFFillMode.ParticipatedByMe));
                        arrParams.Add("USERID");
                        arrValues.Add(clsAppSetting.ApplicationSetting.UserID);
                        dsWorkFlow = DB.storeProcedureDataset("WF_FILLWORKFLOW", arrParams, arrValues, null, null, null, null);
                        if (dsWorkFlow.Tables[0].Select("INSTANCEID=" + InstanceID, "").Count() > 0)
                        {
                            wffillmode = WFFillMode.ParticipatedByMe;
                            return true;
                        }
                        else
                        {
                            dsWorkFlow.Clear();
                            dsWorkFlow.AcceptChanges();
                            arrParams.Clear();
                            arrValues.Clear();
                            arrParams.Add("INTID");
                            arrValues.Add(Convert.ToInt16(WFFillMode.ManagingAndWatching));
                            arrParams.Add("USERID");
                            arrValues.Add(clsAppSetting.ApplicationSetting.UserID);
                            dsWorkFlow = DB.storeProcedureDataset("WF_FILLWORKFLOW", arrParams, arrValues, null, null, null, null);
                            if (dsWorkFlow.Tables[0].Select("INSTANCEID=" + InstanceID, "").Count() > 0)
                            {
                                wffillmode = WFFillMode.ManagingAndWatching;
                                return true;
                            }
                            dsWorkFlow.Dispose();

                            arrValues = null;
                            arrParams = null;

                            // Reached only when none of the three lists contains the instance.
                            wffillmode = WFFillMode.AssignedToMe;
                            return false;
                        }
                    }
                }
                else
                {
                    wffillmode = WFFillMode.AssignedToMe;
                    return false;
                }
            }
            catch (Exception ex)
            {
                // The error is shown through Common.Error_Display and the instance is reported as
                // not found.
                Common.Error_Display(ex);
                wffillmode = WFFillMode.AssignedToMe;
                return false;
            }
            finally
            {
                // Runs on every path, including the early returns inside the try block.
                DB.closeConnection();
            }
        }

        /// <summary>
        /// Rebuilds the master grid from scratch for the chosen fill mode. The procedure must
        /// return at least two tables: instance rows first and step detail rows second. Both tables
        /// are kept in session under "WORKFLOW", but only the first is bound here.
        /// </summary>
        public void fillWorkFlow(ASPxGridView grdMaster, WFFillMode wfFillMode)
        {
            try
            {
                System.Collections.ArrayList arrParams = null;
                System.Collections.ArrayList arrValues = null;
                string fileExtn;
                DataSet dsWorkFlow = new DataSet();

                DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();
                arrParams = new ArrayList();
                arrValues = new ArrayList();
                arrParams.Add("INTID");
                arrValues.Add(Convert.ToInt16(wfFillMode));
                arrParams.Add("USERID");
                arrValues.Add(clsAppSetting.ApplicationSetting.UserID);
                // The tables are renamed so that the rest of this method, and anything that reads
                // the session dataset, can address them by name instead of by position.
                dsWorkFlow = DB.storeProcedureDataset("WF_FILLWORKFLOW", arrParams, arrValues, null, null, null, null);
                dsWorkFlow.Tables[0].TableName = "WFINSTANCEMASTER";
                dsWorkFlow.Tables[1].TableName = "WFINSTANCEDETAILS";

                // ICON and XICON are added as object columns. They hold image file names, which
                // WorkFlowTemplate turns into image URLs.
                dsWorkFlow.Tables[0].Columns.Add("ICON", System.Type.GetType("System.Object"));
                dsWorkFlow.Tables[0].Columns.Add("XICON", System.Type.GetType("System.Object"));

                foreach (DataRow rDr in dsWorkFlow.Tables["WFINSTANCEMASTER"].Rows)
                {
                    // A comma in DOCIDS means the row covers several documents, so it gets the
                    // shared "-2.png" icon.
                    if (rDr["DOCIDS"].ToString().Contains(","))
                    {
                        rDr["ICON"] = "-2.png"; //MULTIPLE DOCUMENTS
                    }
                    else if (rDr["DOCIDS"].ToString().StartsWith("FL"))
                    {
                        // For DOCIDS starting with "FL", the icon comes from the file extension.
                        // DOCTYPE "1" takes precedence over the extension. For example, FILENAME
                        // "report.pdf" gives ".pdf", Substring(1) gives "pdf", and pdf.png is used
                        // if images\Folder\pdf.png exists; otherwise Others.png is used.
                        fileExtn = Path.GetExtension(rDr["FILENAME"].ToString());
                        if (rDr["DOCTYPE"].ToString() == "1")
                        {
                            rDr["ICON"] = "retention.png"; //RETENTION
                        }
                        else if (fileExtn == "")
                        {
                            rDr["ICON"] = "Others.png"; //OTHERS
                        }
                        else if (File.Exists(HttpContext.Current.Server.MapPath(@"images\Folder\" + fileExtn.Substring(1) + ".png")))
                        {
                            rDr["ICON"] = fileExtn.Substring(1) + ".png";
                        }
                        else
                        {
                            rDr["ICON"] = "Others.png"; //OTHERS
                        }

                    }
                    else
                    {
                        // All other rows use ICONID. An existing images\Folder\<ICONID>.png is
                        // reused as a disk cache. Otherwise the bytes are read from ICONMASTER and
                        // written to that path, so later loads find the file.
                        if (File.Exists(HttpContext.Current.Server.MapPath(@"images\Folder\" + rDr["ICONID"].ToString() + ".png")))
                        {
                            rDr["ICON"] = rDr["ICONID"].ToString() + ".png";
                        }
                        else
                        {
                            try
                            {
                                // Any failure here, such as a missing row, a value that is not a
                                // byte array, or a write error, is caught below and the row falls
                                // back to "1.png".
                                byte[] imgByte = (byte[])DB.cmdExecuteScalar("SELECT ICON FROM ICONMASTER WHERE ICONID=" + rDr["ICONID"]);
                                using (var fs = new FileStream(HttpContext.Current.Server.MapPath(@"images\Folder\" + rDr["ICONID"].ToString() + ".png"), FileMode.Create))
                                {
                                    // FileMode.Create truncates an existing file, so the whole
                                    // byte array replaces any earlier content.
                                    fs.Seek(0, SeekOrigin.Begin);
                                    fs.Write(imgByte, 0, imgByte.Length);
                                    fs.Close();
                                }
                                rDr["ICON"] = rDr["ICONID"].ToString() + ".png";
                            }
                            catch (Exception)
                            { rDr["ICON"] = "1.png"; }
                        }
                    }
                    // Rows with a true PRIORITY get "priority.png" only when that file exists;
                    // otherwise XICON stays DBNull. Rows without priority get "-1.png".
                    if (Convert.ToBoolean(rDr["PRIORITY"]))
                    {
                        if (File.Exists(HttpContext.Current.Server.MapPath(@"images\Folder\priority.png")))
                        {
                            rDr["XICON"] = "priority.png";
                        }
                    }
                    else
                    { rDr["XICON"] = "-1.png"; }
                }


                // Cleared before the grid is rebuilt. If a later step throws, the session entry
                // stays null instead of keeping the previous result.
                HttpContext.Current.Session["WORKFLOW"] = null;

                // Old columns are removed and one text column is added per data column, including
                // the new icon columns. DateTime columns get the "g" format, which shows a short
                // date plus a short time.
                grdMaster.Columns.Clear();
                grdMaster.DataSource = dsWorkFlow.Tables["WFINSTANCEMASTER"];
                grdMaster.FilterExpression = string.Empty;
                foreach (DataColumn col in dsWorkFlow.Tables["WFINSTANCEMASTER"].Columns)
                {
                    DevExpress.Web.GridViewDataTextColumn dc = new DevExpress.Web.GridViewDataTextColumn();
                    if (col.DataType == System.Type.GetType("System.DateTime"))
                        dc.PropertiesEdit.DisplayFormatString = "g";
                    dc.FieldName = col.ColumnName;

                    // Header filters are turned off for the icon columns, because those columns
                    // hold only image file names.
                    if (col.ColumnName == "ICON" || col.ColumnName == "XICON")
                    {
                        dc.Settings.AllowHeaderFilter = DefaultBoolean.False;
                    }

                    grdMaster.Columns.Add(dc);
                }

                // COLATTACHMENT joins an image name and PROCESSID with "♠" as the separator. For
                // example, a row with attachments and PROCESSID 17 gets "attachment.png♠17", and a
                // row without attachments gets "-1.png♠17".
                dsWorkFlow.Tables["WFINSTANCEDETAILS"].Columns.Add("COLATTACHMENT");

                foreach (DataRow rDr in dsWorkFlow.Tables["WFINSTANCEDETAILS"].Rows)
                {
                    if (rDr["ATTACHDOCSID"] == DBNull.Value)
                    { rDr["COLATTACHMENT"] = "-1.png♠" + rDr["PROCESSID"]; }
                    else
                    { rDr["COLATTACHMENT"] = "attachment.png♠" + rDr["PROCESSID"]; }

                }

                grdMaster.SettingsBehavior.AllowSort = true;
                grdMaster.SettingsBehavior.AllowGroup = false;

                HttpContext.Current.Session["WORKFLOW"] = dsWorkFlow;

                ((System.Data.DataTable)grdMaster.DataSource).DefaultView.Sort = "PRIORITY DESC,DUEDATE ASC";

                // The default view was sorted just above by priority first and then by earliest
                // due date. Binding after that sort makes the grid open in this order, on page 0
                // with no rows selected.
                grdMaster.DataBind();
                grdMaster.PageIndex = 0;
                grdMaster.Selection.UnselectAll();

                // Must run after the columns have been created from the table, because it looks
                // every column up by its data column name.
                CustomizeGridColumns(grdMaster);

                dsWorkFlow.Dispose();

            }

            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                DB.closeConnection();
            }


        }

        /// <summary>
        /// Expects every named column to exist. A missing column, or a date column that is not a
        /// GridViewDataTextColumn, throws. The error is then displayed, and none of the later
        /// settings are applied.
        /// </summary>
        public void CustomizeGridColumns(ASPxGridView grdMaster)
        {
            try
            {
                //Master Grid
                (grdMaster.Columns["DUEDATE"] as DevExpress.Web.GridViewDataTextColumn).PropertiesTextEdit.DisplayFormatString = "g";
                (grdMaster.Columns["ASSIGNEDDATE"] as DevExpress.Web.GridViewDataTextColumn).PropertiesTextEdit.DisplayFormatString = "g";
                (grdMaster.Columns["INITIATEDATE"] as DevExpress.Web.GridViewDataTextColumn).PropertiesTextEdit.DisplayFormatString = "g";

                // A VisibleIndex of -1 hides these key columns. The columns set to Visible=false
                // further down are hidden in the same way.
                grdMaster.Columns["INSTANCEID"].VisibleIndex = -1;
                grdMaster.Columns["STEPID"].VisibleIndex = -1;
                grdMaster.Columns["WFID"].VisibleIndex = -1;
                grdMaster.Columns["WFDESC"].VisibleIndex = -1;
                grdMaster.Columns["PREVSTEPID"].VisibleIndex = -1;
                grdMaster.Columns["PREVPROCESSID"].VisibleIndex = -1;
                grdMaster.Columns["PROCESSID"].VisibleIndex = -1;
                grdMaster.Columns["PARTICIPATEDBY"].Visible = false;
                grdMaster.Columns["PRIORITY"].Visible = false;
                grdMaster.Columns["CHECKOUT"].Visible = false;
                grdMaster.Columns["DOCIDS"].Visible = false;
                grdMaster.Columns["DOCTYPE"].Visible = false;
                grdMaster.Columns["ICONID"].Visible = false;
                // Puts the priority icon first and the document icon second, followed by the
                // readable columns in the order shown.
                grdMaster.Columns["XICON"].VisibleIndex = 0;
                grdMaster.Columns["ICON"].VisibleIndex = 1;
                grdMaster.Columns["FILENAME"].VisibleIndex = 2;
                grdMaster.Columns["WFNAME"].VisibleIndex = 3;
                grdMaster.Columns["INITIATEDATE"].VisibleIndex = 4;
                grdMaster.Columns["STEPNAME"].VisibleIndex = 5;
                grdMaster.Columns["ASSIGNEDDATE"].Visible = false;
                grdMaster.Columns["DUEDATE"].VisibleIndex = 6;
                grdMaster.Columns["PARTICIPANTS"].VisibleIndex = 7;
                grdMaster.Columns["STEPINSTRUCTIONS"].VisibleIndex = 8;

                grdMaster.Columns["FILENAME"].Caption = Resources.Resource.WF_Master_col1_caption_docs.ToString();
                grdMaster.Columns["WFNAME"].Caption = Resources.Resource.WF_Master_col2_caption_workflow.ToString();
                grdMaster.Columns["INITIATEDATE"].Caption = Resources.Resource.clsGrid_WFCap_Initiated.ToString();
                grdMaster.Columns["STEPNAME"].Caption = Resources.Resource.WF_Master_col3_caption_step.ToString();
                grdMaster.Columns["STEPINSTRUCTIONS"].Caption = Resources.Resource.WF_Master_col4_caption_stepinst.ToString();
                grdMaster.Columns["ASSIGNEDDATE"].Caption = Resources.Resource.WF_Master_col5_caption_startdate.ToString();
                grdMaster.Columns["DUEDATE"].Caption = Resources.Resource.WF_Master_col6_caption_duedate.ToString();
                grdMaster.Columns["PARTICIPANTS"].Caption = Resources.Resource.WF_Master_col7_caption_parti.ToString();
                // The icon columns get a blank caption, so their headers show no text.
                grdMaster.Columns["ICON"].Caption = " ";
                grdMaster.Columns["XICON"].Caption = " ";

                // Fixed widths in pixels. lastColumnWidth later sums these widths to find the
                // space left for STEPINSTRUCTIONS.
                grdMaster.Columns["FILENAME"].Width = 237;
                grdMaster.Columns["WFNAME"].Width = 163;
                grdMaster.Columns["INITIATEDATE"].Width = 147;
                grdMaster.Columns["STEPNAME"].Width = 140;
                grdMaster.Columns["DUEDATE"].Width = 147;
                grdMaster.Columns["PARTICIPANTS"].Width = 185;
                grdMaster.Columns["ICON"].Width = 23;
                grdMaster.Columns["XICON"].Width = 20;
                // With left alignment and zero padding, the document icon fits inside its 23-pixel
                // column.
                grdMaster.Columns["ICON"].CellStyle.HorizontalAlign = HorizontalAlign.Left;
                grdMaster.Columns["ICON"].CellStyle.Paddings.Padding = 0;

                // The template is attached so the icon columns render images. STEPINSTRUCTIONS,
                // which gets no fixed width here, is then widened to fill the remaining space.
                CreateIconTemplate(grdMaster, "MASTER");
                lastColumnWidth(grdMaster, "MASTER");

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Acts only when status is "MASTER", in any letter case; any other status does nothing.
        /// Each icon column that exists gets its own WorkFlowTemplate instance.
        /// </summary>
        public void CreateIconTemplate(ASPxGridView Grd, string status)
        {
            try
            {
                if (status.ToUpper() == "MASTER")
                {
                    if ((GridViewDataColumn)Grd.Columns["ICON"] != null)
                    {
                        ((GridViewDataColumn)Grd.Columns["ICON"]).DataItemTemplate = new WorkFlowTemplate();
                    }
                    if ((GridViewDataColumn)Grd.Columns["XICON"] != null)
                    {
                        ((GridViewDataColumn)Grd.Columns["XICON"]).DataItemTemplate = new WorkFlowTemplate();
                    }
                }

            }


            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Expects the detail grid to already have its columns, including COLATTACHMENT. The three
        /// date columns must be GridViewDataDateColumn; otherwise the as-cast returns null and the
        /// format assignment throws into the catch.
        /// </summary>
        public void setDetaildGrid(ASPxGridView GrdDetail, ASPxGridView GrdMaster)
        {
            try
            {
                (GrdDetail.Columns["DUEDATE"] as DevExpress.Web.GridViewDataDateColumn).PropertiesDateEdit.DisplayFormatString = "g";
                (GrdDetail.Columns["ASSIGNEDDATE"] as DevExpress.Web.GridViewDataDateColumn).PropertiesDateEdit.DisplayFormatString = "g";
                (GrdDetail.Columns["ACTIONDATE"] as DevExpress.Web.GridViewDataDateColumn).PropertiesDateEdit.DisplayFormatString = "g";

                // Hides key and id columns, then lays out the visible columns left to right from
                // step name to step instructions.
                GrdDetail.Columns["INSTANCEID"].VisibleIndex = -1;
                GrdDetail.Columns["STEPID"].VisibleIndex = -1;
                GrdDetail.Columns["DELEGATEDBY"].VisibleIndex = -1;
                GrdDetail.Columns["PREVPROCESSID"].VisibleIndex = -1;
                GrdDetail.Columns["PROCESSID"].VisibleIndex = -1;
                GrdDetail.Columns["TRANSID"].VisibleIndex = -1;
                GrdDetail.Columns["DELEGATEDTO"].Visible = false;
                GrdDetail.Columns["ATTACHDOCSID"].Visible = false;
                GrdDetail.Columns["ATTACHDOCSNAME"].Visible = false;
                GrdDetail.Columns["STEPNAME"].VisibleIndex = 0;
                GrdDetail.Columns["ASSIGNEDDATE"].VisibleIndex = 1;
                GrdDetail.Columns["DUEDATE"].VisibleIndex = 2;
                GrdDetail.Columns["ACTIONNAME"].VisibleIndex = 3;
                GrdDetail.Columns["ACTIONBY"].VisibleIndex = 4;
                GrdDetail.Columns["ACTIONDATE"].VisibleIndex = 5;
                GrdDetail.Columns["COLATTACHMENT"].VisibleIndex = 6;
                GrdDetail.Columns["COMMENTS"].VisibleIndex = 7;
                GrdDetail.Columns["PARTICIPANTS"].VisibleIndex = 8;
                GrdDetail.Columns["DELEGATION"].VisibleIndex = 9;
                GrdDetail.Columns["STEPINSTRUCTIONS"].VisibleIndex = 10;

                GrdDetail.Columns["STEPNAME"].Caption = Resources.Resource.WF_Detail_col7_caption_step.ToString();
                GrdDetail.Columns["STEPINSTRUCTIONS"].Caption = Resources.Resource.WF_Master_col4_caption_stepinst.ToString();
                GrdDetail.Columns["ASSIGNEDDATE"].Caption = Resources.Resource.WF_Master_col5_caption_startdate.ToString();
                GrdDetail.Columns["DUEDATE"].Caption = Resources.Resource.WF_Master_col6_caption_duedate.ToString();
                GrdDetail.Columns["PARTICIPANTS"].Caption = Resources.Resource.WF_Master_col7_caption_parti.ToString();
                GrdDetail.Columns["DELEGATION"].Caption = Resources.Resource.WF_Detail_col8_caption_delegation.ToString();
                GrdDetail.Columns["ACTIONNAME"].Caption = Resources.Resource.WF_Detail_col3_caption_action.ToString();
                GrdDetail.Columns["ACTIONBY"].Caption = Resources.Resource.WF_Detail_col4_caption_actionby.ToString();
                GrdDetail.Columns["ACTIONDATE"].Caption = Resources.Resource.WF_Detail_col5_caption_actiondt.ToString();
                GrdDetail.Columns["COMMENTS"].Caption = Resources.Resource.WF_Detail_col6_caption_comment.ToString();
                // The attachment column gets a blank caption, like the master icon columns.
                GrdDetail.Columns["COLATTACHMENT"].Caption = " ";

                GrdDetail.Columns["STEPNAME"].Width = 140;
                GrdDetail.Columns["STEPINSTRUCTIONS"].Width = 125;
                GrdDetail.Columns["ASSIGNEDDATE"].Width = 147;
                GrdDetail.Columns["DUEDATE"].Width = 147;
                GrdDetail.Columns["PARTICIPANTS"].Width = 185;
                GrdDetail.Columns["DELEGATION"].Width = 160;
                GrdDetail.Columns["ACTIONNAME"].Width = 137;
                GrdDetail.Columns["ACTIONBY"].Width = 132;
                GrdDetail.Columns["ACTIONDATE"].Width = 147;
                GrdDetail.Columns["COMMENTS"].Width = 155;
                GrdDetail.Columns["COLATTACHMENT"].Width = 30;

                // Balances the widths of the detail grid and the master grid against the same
                // available screen width.
                lastColumnWidth_Detail(GrdDetail, GrdMaster);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// The available width is screenWidth minus the side tree width, the 40-pixel left strip
        /// and the 26-pixel scrollbar. If the visible columns are narrower than that, the gap minus
        /// 27 more pixels is added to STEPINSTRUCTIONS (MASTER) or COMMENTS (DETAIL). Example:
        /// screenWidth 1600, side tree 250 and column total 1200 give 1600-250-40-1200-26-2-25 = 57
        /// extra pixels.
        /// </summary>
        public void lastColumnWidth(ASPxGridView Grd, string GrdName)
        {
            try
            {
                int totWidth = 0;
                double result = 0;
                // The side tree width is read from the user settings in session. Commas are
                // replaced with dots so that a value like "250,5" still parses. If parsing fails,
                // TryParse leaves result at 0.
                string resu = ((UserSettings)HttpContext.Current.Session["objUserSettings"]).GetTagCodeValue(UserSettings.UserProperty.SideTreeWidth, null).ToString();
                if (!(string.IsNullOrEmpty(resu)))
                {
                    double.TryParse(resu.Replace(",", "."), out result);
                }

                double leftNevWidth = 40;
                int scrollBar = 26;

                // Only visible columns count, so columns hidden by CustomizeGridColumns add
                // nothing to the total.
                foreach (GridViewColumn col in Grd.VisibleColumns)
                {
                    totWidth += Convert.ToInt32(col.Width.Value);
                }

                // Convert.ToInt32 on a double rounds to the nearest integer, with ties going to
                // the even number, so a side tree width of 250.5 counts as 250.
                if (totWidth < (clsAppSetting.ApplicationSetting.screenWidth - Convert.ToInt32(result) - Convert.ToInt32(leftNevWidth) - scrollBar))
                {
                    int lastColWidth = clsAppSetting.ApplicationSetting.screenWidth - Convert.ToInt32(result) - Convert.ToInt32(leftNevWidth) - totWidth - scrollBar - 2 - (25);

                    if (GrdName.ToUpper() == "MASTER")
                    {
                        Grd.Columns["STEPINSTRUCTIONS"].Width = Convert.ToInt32(Grd.Columns["STEPINSTRUCTIONS"].Width.Value + Unit.Pixel(lastColWidth).Value);
                    }
                    else if (GrdName.ToUpper() == "DETAIL")
                    {
                        Grd.Columns["COMMENTS"].Width = Convert.ToInt32(Grd.Columns["COMMENTS"].Width.Value + Unit.Pixel(lastColWidth).Value);
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Measures the detail grid, then adds the whole gap to the master grid's STEPINSTRUCTIONS.
        /// This version subtracts no extra margin. Example: screenWidth 1600, side tree 250 and
        /// detail total 1000 give 1600-250-40-1000-26 = 284 extra pixels.
        /// </summary>
        public void lastColumnWidth_Detail(ASPxGridView Grd, ASPxGridView GrdMaster)
        {
            try
            {
                int totWidth = 0;
                double result = 0;
                string resu = ((UserSettings)HttpContext.Current.Session["objUserSettings"]).GetTagCodeValue(UserSettings.UserProperty.SideTreeWidth, null).ToString();
                if (!(string.IsNullOrEmpty(resu)))
                {
                    double.TryParse(resu.Replace(",", "."), out result);
                }

                double leftNevWidth = 40;
                int scrollBar = 26;

                foreach (GridViewColumn col in Grd.VisibleColumns)
                {
                    totWidth += Convert.ToInt32(col.Width.Value);
                }

                if (totWidth < (clsAppSetting.ApplicationSetting.screenWidth - Convert.ToInt32(result) - Convert.ToInt32(leftNevWidth) - scrollBar))
                {
                    int lastColWidth = clsAppSetting.ApplicationSetting.screenWidth - Convert.ToInt32(result) - Convert.ToInt32(leftNevWidth) - totWidth - scrollBar;
                    GrdMaster.Columns["STEPINSTRUCTIONS"].Width = Convert.ToInt32(GrdMaster.Columns["STEPINSTRUCTIONS"].Width.Value + Unit.Pixel(lastColWidth).Value);
                    // Sums the detail grid's visible columns again before deciding whether
                    // COMMENTS also receives the extra width.
                    totWidth = 0;
                    foreach (GridViewColumn col in Grd.VisibleColumns)
                    {
                        totWidth += Convert.ToInt32(col.Width.Value);
                    }

                    if (totWidth < (clsAppSetting.ApplicationSetting.screenWidth - Convert.ToInt32(result) - Convert.ToInt32(leftNevWidth) - scrollBar))
                    {
                        // The same gap computed above is added to the detail COMMENTS column.
                        Grd.Columns["COMMENTS"].Width = Convert.ToInt32(Grd.Columns["COMMENTS"].Width.Value + Unit.Pixel(lastColWidth).Value);
                    }
                    else
                    {
                        // Otherwise the master STEPINSTRUCTIONS column takes the current width of
                        // COMMENTS.
                        GrdMaster.Columns["STEPINSTRUCTIONS"].Width = Grd.Columns["COMMENTS"].Width;
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

        }

        /// <summary>
        /// The numeric values are sent to WF_FILLWORKFLOW as INTID, so they must match what the
        /// procedure expects.
        /// </summary>
        public enum WFFillMode
        {
            AssignedToMe = 0,
            ParticipatedByMe = 1,
            ManagingAndWatching = 2
        }
    }

    /// <summary>
    /// Renders a grid cell as a left-aligned image whose URL is the cell text under images/Folder.
    /// For example, the text "pdf.png" becomes "images/Folder/pdf.png".
    /// </summary>
    class WorkFlowTemplate : ITemplate
    {
        public void InstantiateIn(Control container)
        {
            using (System.Web.UI.WebControls.Image img = new System.Web.UI.WebControls.Image())
            {
                // The cast relies on the DataItemTemplate container passed in being a
                // GridViewDataItemTemplateContainer. Its Text property holds the cell's display
                // text, which here is the file name stored in ICON or XICON.
                using (GridViewDataItemTemplateContainer cnt = (GridViewDataItemTemplateContainer)container)
                {
                    img.ImageUrl = string.Format("images/Folder/{0}", cnt.Text);
                    img.ImageAlign = ImageAlign.Left;
                    container.Controls.Add(img);
                }
            }
        }
    }
}
