/*
 * Fills the shared-area grid GrdShare in one of two modes: signature requests or request links.
 * Each fill method loads a DataTable for the current user and adds a computed ICON column to it.
 * It then rebuilds the grid's columns from the table, stores the table in session, hides every
 * column and shows a fixed, ordered set. Finally it switches toolbar items, buttons and a client
 * script flag to match the mode and the Active or Expired choice. The rest of the partial class
 * handles tree cell hiding, passes the workflow grid's filter to the client and bolds the current
 * theme, and a small template renders workflow attachment images.
 */
using DevExpress.Web;
using System;
using System.Web.UI.HtmlControls;
using System.Collections;
using DBOperation;
using GalbeRio;
using System.Web;
using JalraVex;
using DevExpress.Web.Data;
using System.IO;
using DevExpress.XtraReports.UI;
using System.Linq;
using System.Web.UI;
using JalraVex.MelranexRequestLink;
using System.Globalization;
using DevExpress.Web.ASPxScheduler;
using Resources;
using System.Data;
using System.Security.Principal;
using System.Web.UI.WebControls;
using DevExpress.Web.ASPxSpreadsheet;
using DevExpress.Web.ASPxHtmlEditor;
using System.Web.Services;
using DevExpress.Web.ASPxTreeList;
using System.Drawing;

namespace EvlaVia
{
    public partial class Main : System.Web.UI.Page
    {
        #region "global variables"

        public string webVersion = "19.0";
        string currentTheme = "MetropolisBlue";
        private int msgHt = 186;
        private int pdfHt = 44;
        System.Collections.Hashtable htTabCollection = new System.Collections.Hashtable();
        /// <summary>
        /// Only the first two members have explicit values, so InitiateInprocess is 2 and
        /// InvalidProcess is 3.
        /// </summary>
        public enum WorkflowMode
        {
            Initiate = 0,
            InProcess = 1,
            InitiateInprocess,
            InvalidProcess
        }
        /// <summary>
        /// Being static, this counter is shared by every instance of the page in the application
        /// domain, not kept per user or per request.
        /// </summary>
        public static short newAlertCount = 0;

        /// <summary>
        /// These static counters are likewise shared across all requests served by the application
        /// domain.
        /// </summary>
        public static short NewWFTasks, NewWFOverDue, NewTasksIn, NewTaskInNotes, NewTaskOutNotes,NewAlertCount, NewWFOthers, NewEForms;
        /// <summary>
        /// A static DataTable, so one instance is shared by all page instances.
        /// </summary>
        static DataTable dtSecurity = new DataTable();
        #endregion

