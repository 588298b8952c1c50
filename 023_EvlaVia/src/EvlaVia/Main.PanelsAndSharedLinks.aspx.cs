/*
 * Fills the main page's user, group and profile lookups, colours overdue or flagged grid rows,
 * switches the view to the calendar, and builds the shared link grid. It also exposes static page
 * methods that client script can call. The lookup fill and the shared link fill store their result
 * tables in ViewState or Session, and the matching DataBinding handlers hand those tables back to
 * the controls on later binds without a new query. FillSharedLinkListing picks an icon file for
 * each row, rebuilds the grid columns, then sets toolbar items and client script according to the
 * listing format. The web methods each open their own connection and return plain strings such as
 * "T"/"F", "SUCCESS" or a status value.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using JalraVex;
using DevExpress.Web;
using System.Data;
using System.ServiceModel;
using System.Drawing;
using System.Web.Security;
using EvlaVia.Classes;
using System.Collections;
using System.IO;
using MelranexSharedLink = JalraVex.MelranexSharedLink;

namespace EvlaVia
{
    public partial class Main : System.Web.UI.Page
    {

        #region [Toptoolbar]

        protected void UpTopFreeSearch_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, this.Page);
        }
        #endregion

        #region [Menu Items]
        /// <summary>
        /// Fills only one of three lookups per call. If the group lookup is visible and
        /// USERLISTBYGROUP is set, it loads groups. If the user lookup is visible and the flag is
        /// clear, it loads all users except UR0000. Otherwise it loads only users with DELFLAG=1
        /// into ASPxGridLookup1. Each table is also stored in ViewState under its own key so the
        /// DataBinding handlers can restore it later.
        /// </summary>
        public void fillReportUser()
        {
            DataTable dtData = new DataTable();
            DataTable dtAssignP = new DataTable();
            DataSet ds = new DataSet();
            DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());

            try
            {

                if (GridLookUpGroup.ClientVisible == true && (USERLISTBYGROUP))
                {
                    dtData = objDB.cmdDataTable("SELECT GROUPID,GROUPNAME FROM GROUPMASTER  ORDER BY GROUPNAME");
                    GridLookUpGroup.DataSource = dtData;
                    this.ViewState["GridLookUpGroupData"] = dtData;
                    GridLookUpGroup.DataBind();
                }
                else if (GridLookup.ClientVisible == true && !(USERLISTBYGROUP))
                {



                    // The DELFLAG alias joins USERID and DELFLAG into one value, so the flag ends
                    // up as the last character that GridView_HtmlRowPrepared inspects.
                    dtData = objDB.cmdDataTable("SELECT USERNAME,USERID+DELFLAG DELFLAG  FROM USERMASTER WHERE USERID<>'UR0000' ORDER BY USERNAME");

                    ds.Tables.Add(dtData);
                    GridLookup.DataSource = ds.Tables[0];
                    this.ViewState["gridlookupdata"] = ds.Tables[0];
                    GridLookup.DataBind();

                    // The column is hidden after binding so the list shows only names, while its
                    // value stays in the row data for the row colouring handler.
                    GridLookup.Columns["DELFLAG"].Visible = false;
                    // Row colouring runs through this handler, which is attached only when this
                    // branch fills GridLookup.
                    GridLookup.GridView.HtmlRowPrepared += new ASPxGridViewTableRowEventHandler(GridView_HtmlRowPrepared);

                }

                else
                {
                    // Only active users (DELFLAG=1) are listed here. ASPxGridLookup1_DataBinding
                    // is empty, so the ViewState copy is not put back on rebind.
                    dtData = objDB.cmdDataTable("SELECT USERNAME,USERID  FROM USERMASTER WHERE DELFLAG=1 AND USERID<>'UR0000' ORDER BY USERNAME");

                    ds.Tables.Add(dtData);

                    this.ASPxGridLookup1.DataSource = ds.Tables[0];
                    this.ViewState["gridlookupdata1"] = ds.Tables[0];
                    this.ASPxGridLookup1.DataBind();
                }
            }
            catch (Exception ex)
            {
                // Any query or binding failure is passed to Common.Error_Display rather than
                // thrown to the page.
                Common.Error_Display(ex);
            }
            finally
            {
                dtData.Dispose();
                dtAssignP.Dispose();
                ds.Dispose();
                // The finally block runs on success and on failure, so the connection is closed
                // and disposed either way.
                if (objDB != null)
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
            }
        }
        /// <summary>
        /// Takes the last character of the row key as a string and paints the row red when it is
        /// "0". For example, a key ending in "0" turns red and one ending in "1" keeps its colour.
        /// </summary>
        private void GridView_HtmlRowPrepared(object sender, ASPxGridViewTableRowEventArgs e)
        {
            if (e.KeyValue.ToString().Substring(e.KeyValue.ToString().Length - 1, 1) == "0")
            {
                e.Row.ForeColor = Color.Red;
            }
        }
        /// <summary>
        /// Loads all profile names and binds them to the AssignPComboBox found inside
        /// lstReportSelection, using the name as both text and value. The combo is cleared first
        /// and bound only when the query returns rows, so an empty result leaves it with no items.
        /// </summary>
        public void fillprofile()
        {
            DataSet ds = new DataSet();
            DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());


            try
            {

                ds = objDB.cmdDataset("SELECT PROFILENAME FROM PROFILE ORDER BY PROFILENAME");
                using (ASPxComboBox objAssignP = (ASPxComboBox)lstReportSelection.FindControl("AssignPComboBox"))
                {

                    objAssignP.Items.Clear();

                    if (ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0)
                    {

                        objAssignP.DataSource = ds.Tables[0];
                        objAssignP.ValueField = "PROFILENAME";
                        objAssignP.ValueType = typeof(string);
                        objAssignP.TextField = "PROFILENAME";
                        objAssignP.DataBind();

                    }
                }



            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                ds.Dispose();
                if (objDB != null)
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
            }
        }
        #endregion



        #region [Grid and Workflow]

        /// <summary>
        /// Paints a cell red when the row's DUEDATE is earlier than the server's current local
        /// time. For example, a due date of yesterday turns red and one of tomorrow does not.
        /// </summary>
        protected void GrdWrkFlowMaster_HtmlDataCellPrepared(object sender, ASPxGridViewTableDataCellEventArgs e)
        {
            if (Convert.ToDateTime(e.GetValue("DUEDATE")) < DateTime.Now)
            {
                e.Cell.ForeColor = Color.Red;
            }
        }
     
        protected void ToolbarMain_ItemClick(object source, MenuItemEventArgs e)
        {

        }

        #endregion [ Grid and Workflow ]
        #region [UPDATE PANEL EVENTS]
        /// <summary>
        /// This handler and every other Unload handler in this region only pass their own
        /// UpdatePanel to Common.RegisterUpdatePanel together with this page.
        /// </summary>
        protected void UPMainTabs_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, this.Page);
        }

        protected void UPToolbar_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, this.Page);
        }
        protected void UPBTNFOLDERSEARCH_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, this.Page);
        }
        protected void UPMainTree_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, this.Page);
        }
        protected void UPSearchTree_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, this.Page);
        }
        protected void UPFolderSearch_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, this.Page);
        }
        protected void UPBtnSearch_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, this.Page);
        }
        protected void UPMainPreview_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, this.Page);
        }

        protected void UpdatePanel1_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, this.Page);
        }
        protected void UpFooter_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, this.Page);
        }
        /// <summary>
        /// Restores the user table that fillReportUser stored in ViewState, so a rebind on postback
        /// has its data without another query. If nothing was stored, the current DataSource is
        /// left as it is.
        /// </summary>
        protected void GridLookup_DataBinding(object sender, EventArgs e)
        {
            if (this.ViewState["gridlookupdata"] != null)
            {
                GridLookup.DataSource = (DataTable)this.ViewState["gridlookupdata"];
            }
        }
        /// <summary>
        /// Same restore as GridLookup_DataBinding, but for the group table under the
        /// "GridLookUpGroupData" key.
        /// </summary>
        protected void GridLookUpGroup_DataBinding(object sender, EventArgs e)
        {
            if (this.ViewState["GridLookUpGroupData"] != null)
            {
                GridLookUpGroup.DataSource = (DataTable)this.ViewState["GridLookUpGroupData"];
            }
        }
        protected void ASPxGridLookup1_DataBinding(object sender, EventArgs e)
        {

        }
        #region [SHARE]


        /// <summary>
        /// Gives each shared link cell a title attribute holding its value, so the full text shows
        /// as a tooltip. It returns early when the grid has no DataTable source. ICON cells are
        /// skipped because they render through FolderTemplate rather than as text. Null cell values
        /// get no title.
        /// </summary>
        protected void GrdShare_HtmlDataCellPrepared(object sender, ASPxGridViewTableDataCellEventArgs e)
        {
            try
            {
                DataTable dtrp = (DataTable)((ASPxGridView)sender).DataSource;
                if (dtrp == null) { return; }
                if (e.DataColumn.FieldName == "ICON")
                {
                    return;
                }

                if (e.CellValue != null)
                    e.Cell.Attributes.Add("title", e.CellValue.ToString());
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }
        }
        /// <summary>
        /// Rebinds the grid from the table that FillSharedLinkListing put in
        /// Session["GridDataShare"]. The ICON template is attached again here so icons still render
        /// through FolderTemplate when the grid binds from the session copy. If nothing is in
        /// session, the grid keeps its current source.
        /// </summary>
        protected void GrdShare_DataBinding(object sender, EventArgs e)
        {
            try
            {
                ASPxGridView grd = (ASPxGridView)sender;
                if (Session["GridDataShare"] != null)
                {


                    grd.DataSource = Session["GridDataShare"];
                    ((GridViewDataColumn)grd.Columns["ICON"]).DataItemTemplate = new FolderTemplate();
                }
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }
        }
        #endregion
        #region [Calender]

        /// <summary>
        /// Switches the main area to the calendar. It shows the explorer toolbar, hides the shared
        /// link toolbar, clears the preview, resets the "FillCalendar" ViewState entry before
        /// SchCalendar_Init runs, and then hides the file grid, workflow grid, workflow frame,
        /// share grid and the profile, notes, task and preview buttons.
        /// </summary>
        private void FillCalender()
        {

            try
            {
                explorerToolbar.Attributes.Add("style", "display:block");
                SharedLinkToolbar.Attributes.Add("style", "display:none");

                // Update() queues the top toolbar panel for re-render in the partial postback, so
                // its changed display styles reach the browser.
                UpTopFreeSearch.Update();

                SetNoPreview();
                this.ViewState["FillCalendar"] = null;

                SchCalendar_Init();



                UPMainTabs.Update();
                GrdMain.ClientVisible = false;
                mnuSaveSearch.ClientVisible = false;
                GrdWrkFlowMaster.ClientVisible = false;
                wfFrame.Attributes.Add("style", "display:none");
                SchCalendar.ClientVisible = true;
                GrdShare.ClientVisible = false;
                btnProfile.ClientVisible = false;
                btnNotes.ClientVisible = false;
                btnTask.ClientVisible = false;
                btnPreivew.ClientVisible = false;
                btnPreivew.ClientEnabled = false;

            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }
        }

        #endregion
        #region [Link]
        /// <summary>
        /// Loads the current user's shared links in the given format, adds an ICON column and fills
        /// it row by row. It then rebuilds GrdShare's columns from the table, stores the table in
        /// session, shows a fixed column set and adjusts toolbar items and client state for
        /// completed or other listings.
        /// </summary>
        private void FillSharedLinkListing(DataListFormat lstFormat)
        {
            try
            {

                DataTable dt = new MelranexSharedLink.ShareLink().GetSharedListing(lstFormat, clsAppSetting.ApplicationSetting.UserID);
                dt.Columns.Add("ICON");
                foreach (DataRow item in dt.Rows)
                {
                    DataRow drw = item;
                    // A DOCUMENTID that contains a comma always gets the fixed icon "-2.png",
                    // whatever its other fields hold.
                    if (drw["DOCUMENTID"].ToString().Contains(","))
                    {
                        drw["ICON"] = "-2.png";
                    }
                    else if (drw["DOCUMENTID"].ToString().StartsWith("FD"))
                    {
                        if (System.IO.File.Exists(Server.MapPath("images\\Folder\\" + drw["ICONID"].ToString() + ".png")) == true)
                        {
                            drw["ICON"] = drw["ICONID"].ToString() + ".png";
                        }
                        else
                        {
                            try
                            {
                                // ICONID goes through Convert.ToInt32 before it is joined into the
                                // query, so only an integer reaches the SQL text.
                                byte[] iconBytes = (byte[])objDB.cmdExecuteScalar("SELECT ICON FROM ICONMASTER WHERE ICONID=" + Convert.ToInt32(drw["ICONID"]), false);
                                using (System.IO.FileStream fsIcon = new System.IO.FileStream(Server.MapPath("images\\Folder\\" + drw["ICONID"].ToString() + ".png"), System.IO.FileMode.Create))
                                {
                                    fsIcon.Seek(0, System.IO.SeekOrigin.Begin);
                                    fsIcon.Write(iconBytes, 0, iconBytes.Length);
                                    fsIcon.Close();
                                }
                                drw["ICON"] = drw["ICONID"].ToString() + ".png";
                            }
                            catch (Exception)
                            {
                                drw["ICON"] = "1.png";
                            }
                        }
                    }
                    else
                    {

                        // Other rows take their icon from the DOCUMENTS file extension.
                        // "report.pdf" gives ".pdf", Substring(1) gives "pdf", and "pdf.png" is
                        // used if that image exists. A name with no extension, or an unknown
                        // extension, gets "Others.png".
                        string icn = System.IO.Path.GetExtension(drw["DOCUMENTS"].ToString());
                        if (icn == "")
                        {
                            drw["ICON"] = "Others.png";
                        }
                        else if (System.IO.File.Exists(Server.MapPath("images\\Folder\\" + icn.Substring(1) + ".png")) == true)
                        {
                            drw["ICON"] = icn.Substring(1) + ".png";
                        }
                        else
                        {

                            drw["ICON"] = "Others.png";
                        }
                    }
                    ;
                }

                // Commits the ICON edits so every row is Unchanged before the table is bound.
                dt.AcceptChanges();
                // The column rebuild is wrapped in BeginUpdate/EndUpdate. Columns and filter are
                // cleared first so nothing from an earlier listing carries over. One text column
                // is created per DataTable column, with CREATIONDATE shown as general date and
                // time ("g") and EXPIRYDATE as short date ("d").
                GrdShare.BeginUpdate();
                GrdShare.Columns.Clear();
                GrdShare.FilterExpression = "";
                GrdShare.DataSource = dt;
                foreach (DataColumn dc in dt.Columns)
                {
                    GridViewDataTextColumn column = new GridViewDataTextColumn();
                    if (dc.ColumnName == "CREATIONDATE")
                    {
                        column.PropertiesEdit.DisplayFormatString = "g";
                    }
                    if (dc.ColumnName == "EXPIRYDATE")
                    {
                        column.PropertiesEdit.DisplayFormatString = "d";
                    }
                    column.FieldName = dc.ColumnName;
                    // Header filters are turned off for the icon and checkbox style columns, whose
                    // values are not meant to be filtered as text.
                    if (dc.ColumnName == "ICON" || dc.ColumnName == "XICON" || dc.ColumnName == "FLAGICON" || dc.ColumnName == "CHKBOX")
                    {
                        column.Settings.AllowHeaderFilter = DevExpress.Utils.DefaultBoolean.False;
                    }
                    GrdShare.Columns.Add(column);
                }

                GrdShare.EndUpdate();
                // This session copy is what GrdShare_DataBinding rebinds from on later postbacks.
                HttpContext.Current.Session["GridDataShare"] = dt;
                GrdShare.SettingsBehavior.AllowSort = true;
                GrdShare.SettingsBehavior.AllowGroup = false;
                GrdShare.DataBind();
                // Clears selection and focus so no row from a previous listing stays selected
                // after the rebind.
                GrdShare.Selection.UnselectAll();
                GrdShare.FocusedRowIndex = -1;


                // Every column is hidden first. Setting VisibleIndex then shows only the chosen
                // columns in this order: icon, name, created, recipients, expiry.
                foreach (GridViewColumn gridViewColumn in GrdShare.Columns)
                {
                    gridViewColumn.Visible = false;
                };

                GrdShare.Columns["ICON"].VisibleIndex = 0;
                GrdShare.Columns["DOCUMENTS"].VisibleIndex = 1;
                GrdShare.Columns["CREATIONDATE"].VisibleIndex = 2;
                GrdShare.Columns["RECIPIENTS"].VisibleIndex = 3;
                GrdShare.Columns["EXPIRYDATE"].VisibleIndex = 4;
                // Admins also see the owner's USERNAME as a sixth column. The name of the
                // rightmost visible column is recorded in the app settings: USERNAME for admins,
                // EXPIRYDATE for everyone else.
                if (clsAppSetting.ApplicationSetting.IsAdmin == true)
                {
                    GrdShare.Columns["USERNAME"].VisibleIndex = 5;
                    GrdShare.Columns["USERNAME"].Caption = Resources.Resource.clsShare_User;
                    GrdShare.Columns["USERNAME"].Width = 50;
                    clsAppSetting.ApplicationSetting.strLastVisibleColumn = "USERNAME";
                }
                else
                {
                    clsAppSetting.ApplicationSetting.strLastVisibleColumn = "EXPIRYDATE";
                }

                GrdShare.Columns["ICON"].Caption = " ";
                GrdShare.Columns["DOCUMENTS"].Caption = Resources.Resource.clsGrid_Cap_FName;
                GrdShare.Columns["CREATIONDATE"].Caption = Resources.Resource.clsShare_Createdate;
                GrdShare.Columns["RECIPIENTS"].Caption = Resources.Resource.clsShare_Recipients;
                GrdShare.Columns["EXPIRYDATE"].Caption = Resources.Resource.clsShare_Expiry;
                GrdShare.Columns["ICON"].Width = 25;
                GrdShare.Columns["DOCUMENTS"].Width = 300;
                GrdShare.Columns["CREATIONDATE"].Width = 150;
                GrdShare.Columns["RECIPIENTS"].Width = 250;
                GrdShare.Columns["EXPIRYDATE"].Width = 150;

                GrdShare.Columns["ICON"].CellStyle.HorizontalAlign = HorizontalAlign.Center;
                GrdShare.Columns["ICON"].CellStyle.Paddings.Padding = 0;
                using (ClsGrid objGrid = new ClsGrid())
                {
                    // The column widths are set before this call, so lastColumnWidth works on the
                    // final visible layout.
                    objGrid.lastColumnWidth(GrdShare);
                }


                ((GridViewDataColumn)GrdShare.Columns["ICON"]).DataItemTemplate = new FolderTemplate();


                // The shared toolbar serves both shared links and signing requests. Here the
                // signing request items are hidden and the shared link items are shown.
                SharedLinkToolbar.Items.FindByName("TINEWRL").Visible = false;
                SharedLinkToolbar.Items.FindByName("TINEWSR").Visible = false;
                SharedLinkToolbar.Items.FindByName("TINEWSL").Visible = true;
                SharedLinkToolbar.Items.FindByName("TISUMMARYSR").Visible = false;
                SharedLinkToolbar.Items.FindByName("TICANCELREQSR").Visible = false;
                SharedLinkToolbar.Items.FindByName("TISIGNCERT").Visible = false;
                SharedLinkToolbar.Items.FindByName("TIEXPIRYSL").Visible = true;
                SharedLinkToolbar.Items.FindByName("TIREPORTSL").Visible = true;
                SharedLinkToolbar.Items.FindByName("TIEDITSL").Visible = true;
                btnShowHideLink.ClientVisible = true;
                btnShowHideSR.ClientVisible = false;
                cmbSR.ClientVisible = false;
                lblSR.ClientVisible = false;

                // The Completed listing offers a switch to expired links, sets the client variable
                // to 'ACTIVE', hides delete and enables resend and expiry. Any other format does
                // the reverse. Both branches register their script under the same "alert" key,
                // which the script manager allows only once per request for a given type.
                if (lstFormat == DataListFormat.Completed)
                {
                    btnShowHideLink.Text = Resources.Resource.Share_ShowExpired;
                    ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "showexpired_active = 'ACTIVE'; AdjustGridSize();", true);

                    SharedLinkToolbar.Items.FindByName("TIDELETESL").Visible = false;
                    SharedLinkToolbar.Items.FindByName("TIRESENDSL").Enabled = true;
                    SharedLinkToolbar.Items.FindByName("TIEXPIRYSL").Enabled = true;

                }
                else
                {
                    btnShowHideLink.Text = Resources.Resource.Share_ShowActive;
                    ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "showexpired_active = 'EXPIRED'; AdjustGridSize();", true);
                    SharedLinkToolbar.Items.FindByName("TIDELETESL").Visible = true;
                    SharedLinkToolbar.Items.FindByName("TIRESENDSL").Enabled = false;
                    SharedLinkToolbar.Items.FindByName("TIEXPIRYSL").Enabled = false;

                }

                dt.Dispose();
                // Both panels are queued for update so the toolbar and grid changes reach the
                // browser in the partial postback.
                UpTopFreeSearch.Update();
                UPMainTabs.Update();
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }

        }
        #endregion
        #endregion
        /// <summary>
        /// Page method that returns the STATUS of the first SIGNREQUEST_HISTORY row matching the
        /// token, or "FAILURE" when there is none. A null token is treated as empty, and single
        /// quotes are doubled as SQL string literals require. There is no catch, so query errors
        /// reach the caller, but only after the finally block has closed the connection.
        /// </summary>
        [System.Web.Services.WebMethod]
        public static string GetSignRequestStatus(string tokenid)
        {
            string ret = "";
            DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            objDB.OpenConnection();

            try
            {
                DataTable dt = objDB.cmdDataTable("SELECT [TOKENID] , [STATUS] FROM [dbo].[SIGNREQUEST_HISTORY] WHERE TOKENID='" + (tokenid ?? "").Replace("'", "''") + "'");
                if (dt.Rows.Count > 0)
                {
                    ret = dt.Rows[0]["STATUS"].ToString();
                }
                else
                {
                    ret = "FAILURE";
                }
                dt.Dispose();
            }
            finally
            {
                objDB.closeConnection();
                objDB.Dispose();
            }
            return ret;
        }

        [System.Web.Services.WebMethod]
        public static string GetFiledatafromtemptable(string tokenid)
        {
            // Passes the token straight to clsSignRequest and returns its string unchanged.
            return clsSignRequest.GetFiledatafromtemptable(tokenid);
        }

        /// <summary>
        /// Returns "T" when the user holds application right 1 and "F" otherwise. Admins get "T" at
        /// once, without opening a connection. Any exception also yields "F".
        /// </summary>
        [System.Web.Services.WebMethod]
        public static string RTNAppRightNewRecord()
        {
            string ret = "F";
            System.Collections.ArrayList clmnNms = null;
            System.Collections.ArrayList clmnVls = null;
            System.Collections.ArrayList fltrs = new System.Collections.ArrayList();
            System.Collections.ArrayList aOutPar = new System.Collections.ArrayList();
            System.Collections.ArrayList aFind = new System.Collections.ArrayList();
            System.Collections.ArrayList aFindLen = new System.Collections.ArrayList();

            DBOperation.clsSQLDBOperation objDB = null;
            try
            {
                if (clsAppSetting.ApplicationSetting.IsAdmin == true)
                {
                    return "T";
                }

                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                clmnNms = new System.Collections.ArrayList();
                clmnVls = new System.Collections.ArrayList();
                // The parallel lists are read by position. Entry n of each list gives the name,
                // value, filter flag, SqlDbType and length of parameter n. Here UID is Char(6) and
                // RTNRIGHTFLAG is VarChar(20).
                clmnNms.Add("UID");
                clmnVls.Add(clsAppSetting.ApplicationSetting.UserID);
                fltrs.Add(1);
                aFind.Add(SqlDbType.Char);
                aFindLen.Add(6);
                clmnNms.Add("RTNRIGHTFLAG");
                clmnVls.Add(1);
                fltrs.Add(1);
                aFind.Add(SqlDbType.VarChar);
                aFindLen.Add(20);
                // Convert.ToBoolean turns the procedure's scalar into the answer, and a null
                // scalar counts as false.
                if (Convert.ToBoolean(objDB.storeProcedureScalar("RTNAPPLICATIONRIGHT", clmnNms, clmnVls, fltrs, ref aOutPar, aFind, aFindLen)))
                {
                    ret = "T";
                }
                else
                {
                    ret = "F";
                }

                objDB.closeConnection();
                objDB.Dispose();


            }
            catch (Exception e1)
            {
                ret = "F";
                if (objDB != null)
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
            }
            finally
            {
                clmnNms = null;
                clmnVls = null;
            }

            return ret;
        }
        /// <summary>
        /// Like RTNAppRightNewRecord, but when right 1 is missing it asks a second time with
        /// RTNRIGHTFLAG 3. A user who lacks right 1 but holds right 3 therefore gets "T". Admins
        /// and exceptions are handled the same way as in that method.
        /// </summary>
        [System.Web.Services.WebMethod]
        public static string RTNAppRightNewEditRecord()
        {
            string ret = "F";
            System.Collections.ArrayList clmnNms = null;
            System.Collections.ArrayList clmnVls = null;
            System.Collections.ArrayList fltrs = new System.Collections.ArrayList();
            System.Collections.ArrayList aOutPar = new System.Collections.ArrayList();
            System.Collections.ArrayList aFind = new System.Collections.ArrayList();
            System.Collections.ArrayList aFindLen = new System.Collections.ArrayList();

            DBOperation.clsSQLDBOperation objDB = null;
            try
            {
                if (clsAppSetting.ApplicationSetting.IsAdmin == true)
                {
                    return "T";
                }

                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                clmnNms = new System.Collections.ArrayList();
                clmnVls = new System.Collections.ArrayList();
                clmnNms.Add("UID");
                clmnVls.Add(clsAppSetting.ApplicationSetting.UserID);
                fltrs.Add(1);
                aFind.Add(SqlDbType.Char);
                aFindLen.Add(6);
                clmnNms.Add("RTNRIGHTFLAG");
                clmnVls.Add(1);
                fltrs.Add(1);
                aFind.Add(SqlDbType.VarChar);
                aFindLen.Add(20);
                if (Convert.ToBoolean(objDB.storeProcedureScalar("RTNAPPLICATIONRIGHT", clmnNms, clmnVls, fltrs, ref aOutPar, aFind, aFindLen)))
                {
                    ret = "T";
                }
                else
                {
                    // The name and value lists are cleared and refilled for the second call, and
                    // the value for RTNRIGHTFLAG changes from 1 to 3.
                    clmnNms.Clear(); ;
                    clmnVls.Clear();
                    clmnNms.Add("UID");
                    clmnVls.Add(clsAppSetting.ApplicationSetting.UserID);
                    fltrs.Add(1);
                    aFind.Add(SqlDbType.Char);
                    aFindLen.Add(6);
                    clmnNms.Add("RTNRIGHTFLAG");
                    clmnVls.Add(3);
                    fltrs.Add(1);
                    aFind.Add(SqlDbType.VarChar);
                    aFindLen.Add(20);

                    if (Convert.ToBoolean(objDB.storeProcedureScalar("RTNAPPLICATIONRIGHT", clmnNms, clmnVls, fltrs, ref aOutPar, aFind, aFindLen)))
                    {
                        ret = "T";
                    }
                    else
                    {
                        ret = "F";
                    }
                }
                objDB.closeConnection();
                objDB.Dispose();


            }
            catch (Exception e1)
            {
                ret = "F";
                if (objDB != null)
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
            }
            finally
            {
                clmnNms = null;
                clmnVls = null;
            }

            return ret;
        }
        /// <summary>
        /// Returns "SUCCESS" when the user has at least one CERTIFICATES row with STATUS=0.
        /// Otherwise it returns a message for the client to show. The user ID gets the same null
        /// and quote handling as the token in GetSignRequestStatus, and the connection is closed in
        /// finally.
        /// </summary>
        [System.Web.Services.WebMethod]
        public static string CheckDigitalCertificate(string UserID)
        {
            string ret = "";
            DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            objDB.OpenConnection();

            try
            {
                DataTable dt = objDB.cmdDataTable("SELECT CRID, USERID, CRTNO, CRTFILE, PFXFILE, PASSWORD, EXPIRY, COMMONNAME, EMAIL_ADD, STATUS FROM CERTIFICATES WHERE USERID ='" + (UserID ?? "").Replace("'", "''") + "' AND STATUS=0");
                if (dt.Rows.Count > 0)
                {
                    ret = "SUCCESS";
                }
                else
                {
                    ret = "No digital certificate created for this user. A document cannot be signed without a user digital certificate.Please contact your administrator for your digital certificate.";
                }
                dt.Dispose();
            }
            finally
            {
                objDB.closeConnection();
                objDB.Dispose();
            }
            return ret;
        }
    }

}
