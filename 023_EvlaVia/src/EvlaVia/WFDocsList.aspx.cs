/*
 * Shows the document history of a workflow instance: the instance's attached documents, its
 * reference documents, and a grid of user actions with an attachment icon on each row. Page_Load
 * takes the instance from the INSTANCEID query value or, when that is -1, from the workflows found
 * for FILEID, and both paths end in FillStepTransitionHistory. That method fills both attachment
 * controls through AddDocs, which appends to the table in ViewState["dtDoc"], so the two lists are
 * built one after the other with that key cleared between them. The grid's table is kept in
 * Session["dsWorkflow"], which grdMain_DataBinding rebinds and GenerateGridAttachmentMenu filters
 * when a grid icon's callback asks for one action's attachment menu.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;
 
 
using System.Collections;
using System.Data;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using JalraVex;
using DevExpress.Web;
using System.Drawing;
using HiQPdf;
using MelranexWorkflow = JalraVex.MelranexWorkflow;
namespace EvlaVia
{
    public partial class WFDocsList : System.Web.UI.Page
    {
        /// <summary>
        /// These fields are set from the query string only on the first request and are not kept
        /// across postbacks.
        /// </summary>
        int WFInstanceID;
        string fileid;
        string FileName;

        /// <summary>
        /// Only Page_Load uses this connection; FillStepTransitionHistory opens its own local one.
        /// </summary>
        DBOperation.clsSQLDBOperation objDB;
        /// <summary>
        /// These hold the parameter names and values passed to the WF_GETWFDOCSLIST call.
        /// </summary>
        ArrayList arrParam, arrValue;
        DataTable dtWorkflow;

       
       

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin();

                if (!IsPostBack)
                {
                    // INSTANCEID, FILEID and FILENAME must all be in the request; a missing key
                    // makes ToString throw, and the page then only shows Error_Display.
                    WFInstanceID = Convert.ToInt32(Request["INSTANCEID"].ToString().Trim());
                    fileid = Request["FILEID"].ToString().Trim();
                    FileName = Request["FILENAME"].ToString().Trim();

                    objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();

                    // -1 means no instance was given, so the instance list is looked up by file
                    // instead.
                    if(WFInstanceID!=-1)
					{

                        // The combo text is the workflow name followed by the initiation date,
                        // formatted with SQL Server style 100, in square brackets.
                        DataTable dt= objDB.cmdDataTable("SELECT WFNAME,INSTANCEID,WFNAME + ' [' + CONVERT(VARCHAR,INITIATEDATE,100) + ']' WFINSTANCE FROM WFINSTANCEMASTER_LOG WHERE INSTANCEID="+ WFInstanceID.ToString());
                        cmbWF.DataSource = dt;
                        cmbWF.TextField = "WFINSTANCE";
                        cmbWF.ValueField = "INSTANCEID";
                        cmbWF.DataBind();

                        // The instance is preselected only when exactly one log row matched.
                        if (dt.Rows.Count==1)
						{
                            cmbWF.Value = dt.Rows[0]["INSTANCEID"].ToString();
                        }
                       
                        FillStepTransitionHistory(WFInstanceID);

                    }
                    else
					{
                        FillWorkflowLookup();
                    }

                    

                    objDB.closeConnection();

                }
                else
                {
                    // On postback, an __EVENTARGUMENT such as "UpdateGrid##42##..." reloads the
                    // history for instance 42. The first "##"-separated part after the prefix is
                    // the instance ID.
                    if(Request[postEventArgumentID].Contains("UpdateGrid##")==true)
					{
                        string[] strParam = Request[postEventArgumentID].Replace("UpdateGrid##", "").Split(new string[] { "##" }, System.StringSplitOptions.None);
                        FillStepTransitionHistory(Convert.ToInt32( strParam[0].ToString()));
                        UpGrid.Update();
                    }
                }
            }
            catch (System.Exception Ex)
            {

                Common.Error_Display(Ex);
            }
        }
        private void FillWorkflowLookup()
        {
            try
            {
                // GetWorkflowByFileID must return the WFINSTANCE and INSTANCEID columns that are
                // bound below.
                DataTable dt = new MelranexWorkflow.Workflow().GetWorkflowByFileID(fileid);

                cmbWF.DataSource = dt;
                cmbWF.TextField = "WFINSTANCE";
                cmbWF.ValueField = "INSTANCEID";
                cmbWF.DataBind();
                // With no workflows the combo stays empty and no history is loaded.
                if (dt.Rows.Count > 0)
                {
                    cmbWF.SelectedIndex = 0;
                    FillStepTransitionHistory(Convert.ToInt32(dt.Rows[0]["INSTANCEID"].ToString()));
                }


            }
            catch (System.Exception Ex)
            {

                Common.Error_Display(Ex);
            }
        }
        private void FillStepTransitionHistory(int InstanceID)
        {
            DBOperation.clsSQLDBOperation objDB = null;
            try
            {
                // Both attachment controls are read-only lists. The main one browses files and
                // folders, and the reference one browses files only.
                DocsAttachement.UserID = clsAppSetting.ApplicationSetting.UserID;
                DocsAttachement.AllowDelete = false;
                DocsAttachement.ShowLinkButton = false;
                DocsAttachement.UserControlMode = UCAttachment.BrowseMode.FilesAndFolders;

                RefDocsAttachement.UserID = clsAppSetting.ApplicationSetting.UserID;
                RefDocsAttachement.AllowDelete = false;
                RefDocsAttachement.ShowLinkButton = false;
                RefDocsAttachement.UserControlMode = UCAttachment.BrowseMode.Files;

                string DocsName = "";
                DocsAttachement.ClearAttachment = null;

                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();

                // AddDocs appends to whatever table ViewState["dtDoc"] holds, so the key is reset
                // first so the main document list starts empty.
                ViewState["dtDoc"] = null;

                // DOCIDS holds a comma-separated list of file and folder IDs, and "-1" is treated
                // as having no documents.
                string DocsIDCol = objDB.cmdExecuteScalar("SELECT DOCIDS FROM WFINSTANCEMASTER_LOG WHERE INSTANCEID=" + InstanceID.ToString() + "", false).ToString();

                if (DocsIDCol != "-1")
                {
                    List<string> lstFFID = DocsIDCol.Split(new string[] { "," }, StringSplitOptions.None).ToList();

                    foreach (string ffid in lstFFID)
                    {
                        // IDs that start with FL are looked up as files in CONTAINER, and any
                        // other ID as a folder in FOLDERSTRUCTURE. Single quotes are doubled to
                        // keep the SQL literal intact.
                        if (ffid.StartsWith("FL"))
                        {
                            DocsName = objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH(FILEID,'X') AS FILENAME FROM CONTAINER WHERE FILEID='" + ffid.Replace("'", "''") + "'", false).ToString();
                        }
                        else
                        {
                            DocsName = objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH(FOLDERID,'X') AS FOLDERNAME FROM FOLDERSTRUCTURE WHERE FOLDERID='" + ffid.Replace("'", "''") + "'", false).ToString();
                        }

                        AddDocs(DocsName, ffid, null, false);
                    }
                    DocsAttachement.AssignDatasource = (DataTable)this.ViewState["dtDoc"];
                    UpdDocs.Update();
                        
                }


                // Each row's S column holds comma-separated file IDs for the instance's reference
                // documents.
                DataTable dtref = objDB.cmdDataTable("SELECT  S FROM DBO.WF_GETREFDOCSLIST(" + InstanceID.ToString() + ")");

                RefDocsAttachement.ClearAttachment = null;
                // The key is cleared again so the reference list does not inherit the main
                // document rows added above.
                ViewState["dtDoc"] = null;
                for (short i = 0; i <= dtref.Rows.Count - 1; i++)
                {
                    if (dtref.Rows[i]["S"] != DBNull.Value)
                    {
                        List<string> dddd = dtref.Rows[i]["S"].ToString().Split(new string[] { "," }, StringSplitOptions.None).ToList();
                        foreach (string ffid in dddd)
                        {
                            DocsName = objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH(FILEID,'X') AS FILENAME FROM CONTAINER WHERE FILEID='" + ffid.Replace("'", "''") + "'", false).ToString();
                            // Names returned as "-1" are skipped, so those IDs never appear in the
                            // reference list.
                            if (DocsName != "-1")
                            {
                                AddDocs(DocsName, ffid, null, false);
                            }
                        }
                    }
                }
                // If no reference row was added, ViewState["dtDoc"] is still null, and null is
                // what gets assigned.
                RefDocsAttachement.AssignDatasource = (DataTable)this.ViewState["dtDoc"];
                UpdRef.Update();
                

                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("INSTANCEID");
                arrValue.Add(InstanceID);

                 dtWorkflow = objDB.storeProcedureDataTable("WF_GETWFDOCSLIST", arrParam, arrValue);

                // COLATTACHMENT is an extra string column that holds an icon file name and the
                // USERACTIONID joined by ♠. WFDetailAttachmentButton splits it back apart.
                dtWorkflow.Columns.Add("COLATTACHMENT");

                foreach (DataRow dr in dtWorkflow.Rows)
                {
                    
                    if (dr["ATTACHDOCSID"] == System.DBNull.Value)
                    {
                        // For example, USERACTIONID 15 with no attachment gives "-1.png♠15", and
                        // the same action with attachments gives "attachment.png♠15".
                        dr["COLATTACHMENT"] = "-1.png♠" + dr["USERACTIONID"]?.ToString();
                        
                    }
                    else
                    {
                        dr["COLATTACHMENT"] = "attachment.png♠" + dr["USERACTIONID"]?.ToString();
                    }
                }


                // The table is kept in session so grdMain_DataBinding can rebind without running
                // the procedure again, and so GenerateGridAttachmentMenu can filter it by action.
                Session["dsWorkflow"] = dtWorkflow;
                // Columns are rebuilt on every load, one text column per table column, so the grid
                // follows whatever columns the procedure returns.
                grdMain.Columns.Clear();
                grdMain.DataSource = dtWorkflow;               

                foreach (DataColumn Dc in dtWorkflow.Columns)

                {

                    DevExpress.Web.GridViewDataTextColumn col = new DevExpress.Web.GridViewDataTextColumn();

                  

                  

                    // DateTime columns use the "g" format, which is a general date with short
                    // time.
                    if (Dc.DataType == Type.GetType("System.DateTime"))
                    {
                        col.PropertiesEdit.DisplayFormatString = "g";
                    }

                    col.FieldName = Dc.ColumnName;
                   
                    if (col.FieldName == "COLATTACHMENT")
                    {
                        // The attachment column renders a clickable image instead of its raw
                        // "icon♠id" text.
                        col.DataItemTemplate = new WFDetailAttachmentButton();
                    }
                    
                    grdMain.Columns.Add(col);

                }

                grdMain.SettingsBehavior.AllowGroup = false;
                // The settings below look columns up by name after binding. Each named column must
                // therefore be among those returned by WF_GETWFDOCSLIST, plus COLATTACHMENT.
                grdMain.DataBind();

                // A VisibleIndex of -1 hides these ID and raw-name columns while their values stay
                // in the rows for the attachment menu.
                grdMain.Columns["PROCESSID"].VisibleIndex = -1;
                grdMain.Columns["ATTACHDOCSID"].VisibleIndex = -1;
                grdMain.Columns["USERACTIONID"].VisibleIndex = -1;
                grdMain.Columns["ATTACHDOCSNAME"].VisibleIndex = -1;

                grdMain.Columns["ACTIONBY"].Caption = Resources.Resource.clsGrid_WFCap_ActionBy;
                grdMain.Columns["TRANSITIONNAME"].Caption = Resources.Resource.clsGrid_WFCap_Transition;
                grdMain.Columns["ACTIONDATE"].Caption = Resources.Resource.clsGrid_WFCap_ActionDt;
                grdMain.Columns["COMMENTS"].Caption = Resources.Resource.clsGrid_WFCap_Comment;
                grdMain.Columns["ATTACHDOCSNAME_SEP"].Caption = Resources.Resource.clsGrid_WFCap_WFDocName;
                grdMain.Columns["STEPNAME"].Caption = Resources.Resource.clsGrid_WFCapDet_StepName;


                // The resulting visible order is icon, document names, actor, date, comment,
                // transition, then step.
                grdMain.Columns["COLATTACHMENT"].VisibleIndex = 0;
                grdMain.Columns["ATTACHDOCSNAME_SEP"].VisibleIndex = 1;
                grdMain.Columns["ACTIONBY"].VisibleIndex = 2;
                grdMain.Columns["ACTIONDATE"].VisibleIndex = 3;
                grdMain.Columns["COMMENTS"].VisibleIndex = 4;
                grdMain.Columns["TRANSITIONNAME"].VisibleIndex = 5;
                grdMain.Columns["STEPNAME"].VisibleIndex = 6;

                grdMain.Columns["COLATTACHMENT"].Caption = " ";
                 
                // Fixed widths total 84 percent, and the grid shares the rest among the other
                // columns.
                grdMain.Columns["ACTIONDATE"].Width = Unit.Percentage(20);
                grdMain.Columns["ATTACHDOCSNAME_SEP"].Width = Unit.Percentage(30);
                grdMain.Columns["COLATTACHMENT"].Width = Unit.Percentage(4);
                grdMain.Columns["COMMENTS"].Width = Unit.Percentage(30);
               

                objDB.closeConnection();
            }
            catch (Exception Ex)
            {
                // The connection opened in this method is closed before the error is reported,
                // since the exception skipped the normal close.
                if (objDB != null) objDB.closeConnection();
                Common.Error_Display(Ex);
            }
        }
        /// <summary>
        /// Appends one row for a file or folder to the table in ViewState["dtDoc"]. The table is
        /// created with six string columns on first use. IconID, when given, replaces the default
        /// icon for non-file IDs and for files without a matching extension image.
        /// </summary>
        private void AddDocs(string Filename, string FFID, string IconID = null, bool NextDocsAttachenet = false)
        {
            try
            {
                DataTable dtDoc = new DataTable();
                if (this.ViewState["dtDoc"] == null)
                {
                    dtDoc.Columns.Add("ICON", typeof(String));
                    dtDoc.Columns.Add("ATTACHMENTNAME", typeof(String));
                    dtDoc.Columns.Add("FILENAMEPATH", typeof(String));
                    dtDoc.Columns.Add("ATTACHMENTID", typeof(String));
                    dtDoc.Columns.Add("SRNO", typeof(String));
                    dtDoc.Columns.Add("ISCHECKOUT", typeof(String));


                }
                else
                {
                    dtDoc = (DataTable)this.ViewState["dtDoc"];
                }

                DataRow drNew;

                //Icon assign
                string ExtName = null;
                // A file gets images\Folder\<ext>.png when that image exists on the server; for
                // example, report.pdf gives pdf.png. Otherwise it gets IconID or others.png, and a
                // folder gets IconID or 1.png.
                if (FFID.Trim().StartsWith("FL"))
                {
                    ExtName = Path.GetExtension(Filename).Replace(".", "");
                    if (File.Exists(System.Web.HttpContext.Current.Server.MapPath("images\\Folder\\" + ExtName + ".png")))
                    {
                        ExtName = "images\\Folder\\" + ExtName + ".png";
                    }
                    else
                    {
                        ExtName = IconID == null ? string.Format("images\\Folder\\others.png") : IconID;
                    }
                }
                else if (IconID != null)
                {
                    ExtName = IconID == null ? "images\\Folder\\1.png" : IconID;
                }
                else
                {
                    ExtName = "images\\Folder\\1.png";
                }

                // MAIN NODE REMOVE
                if(Filename.StartsWith(clsAppSetting.ApplicationSetting.strMainNodeName + "\\"))
                {
                    // This strips the main node name and its backslash, so with a main node of
                    // Root, "Root\Docs\a.txt" becomes "Docs\a.txt".
                    Filename = Filename.Substring(clsAppSetting.ApplicationSetting.strMainNodeName.Length + 1);
                }
                // MAIN NODE REMOVE

                using (ClsCheckInOut clsCkeckIn = new ClsCheckInOut())
                {
                // ISCHECKOUT is "COM" when IsCheckoutByMe is true, "CO" when the item is checked
                // out otherwise, and empty when it is not checked out.
                if (clsCkeckIn.IsCheckOut(FFID))
                {
                    if (clsCkeckIn.IsCheckoutByMe(FFID))
                    {
                        
                        drNew = dtDoc.NewRow();
                        drNew["ICON"] = ExtName;
                        // ATTACHMENTNAME shows only the last path segment, while FILENAMEPATH
                        // keeps the trimmed full path.
                        drNew["ATTACHMENTNAME"] = Path.GetFileName(Filename);
                        drNew["FILENAMEPATH"] = Filename;
                        drNew["ATTACHMENTID"] = FFID;
                        drNew["SRNO"] = "";
                        drNew["ISCHECKOUT"] = "COM";

                        dtDoc.Rows.Add(drNew);

                    }
                    else
                    {
                        drNew = dtDoc.NewRow();
                        drNew["ICON"] = ExtName;
                        drNew["ATTACHMENTNAME"] = Path.GetFileName(Filename) ;
                        drNew["FILENAMEPATH"] = Filename;
                        drNew["ATTACHMENTID"] = FFID;
                        drNew["SRNO"] = "";
                        drNew["ISCHECKOUT"] = "CO";

                        dtDoc.Rows.Add(drNew);
                    }
                }
                else
                {
                    drNew = dtDoc.NewRow();
                    drNew["ICON"] = ExtName;
                    drNew["ATTACHMENTNAME"] = Path.GetFileName(Filename);
                    drNew["FILENAMEPATH"] = Filename;
                    drNew["ATTACHMENTID"] = FFID;
                    drNew["SRNO"] = "";
                    drNew["ISCHECKOUT"] = "";

                    dtDoc.Rows.Add(drNew);
                }
                }

                // The table is stored back so the next call appends to it.
                this.ViewState["dtDoc"] = dtDoc;
                dtDoc.Dispose();
                
            }

            catch (System.Exception Ex)
            {
                Common.Error_Display(Ex);
            }
        }

        protected void grdMain_DataBinding(object sender, EventArgs e)
        {
            try
            {
                // The grid rebinds from the session copy instead of querying again.
                grdMain.DataSource = (DataTable)Session["dsWorkflow"];

               

            }
            catch (System.Exception Ex)
            {

                Common.Error_Display(Ex);
            }
        }

        protected void cbPnlMenu_Callback(object sender, CallbackEventArgsBase e)
        {
             
            try
            {
                // The parameter has the form "WFATTACHMENT##<USERACTIONID>", so "WFATTACHMENT##15"
                // builds the menu for action 15. cp_JSPROP tells the client which kind of callback
                // finished.
                if (e.Parameter.StartsWith("WFATTACHMENT"))
                {
                    string[] strParam = e.Parameter.ToString().Split(new string[] { "##" }, System.StringSplitOptions.None);
                    GenerateGridAttachmentMenu(Convert.ToInt32( strParam[1]));
                    cbPnlMenu.JSProperties["cp_JSPROP"] = "WFATTACHMENT";

                   
                  
                }
            }
            catch (System.Exception Ex)
            {

                Common.Error_Display(Ex);
            }
        }

        /// <summary>
        /// Builds the popup menu for one user action. Names from ATTACHDOCSNAME, split on ♠, are
        /// paired by position with IDs from ATTACHDOCSID, split on commas.
        /// </summary>
        public void GenerateGridAttachmentMenu(int useractionid)
        {
           

            try
            {


                DataView dvAT;
                dvAT = new DataView((DataTable)(Session["dsWorkflow"]));
                // This narrows the session table to the rows of this action, with the ID compared
                // as a number.
                dvAT.RowFilter = "USERACTIONID = " + useractionid.ToString();
                DataTable dt= dvAT.ToTable();
               

                string ExtName = "";
                MnuGrid.Items.Clear();
                for (int i = 0; i <= dt.Rows.Count - 1; i++)
                {
                    if (dt.Rows[i]["ATTACHDOCSNAME"].ToString() != "")
                    {
                        string[] ArrayName = dt.Rows[i]["ATTACHDOCSNAME"].ToString().Split(new string[] { "♠" }, System.StringSplitOptions.None);
                        string[] ArrayID = dt.Rows[i]["ATTACHDOCSID"].ToString().Split(new string[] { "," }, System.StringSplitOptions.None);

                        for (int j = 0; j <= ArrayName.Length - 1; j++)
                        {
                            // Empty names and names with no ID at the same position are skipped.
                            // For example, names "a.pdf♠b.doc" with IDs "FL1" give a single item,
                            // for a.pdf.
                            if (ArrayName[j] == "" || j >= ArrayID.Length) continue;
                            DevExpress.Web.MenuItem Row_Mnus = new DevExpress.Web.MenuItem();

                            //Icon assign
                            Row_Mnus.Text = ArrayName[j].ToString();
                            // Text carries the shown document name and Name carries its ID.
                            Row_Mnus.Name = ArrayID[j].ToString();

                            // The icon uses the same extension lookup as AddDocs, but falls back
                            // only to others.png.
                            ExtName = Path.GetExtension(ArrayName[j].ToString()).Replace(".", "");
                            if (File.Exists(System.Web.HttpContext.Current.Server.MapPath("images\\Folder\\" + ExtName + ".png")))
                            {
                                ExtName = "images\\Folder\\" + ExtName + ".png";
                            }
                            else
                            {
                                ExtName = "images\\Folder\\others.png";
                            }

                            Row_Mnus.Image.Url = ExtName;

                            MnuGrid.Items.Add(Row_Mnus);

                        }
                    }

                }

            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }

        }



       
        
        
        /// <summary>
        /// Cell template for COLATTACHMENT. It splits the cell text on ♠ into an image name and a
        /// USERACTIONID, shows that image from images/WorkFlow, and puts the ID in cp_JSPROP for
        /// the client ImageClick handler. The cell text must contain ♠, or reading the second part
        /// throws.
        /// </summary>
        class WFDetailAttachmentButton : ITemplate
        {
            public void InstantiateIn(Control container)
            {

                // Create a new ASPxImage object 
                DevExpress.Web.ASPxImage img = new ASPxImage();

                // Specify the image URL
                string[] ImageInfo = ((DevExpress.Web.GridViewDataItemTemplateContainer)(container)).Text.Split(new string[] { "♠" }, System.StringSplitOptions.None);
                img.ImageUrl = string.Format("images/WorkFlow/{0}", ImageInfo[0]);

                // Handle button's ASPxImage.Click event 
                img.ClientSideEvents.Click = "ImageClick";

                img.JSProperties["cp_JSPROP"] = ImageInfo[1];
                
                

                // Add ASPxImage to the GridViewDataItemTemplateContainer.Controls collection 
                // to place it in a new GridView column cell. 
                container.Controls.Add(img);


            }
        }
    }
}