        #region "Shared Link/SignRequest"
        /// <summary>
        /// Builds the signature request listing: days picks the look-back value, lstFormat picks
        /// the active flag, and the result is decorated and bound to GrdShare. Errors at any step
        /// go to Common.Error_Display.
        /// </summary>
        private void FillSignatureRequestListing(JalraVex.RequestDataListFormat lstFormat, string days)
        {

            try
            {
                SignRequestMaster SignRequest = new SignRequestMaster();
                short IsActive = 0;
                int ExpiryInDays = -1;


                System.Data.DataTable dtLinks;
                // The checks run in order on a substring: "Last 180 days" skips the 90 test and
                // sets -180. A text matching none of the tests keeps the initial -1, the same
                // value as "All".
                if (days.Contains("90"))
                {
                    ExpiryInDays = -90;
                }
                else if (days.Contains("180"))
                {
                    ExpiryInDays = -180;
                }
                else if (days.Contains("All"))
                {
                    ExpiryInDays = -1;
                }


                // Active maps to 0 and Expired to 1. Any other format keeps the initial 0, so it
                // is queried like Active.
                if (lstFormat == JalraVex.RequestDataListFormat.Active)
                {
                    IsActive = 0;
                }
                else if (lstFormat == JalraVex.RequestDataListFormat.Expired)
                {
                    IsActive = 1;
                }

                dtLinks = SignRequest.GETSIGNREQUESTLISTING(IsActive,
                    clsAppSetting.ApplicationSetting.UserID, ExpiryInDays);


                // ICON is added as an empty column, and the loop below fills it for every row.
                dtLinks.Columns.Add("ICON");
                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                DataRow dr;
                // Besides choosing the icon, each pass maps STATUS codes 0 to 3 to display text.
                // Any other code stays as stored.
                for (int i = 0; i <= dtLinks.Rows.Count - 1; i++)
                {
                    dr = dtLinks.Rows[i];
                    // A DOCUMENTID holding a comma gets the fixed icon -2.png instead of an icon
                    // based on the file name.
                    if ((dtLinks.Rows[i]["DOCUMENTID"].ToString().Contains(",")))
                    {
                        dr["ICON"] = "-2.png";
                    }
                    else
                    {
                        // For "report.pdf" the suffix is ".pdf", and Substring(1) gives "pdf", so
                        // images\Folder\pdf.png is used if that file exists on the server. A name
                        // with no extension, or an extension with no matching image, gets
                        // Others.png.
                        string strSuffix = Path.GetExtension(dtLinks.Rows[i]["FILENAME"].ToString());
                        if (strSuffix == "")
                        {
                            dr["ICON"] = "Others.png";
                        }
                        else if (System.IO.File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + strSuffix.Substring(1) + ".png")))
                        {
                            dr["ICON"] = strSuffix.Substring(1) + ".png";
                        }
                        else
                        {
                            dr["ICON"] = "Others.png";

                        }
                    }
                    //Update Status
                    if (dtLinks.Rows[i]["STATUS"].ToString() == "0")
                        dtLinks.Rows[i]["STATUS"] = "Not Started";
                    else if (dtLinks.Rows[i]["STATUS"].ToString() == "1")
                        dtLinks.Rows[i]["STATUS"] = "In Process";
                    else if (dtLinks.Rows[i]["STATUS"].ToString() == "2")
                        dtLinks.Rows[i]["STATUS"] = "Completed";
                    else if (dtLinks.Rows[i]["STATUS"].ToString() == "3")
                        dtLinks.Rows[i]["STATUS"] = "Cancelled";

                    // MESSAGE is overwritten in place with HTMLToText's result before binding.
                    dtLinks.Rows[i]["MESSAGE"] = HTMLToText(dtLinks.Rows[i]["MESSAGE"].ToString());
                }
                // Commits the ICON, STATUS and MESSAGE edits so the bound and session-stored table
                // has no pending row changes.
                dtLinks.AcceptChanges();

                objDB.closeConnection();
                GrdShare.BeginUpdate();
                // Clearing first drops the columns left by whichever listing was shown before,
                // because both listing methods share GrdShare.
                GrdShare.Columns.Clear();
                GrdShare.DataSource = dtLinks;
                GrdShare.FilterExpression = "";

                // Every table column becomes a text column. "g" shows a general date with short
                // time, and "d" shows a short date.
                foreach (System.Data.DataColumn c in dtLinks.Columns)
                {
                    DevExpress.Web.GridViewDataTextColumn txtcol = new DevExpress.Web.GridViewDataTextColumn();
                    if (c.ColumnName == "CREATED_DATE")
                        txtcol.PropertiesEdit.DisplayFormatString = "g";
                    if (c.ColumnName == "EXPIRYDATE")
                        txtcol.PropertiesEdit.DisplayFormatString = "d";

                    txtcol.FieldName = c.ColumnName;
                    // Header filtering is turned on only for these named columns. Names that are
                    // absent from this table simply never match.
                    if (c.ColumnName == "ICON" || c.ColumnName == "XICON" || c.ColumnName == "FLAGICON" || c.ColumnName == "CHKBOX")
                    {
                        txtcol.Settings.AllowHeaderFilter = DevExpress.Utils.DefaultBoolean.True;
                    }
                    GrdShare.Columns.Add(txtcol);
                }
                GrdShare.EndUpdate();
                // The request link listing writes the same session key, so it holds whichever
                // listing was filled last.
                HttpContext.Current.Session["GridDataShare"] = dtLinks;
                GrdShare.SettingsBehavior.AllowSort = true;
                GrdShare.SettingsBehavior.AllowGroup = false;
                GrdShare.DataBind();
                GrdShare.Selection.UnselectAll();
                GrdShare.FocusedRowIndex = -1;

                // Everything is hidden first. Giving a column a non-negative VisibleIndex below
                // makes it visible again, so only the named columns appear.
                foreach (GridViewColumn c in GrdShare.Columns)
                {
                    c.Visible = false;
                }
                // The named columns must exist in the returned table, or the method stops in the
                // catch block. Resulting order: icon, name, signers, signer email, sent on, last
                // activity, expiry, sender (admins only), status, message. Non-admins have a gap
                // at index 7.
                GrdShare.Columns["ICON"].VisibleIndex = 0;
                GrdShare.Columns["FILENAME"].VisibleIndex = 1;
                GrdShare.Columns["CREATED_DATE"].VisibleIndex = 4;
                GrdShare.Columns["RECIPIENTS"].VisibleIndex = 2;
                GrdShare.Columns["RECIPIENTSEMAIL"].VisibleIndex = 3;
                GrdShare.Columns["LASTACTIVITYDATE"].VisibleIndex = 5;
                GrdShare.Columns["EXPIRYDATE"].VisibleIndex = 6;
                GrdShare.Columns["MESSAGE"].VisibleIndex = 9;
                if (clsAppSetting.ApplicationSetting.IsAdmin)
                {
                    GrdShare.Columns["USERNAME"].VisibleIndex = 7;
                    GrdShare.Columns["USERNAME"].Caption = "Sender";
                    GrdShare.Columns["USERNAME"].Width = 100;
                    // Both branches set MESSAGE as the last visible column, because MESSAGE has
                    // the highest index whether or not the sender column is shown.
                    clsAppSetting.ApplicationSetting.strLastVisibleColumn = "MESSAGE";
                }
                else
                {
                    clsAppSetting.ApplicationSetting.strLastVisibleColumn = "MESSAGE";
                }

                GrdShare.Columns["STATUS"].VisibleIndex = 8;
                // A VisibleIndex of -1 keeps TOKENID hidden, so it stays in the data without being
                // displayed.
                GrdShare.Columns["TOKENID"].VisibleIndex = -1;

                GrdShare.Columns["ICON"].Caption = " ";
                GrdShare.Columns["EXPIRYDATE"].Caption = "Expiry Date";
                GrdShare.Columns["CREATED_DATE"].Caption = "Sent On";
                GrdShare.Columns["RECIPIENTS"].Caption = "Signers";
                GrdShare.Columns["RECIPIENTSEMAIL"].Caption = "Signer's Email";
                GrdShare.Columns["LASTACTIVITYDATE"].Caption = "Last Activity";
                GrdShare.Columns["STATUS"].Caption = "Status";
                GrdShare.Columns["FILENAME"].Caption = "Name";
                GrdShare.Columns["MESSAGE"].Caption = "Message";

                GrdShare.Columns["ICON"].Width = 25;
                GrdShare.Columns["CREATED_DATE"].Width = 140;
                GrdShare.Columns["RECIPIENTS"].Width = 120;
                GrdShare.Columns["LASTACTIVITYDATE"].Width = 140;
                GrdShare.Columns["FILENAME"].Width = 120;
                GrdShare.Columns["RECIPIENTSEMAIL"].Width = 150;
                GrdShare.Columns["EXPIRYDATE"].Width = 80;
                GrdShare.Columns["STATUS"].Width = 80;


                GrdShare.Columns["ICON"].CellStyle.HorizontalAlign = HorizontalAlign.Left;
                GrdShare.Columns["ICON"].CellStyle.Paddings.Padding = Unit.Pixel(0);

                // lastColumnWidth runs after the fixed widths above are set, so it works on the
                // final column layout.
                using (ClsGrid gClass = new ClsGrid())
                {
                    gClass.lastColumnWidth(GrdShare);
                }
                ((GridViewDataColumn)GrdShare.Columns["ICON"]).DataItemTemplate = new FolderTemplate();

                // Items that belong to the request link listing are hidden in this mode.
                SharedLinkToolbar.Items.FindByName("TINEWSL").Visible = false;
                SharedLinkToolbar.Items.FindByName("TINEWRL").Visible = false;
                SharedLinkToolbar.Items.FindByName("TIEXPIRYSL").Visible = false;

                SharedLinkToolbar.Items.FindByName("TIREPORTSL").Visible = false;
                SharedLinkToolbar.Items.FindByName("TIEDITSL").Visible = false;

                // The signature request controls are shown in place of the link toggle.
                btnShowHideLink.ClientVisible = false;
                btnShowHideSR.ClientVisible = true;
                cmbSR.ClientVisible = true;
                lblSR.ClientVisible = true;


                // Active shows resend, cancel, summary and new request items. The history view
                // shows summary and signing certificate items instead. Both views register the
                // same script key "alert", and ASP.NET registers a given type and key pair only
                // once per page.
                if (lstFormat == RequestDataListFormat.Active)
                {
                    btnShowHideSR.Text = "Show History";
                    // The script sets showexpired_active for client code and calls AdjustGridSize.
                    ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "showexpired_active = 'ACTIVE'; AdjustGridSize();", true);
                    SharedLinkToolbar.Items.FindByName("TIDELETESL").Visible = false;
                    SharedLinkToolbar.Items.FindByName("TIRESENDSL").Visible = true;
                    SharedLinkToolbar.Items.FindByName("TIEXPIRYSL").Visible = false;
                    SharedLinkToolbar.Items.FindByName("TICANCELREQSR").Visible = true;
                    SharedLinkToolbar.Items.FindByName("TISUMMARYSR").Visible = true;
                    SharedLinkToolbar.Items.FindByName("TISIGNCERT").Visible = false;
                    SharedLinkToolbar.Items.FindByName("TINEWSR").Visible = true;
                }
                else
                {
                    btnShowHideSR.Text = Resource.Share_ShowActive;
                    ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "showexpired_active = 'EXPIRED'; AdjustGridSize();", true);
                    SharedLinkToolbar.Items.FindByName("TINEWSR").Visible = false;
                    SharedLinkToolbar.Items.FindByName("TIDELETESL").Visible = false;
                    SharedLinkToolbar.Items.FindByName("TIRESENDSL").Visible = false;
                    SharedLinkToolbar.Items.FindByName("TIEXPIRYSL").Visible = false;
                    SharedLinkToolbar.Items.FindByName("TICANCELREQSR").Visible = false;
                    SharedLinkToolbar.Items.FindByName("TISUMMARYSR").Visible = true;
                    SharedLinkToolbar.Items.FindByName("TISIGNCERT").Visible = true;
                    SharedLinkToolbar.Items.FindByName("TISIGNCERT").ClientEnabled = true;

                }

                dtLinks.Dispose();
                // Both update panels are refreshed so the changed grid and toolbar are sent on
                // partial postbacks.
                UpTopFreeSearch.Update();
                UPMainTabs.Update();

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Builds the request link listing for the current user. lstFormat goes straight to
        /// GetRequestListing, and there is no day range in this mode.
        /// </summary>
        private void FillRequestLinkListing(JalraVex.RequestDataListFormat lstFormat)
        {

            try
            {

                RequestLink poRequestLink = new RequestLink();
                DataTable dtLinks = poRequestLink.GetRequestListing(lstFormat, clsAppSetting.ApplicationSetting.UserID);

                // ICON is filled from each row's ICONID, using cached image files.
                dtLinks.Columns.Add("ICON");
                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                DataRow dr;
                for (int i = 0; i <= dtLinks.Rows.Count - 1; i++)
                {
                    dr = dtLinks.Rows[i];
                    // A file images\Folder\{ICONID}.png acts as a cache. When it is missing, the
                    // icon bytes are read from ICONMASTER and written to that path, so later
                    // listings find the file directly.
                    if (System.IO.File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + dtLinks.Rows[i]["ICONID"].ToString() + ".png")))
                    {
                        dr["ICON"] = dtLinks.Rows[i]["ICONID"].ToString() + ".png";
                    }
                    else
                    {
                        try
                        {
                            // ICONID is converted to an int before it is put into the SQL text, so
                            // only its numeric value reaches the query.
                            int iconId = Convert.ToInt32(dtLinks.Rows[i]["ICONID"], CultureInfo.InvariantCulture);
                            Byte[] byteArr = (Byte[])objDB.cmdExecuteScalar("SELECT ICON FROM ICONMASTER WHERE ICONID=" + iconId.ToString(CultureInfo.InvariantCulture), false);
                            // FileMode.Create overwrites any partial file left at that path.
                            using (FileStream fs = new FileStream(HttpContext.Current.Server.MapPath("images\\Folder\\" + dtLinks.Rows[i]["ICONID"].ToString() + ".png"), FileMode.Create))
                            {
                                fs.Seek(0, SeekOrigin.Begin);
                                fs.Write(byteArr, 0, byteArr.Length);
                                fs.Close();
                            }
                            dr["ICON"] = dtLinks.Rows[i]["ICONID"].ToString() + ".png";
                        }
                        catch (Exception)
                        {
                            // Any failure here falls back to 1.png for that row without aborting
                            // the listing. This covers a non-numeric ICONID, no icon row or a null
                            // result, and a failed file write.
                            dr["ICON"] = "1.png";
                        }
                    }
                }

                dtLinks.AcceptChanges();

                objDB.closeConnection();
                GrdShare.BeginUpdate();
                GrdShare.Columns.Clear();
                GrdShare.DataSource = dtLinks;

                GrdShare.FilterExpression = "";

                // Same column rebuild as the signature listing, except that this table's creation
                // column is named CREATIONDATE.
                foreach (System.Data.DataColumn c in dtLinks.Columns)
                {
                    DevExpress.Web.GridViewDataTextColumn txtcol = new DevExpress.Web.GridViewDataTextColumn();
                    if (c.ColumnName == "CREATIONDATE")
                        txtcol.PropertiesEdit.DisplayFormatString = "g";
                    if (c.ColumnName == "EXPIRYDATE")
                        txtcol.PropertiesEdit.DisplayFormatString = "d";

                    txtcol.FieldName = c.ColumnName;
                    if (c.ColumnName == "ICON" || c.ColumnName == "XICON" || c.ColumnName == "FLAGICON" || c.ColumnName == "CHKBOX")
                    {
                        txtcol.Settings.AllowHeaderFilter = DevExpress.Utils.DefaultBoolean.True;
                    }
                    GrdShare.Columns.Add(txtcol);
                }
                GrdShare.EndUpdate();
                HttpContext.Current.Session["GridDataShare"] = dtLinks;

                GrdShare.SettingsBehavior.AllowSort = true;
                GrdShare.SettingsBehavior.AllowGroup = false;
                GrdShare.DataBind();
                GrdShare.Selection.UnselectAll();
                GrdShare.FocusedRowIndex = -1;

                foreach (GridViewColumn c in GrdShare.Columns)
                {
                    c.Visible = false;
                }
                // Order: icon, location, creation date, recipients, expiry, and user for admins.
                // The last visible column is set to whichever of USERNAME or EXPIRYDATE ends up
                // with the highest index.
                GrdShare.Columns["ICON"].VisibleIndex = 0;
                GrdShare.Columns["LOCATIONPATH"].VisibleIndex = 1;
                GrdShare.Columns["CREATIONDATE"].VisibleIndex = 2;
                GrdShare.Columns["RECIPIENTS"].VisibleIndex = 3;
                GrdShare.Columns["EXPIRYDATE"].VisibleIndex = 4;
                if (clsAppSetting.ApplicationSetting.IsAdmin)
                {
                    GrdShare.Columns["USERNAME"].VisibleIndex = 5;
                    GrdShare.Columns["USERNAME"].Caption = Resource.clsShare_User;
                    GrdShare.Columns["USERNAME"].Width = 50;
                    clsAppSetting.ApplicationSetting.strLastVisibleColumn = "USERNAME";
                }
                else
                {
                    clsAppSetting.ApplicationSetting.strLastVisibleColumn = "EXPIRYDATE";
                }

                GrdShare.Columns["ICON"].Caption = " ";
                GrdShare.Columns["LOCATIONPATH"].Caption = Resource.clsGrid_Cap_Location;
                GrdShare.Columns["CREATIONDATE"].Caption = Resource.clsShare_Createdate;
                GrdShare.Columns["RECIPIENTS"].Caption = Resource.clsShare_Recipients;
                GrdShare.Columns["EXPIRYDATE"].Caption = Resource.clsShare_Expiry;

                GrdShare.Columns["ICON"].Width = 25;
                GrdShare.Columns["LOCATIONPATH"].Width = 300;
                GrdShare.Columns["CREATIONDATE"].Width = 150;
                GrdShare.Columns["RECIPIENTS"].Width = 250;
                GrdShare.Columns["EXPIRYDATE"].Width = 150;



                GrdShare.Columns["ICON"].CellStyle.HorizontalAlign = HorizontalAlign.Left;
                GrdShare.Columns["ICON"].CellStyle.Paddings.Padding = Unit.Pixel(0);

                using (ClsGrid gClass = new ClsGrid())
                {
                    gClass.lastColumnWidth(GrdShare);
                }
                ((GridViewDataColumn)GrdShare.Columns["ICON"]).DataItemTemplate = new FolderTemplate();

                // Hides the signature request items and shows the new link, expiry, report and
                // edit items.
                SharedLinkToolbar.Items.FindByName("TINEWSL").Visible = false;
                SharedLinkToolbar.Items.FindByName("TINEWRL").Visible = true;
                SharedLinkToolbar.Items.FindByName("TINEWSR").Visible = false;
                SharedLinkToolbar.Items.FindByName("TISUMMARYSR").Visible = false;
                SharedLinkToolbar.Items.FindByName("TICANCELREQSR").Visible = false;
                SharedLinkToolbar.Items.FindByName("TISIGNCERT").Visible = false;
                SharedLinkToolbar.Items.FindByName("TIEXPIRYSL").Visible = true;
                SharedLinkToolbar.Items.FindByName("TIREPORTSL").Visible = true;
                SharedLinkToolbar.Items.FindByName("TIEDITSL").Visible = true;
                // The link toggle replaces the signature request toggle, combo box and label.
                btnShowHideLink.ClientVisible = true;
                btnShowHideSR.ClientVisible = false;
                cmbSR.ClientVisible = false;
                lblSR.ClientVisible = false;

                // Active enables resend and expiry changes and hides delete. Expired shows delete
                // and disables resend and expiry.
                if (lstFormat == RequestDataListFormat.Active)
                {
                    btnShowHideLink.Text = Resource.Share_ShowExpired;
                    ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "showexpired_active = 'ACTIVE'; AdjustGridSize();", true);

                    SharedLinkToolbar.Items.FindByName("TIDELETESL").Visible = false;

                    SharedLinkToolbar.Items.FindByName("TIRESENDSL").Enabled = true;
                    SharedLinkToolbar.Items.FindByName("TIEXPIRYSL").Enabled = true;
                }
                else
                {
                    btnShowHideLink.Text = Resource.Share_ShowActive;
                    ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "showexpired_active = 'EXPIRED'; AdjustGridSize();", true);
                    SharedLinkToolbar.Items.FindByName("TIDELETESL").Visible = true;

                    SharedLinkToolbar.Items.FindByName("TIRESENDSL").Enabled = false;
                    SharedLinkToolbar.Items.FindByName("TIEXPIRYSL").Enabled = false;

                }



                dtLinks.Dispose();
                UpTopFreeSearch.Update();
                UPMainTabs.Update();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        #endregion

        /// <summary>
        /// Runs for every data cell of the tree, so the database work below repeats for each
        /// WFLOWMW cell rendered.
        /// </summary>
        protected void TreeMain_HtmlDataCellPrepared(object sender, TreeListHtmlDataCellEventArgs e)
        {
            ASPxTreeList g = (ASPxTreeList)sender;
            // Nodes.Count counts only top-level nodes. The gray background and the hiding apply
            // only when WORKFLOW is the sole root, and the cell is hidden only when that node has
            // children.
            if (g.Nodes.Count == 1 && g.FindNodeByKeyValue(e.NodeKey).Key == "WORKFLOW")
            {
                if (g.FindNodeByKeyValue(e.NodeKey).HasChildren)
                {
                    e.Cell.CssClass = "Hidenode";
                }
                e.Cell.BackColor = Color.FromArgb(230, 233, 237);
            }

            // Hides the WFLOWMW node for non-admins who appear as neither a manager nor a watcher
            // on any workflow definition or workflow instance.
            if (g.FindNodeByKeyValue(e.NodeKey).Key == "WFLOWMW")
            {
                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                // The && chain short-circuits. Admins run no query, and the instance count is
                // queried only when the definition count is 0. A match is any position of the user
                // id inside the text returned by WF_GETUSERIDS.
                if (!clsAppSetting.ApplicationSetting.IsAdmin && ((int)objDB.cmdExecuteScalar("SELECT COUNT(WFID) FROM WFMASTER WHERE DBO.WF_GETUSERIDS(MANAGERS,NULL,NULL ) LIKE " + "'%" + clsAppSetting.ApplicationSetting.UserID + "%'" + " OR DBO.WF_GETUSERIDS(WATCHERS,NULL,NULL ) LIKE " + "'%" + clsAppSetting.ApplicationSetting.UserID + "%'" + "", false) == 0) && ((int)objDB.cmdExecuteScalar("SELECT COUNT(WFID) FROM WFINSTANCEMASTER WHERE DBO.WF_GETUSERIDS(MANAGERS,NULL,NULL ) LIKE " + "'%" + clsAppSetting.ApplicationSetting.UserID + "%'" + " OR DBO.WF_GETUSERIDS(WATCHERS,NULL,NULL ) LIKE " + "'%" + clsAppSetting.ApplicationSetting.UserID + "%'" + "", false) == 0))
                {
                    e.Cell.CssClass = "Hidenode";
                }
                objDB.closeConnection();
            }
        }


        protected void GrdWrkFlowMaster_BeforeGetCallbackResult(object sender, EventArgs e)
        {
            try
            {
                // Puts the current filter expression in cpFilter on every callback, so client
                // script can read the filter after each round trip.
                GrdWrkFlowMaster.JSProperties["cpFilter"] = GrdWrkFlowMaster.FilterExpression;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        protected void themename_Init(object sender, EventArgs e)
        {
            try
            {
                // The sender is a label inside a list item template. The label is bolded when its
                // item's value equals currentTheme, which is initialised to "MetropolisBlue".
                if (((ListEditItemTemplateContainer)((System.Web.UI.Control)sender).NamingContainer).Item.Value.ToString() == currentTheme)
                    ((ASPxLabel)sender).Font.Bold = true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
    }

    /// <summary>
    /// Renders a workflow grid cell as a clickable image built from the cell text, split on "♠".
    /// </summary>
    internal class WFAttachmentButton : ITemplate
    {
        public void InstantiateIn(Control container)
        {
            ASPxImage img = new ASPxImage();
            // For "a.png♠42", the image is images/WorkFlow/a.png and cp_JSPROP is "42". Text
            // without the separator has no element 1 and throws IndexOutOfRangeException.
            string[] inValues = ((GridViewDataItemTemplateContainer)container).Text.Split(new string[] { "♠" }, StringSplitOptions.None);
            img.ImageUrl = string.Format("images/WorkFlow/{0}", inValues[0]);
            // A click calls the client function ImageClick, which can read the second value from
            // cp_JSPROP.
            img.ClientSideEvents.Click = "ImageClick";
            img.JSProperties["cp_JSPROP"] = inValues[1];
            
            container.Controls.Add(img);
        }
    }


}
