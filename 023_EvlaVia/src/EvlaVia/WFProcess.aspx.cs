/*
 * Runs the page on which a user acts on the current step of a workflow instance. The first load
 * reads the instance, its current step and that step's transitions, fills grids of documents,
 * participants, reference documents and earlier comments, and records lock and viewer state in
 * WFINSTANCEMASTER. Postbacks are routed by keywords in the event argument to handlers that add or
 * remove documents and next-step participants, take or release ownership, or commit. AddDocs and
 * AddUsers build the lists as DataTables in ViewState. The instance, its transitions and key IDs
 * are kept in ViewState and hdnWFProcess, because the instance fields are set only on first load.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using System.Web;
using JalraVex;
using JalraVex.MelranexWorkflow;
using System.Web.Services;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data;
using DevExpress.Web;
using System.IO;
using DevExpress.Web;
using DevExpress.Web.ASPxTreeList;
using DevExpress.Web;
using DevExpress.Data;
using System.Net.Mail;
using DevExpress.Web;
using DevExpress.Web;


namespace EvlaVia
{
    public partial class WFProcess : System.Web.UI.Page
    {
        /// <summary>
        /// Replaced with a new connection object by each method that queries the database, so its
        /// value only means something inside the method that just assigned it.
        /// </summary>
        DBOperation.clsSQLDBOperation objDB;
        /// <summary>
        /// Assigned only in the first-load branch of Page_Load and null on every postback. That is
        /// why postback handlers read the instance from ViewState["WFINSTANCE"] and its IDs from
        /// hdnWFProcess instead.
        /// </summary>
        WFInstance objWFInstance;
        WFSteps objWFSteps;
        /// <summary>
        /// The entry of the instance's detail list whose ProcessID equals the instance's ProcessID.
        /// FillPreviousComments and PopulateNextAction read it, so it must be found before either
        /// of them runs.
        /// </summary>
        WFinstanceDetails objCurInstanceDetails;
        /// <summary>
        /// Transitions of the current step. PopulateNextAction also copies them into
        /// ViewState["WFTRANS"], which ShowAttachment and commit use on later postbacks.
        /// </summary>
        List<WFStepTransitions> wfTrans;

        /// <summary>
        /// Filled from the optional TRANSID query value on first load. The value "DELEGATE" puts
        /// the page into delegation mode and is then cleared to null. Any other non-null value
        /// preselects that transition in PopulateNextAction.
        /// </summary>
        string TransID;
        string WFInstanceID;

        /// <summary>
        /// Selects which control lists the step's transitions. PopulateNextAction picks it from the
        /// number of transitions, and SelectedTransID reads it to know which control holds the
        /// choice.
        /// </summary>
        public enum NextActionMode
        {
            Checkbox = 0,
            RadioOption = 1,
            DropDown = 2,
        }


        /// <summary>
        /// Not stored in ViewState, so a value set by PopulateNextAction lasts only for that
        /// request. Any later request starts again at Checkbox.
        /// </summary>
        NextActionMode _nextactionmode = NextActionMode.Checkbox;


        /// <summary>
        /// Doubles every single quote so the text can sit inside a quoted SQL literal. For example,
        /// a'b becomes a''b. A null input stays null, and concatenating it into the SQL text adds
        /// nothing.
        /// </summary>
        private static string SqlText(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// Clears the lock flag, the lock holder and the whole viewer list of one instance in a
        /// single UPDATE. commit calls it after saving a user action and when the action turns out
        /// to be already taken. Errors are shown through Common.Error_Display and not rethrown.
        /// </summary>
        private void ResetInstance(int InstanceID)
        {
            try
            {
                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                objDB.cmdExecuteNonQuery("UPDATE WFINSTANCEMASTER SET INSTANCELOCK=0, INSTANCELOCKBY=NULL,INSTANCEVIEWBY=NULL WHERE INSTANCEID =" + InstanceID);
                objDB.closeConnection();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Passes the message to client script by setting blnStartup and msgProcess.
        /// JavaScriptStringEncode keeps quotes in the message from ending the literal. The script
        /// key "alert" is shared with the title and close-window scripts, and ScriptManager keeps
        /// only the first block registered under a given type and key in one request.
        /// </summary>
        private void ShowProcessToolTip(string strMsg)
        {
            try
            {

                ScriptManager.RegisterClientScriptBlock(this, GetType(), "alert", "blnStartup=true;msgProcess='" + HttpUtility.JavaScriptStringEncode(strMsg) + "'", true);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }



        /// <summary>
        /// Locking writes the current user ID into INSTANCELOCKBY. Unlocking clears the flag and
        /// the holder but, unlike ResetInstance, leaves the INSTANCEVIEWBY list untouched.
        /// </summary>
        private void LockUnLockProcess(bool blnLock, int InstanceID)
        {
            try
            {
                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                if (blnLock)
                {
                    objDB.cmdExecuteNonQuery("UPDATE WFINSTANCEMASTER SET INSTANCELOCK=1,INSTANCELOCKBY='" + SqlText(clsAppSetting.ApplicationSetting.UserID) + "' WHERE INSTANCEID =" + InstanceID);
                }
                else
                {
                    objDB.cmdExecuteNonQuery("UPDATE WFINSTANCEMASTER SET INSTANCELOCK=0, INSTANCELOCKBY=NULL WHERE INSTANCEID =" + InstanceID);
                }
                objDB.closeConnection();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Exposed as a page method with session access so client script can call it, and also
        /// called directly by Page_Load. The viewer list is plain concatenated user IDs with no
        /// separator. Adding appends the current ID. Removing deletes every occurrence of it
        /// through REPLACE, so with IDs A and B the list "AB" becomes "B" once A is removed. A
        /// non-numeric InstanceID fails in Convert.ToInt32, and the catch displays the error.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static void ViewedBytoProcess(bool blnView, string InstanceID)
        {
            try
            {

                DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                if (blnView)
                {
                    objDB.cmdExecuteNonQuery("UPDATE WFINSTANCEMASTER SET INSTANCEVIEWBY=ISNULL(INSTANCEVIEWBY,'') + '" + SqlText(clsAppSetting.ApplicationSetting.UserID) + "' WHERE INSTANCEID =" + Convert.ToInt32(InstanceID));
                }
                else
                {
                    objDB.cmdExecuteNonQuery("UPDATE WFINSTANCEMASTER SET INSTANCEVIEWBY=REPLACE(INSTANCEVIEWBY,'" + SqlText(clsAppSetting.ApplicationSetting.UserID) + "','') WHERE INSTANCEID =" + Convert.ToInt32(InstanceID));
                }
                objDB.closeConnection();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Appends one row to the six-column table kept in ViewState["dtDoc"], creating the schema
        /// the first time. The same schema is shared with AddUsers so both lists can be bound to
        /// UCAttachment controls. Callers that finish a list assign the table to a control and then
        /// set ViewState["dtDoc"] to null, so the next list starts empty.
        /// </summary>
        private void AddDocs(string Filename, string FFID,string IconID=null, bool NextDocsAttachenet = false)
        {
            try
            {
                ClsCheckInOut objcs = new ClsCheckInOut();
                DataTable dt = new DataTable();
                if (ViewState["dtDoc"] == null)
                {
                    dt.Columns.Add("ICON", System.Type.GetType("System.String"));
                    dt.Columns.Add("ATTACHMENTNAME", System.Type.GetType("System.String"));
                    dt.Columns.Add("FILENAMEPATH", System.Type.GetType("System.String"));
                    dt.Columns.Add("ATTACHMENTID", System.Type.GetType("System.String"));
                    dt.Columns.Add("SRNO", System.Type.GetType("System.String"));
                    dt.Columns.Add("ISCHECKOUT", System.Type.GetType("System.String"));
                }
                else
                {
                    dt = (System.Data.DataTable)ViewState["dtDoc"];
                }
               DataRow dr;
                String IconPath = null;
        
                // IDs starting with "FL", or rows marked "LC" for uploaded files, get an icon from
                // the file extension. For "A\report.pdf" the code looks for images\Folder\pdf.png.
                // If that image is missing, it uses the supplied IconID, or others.png when there
                // is none. Other IDs use IconID, or images\Folder\1.png when IconID is null.
                if (FFID.Trim().StartsWith("FL") || IconID=="LC")
                {
                    IconPath = Path.GetExtension(Filename).Replace(".", "");
                    if (System.IO.File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + IconPath + ".png")))
                    {
                        IconPath = string.Format("images\\Folder\\{0}.png", IconPath);
                    }
                    else
                    {
                        IconPath = IconID!=null ? IconID: string.Format("images\\Folder\\others.png");
                    }
                }
                else if (IconID!=null)
                {
                    IconPath = IconID == null ? "images\\Folder\\1.png" : IconID;
                }
                else
                {
                    IconPath = "images\\Folder\\1.png";
                }


                // Strips the main node name and its backslash from the front of the path. With
                // strMainNodeName "Root", "Root\A\b.doc" is stored as "A\b.doc".
                if (Filename.StartsWith(clsAppSetting.ApplicationSetting.strMainNodeName + "\\"))
                {
                    Filename = Filename.Substring(clsAppSetting.ApplicationSetting.strMainNodeName.Length + 1);
                }

                // ISCHECKOUT is "COM" when the current user has the item checked out, "CO" when
                // someone else has it checked out, and empty otherwise. The three branches differ
                // only in that value.
                if (objcs.IsCheckOut(FFID))
                {
                    if (objcs.IsCheckoutByMe(FFID))
                    {                       
                        dr = dt.NewRow();
                        dr["ICON"] = IconPath;
                        dr["ATTACHMENTNAME"] = Path.GetFileName(Filename);
                        dr["FILENAMEPATH"] = Filename;
                        dr["ATTACHMENTID"] = FFID;
                        dr["SRNO"] = "";
                        dr["ISCHECKOUT"] = "COM";
                        dt.Rows.Add(dr);
                    }
                    else
                    {                       
                        dr = dt.NewRow();
                        dr["ICON"] = IconPath;
                        dr["ATTACHMENTNAME"] = Path.GetFileName(Filename);
                        dr["FILENAMEPATH"] = Filename;
                        dr["ATTACHMENTID"] = FFID;
                        dr["SRNO"] = "";
                        dr["ISCHECKOUT"] = "CO";
                        dt.Rows.Add(dr);
                    }
                }
                else
                {                  
                    dr = dt.NewRow();
                    dr["ICON"] = IconPath;
                    dr["ATTACHMENTNAME"] = Path.GetFileName(Filename);
                    dr["FILENAMEPATH"] = Filename;
                    dr["ATTACHMENTID"] = FFID;
                    dr["SRNO"] = "";
                    dr["ISCHECKOUT"] = "";
                    dt.Rows.Add(dr);
                }

                // Only documents added for the next step are tracked in HdnFileIDs, joined with
                // '#'. Adding FL1 to an empty field gives "FL1", and then adding FL2 gives
                // "FL1#FL2".
                if (NextDocsAttachenet)
                {
                    HdnFileIDs.Value = HdnFileIDs.Value + ((HdnFileIDs.Value.Trim() != "") ? "#" : "") + FFID;
                }
                ViewState["dtDoc"] = dt;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Builds the participants table in ViewState["dtUser"] with the same columns as the
        /// document table. Both name columns hold the display name. The icon depends on the ID
        /// prefix "WR", "UR" or "GR". An ID with none of these prefixes adds no row, but the table
        /// is still saved.
        /// </summary>
        private void AddUsers(string UserID, string UserName)
        {
            try
            {
                DataTable dt = new DataTable();
                if (ViewState["dtUser"] == null)
                {
                    dt.Columns.Add("ICON", System.Type.GetType("System.String"));
                    dt.Columns.Add("ATTACHMENTNAME", System.Type.GetType("System.String"));
                    dt.Columns.Add("FILENAMEPATH", System.Type.GetType("System.String"));
                    dt.Columns.Add("ATTACHMENTID", System.Type.GetType("System.String"));
                    dt.Columns.Add("SRNO", System.Type.GetType("System.String"));
                    dt.Columns.Add("ISCHECKOUT", System.Type.GetType("System.String"));
                }
                else
                {
                    dt = (System.Data.DataTable)ViewState["dtUser"];

                }
                DataRow drUser;
                if (UserID.Trim().StartsWith("WR"))
                {
                    drUser = dt.NewRow();
                    drUser["ICON"] = "images\\WorkFlow\\Aqua_Ball.png";
                    drUser["ATTACHMENTNAME"] = UserName;
                    drUser["FILENAMEPATH"] = UserName;
                    drUser["ATTACHMENTID"] = UserID;
                    drUser["SRNO"] = "";
                    drUser["ISCHECKOUT"] = "";
                    dt.Rows.Add(drUser);
                }
                else if (UserID.Trim().StartsWith("UR"))
                {
                    drUser = dt.NewRow();
                    drUser["ICON"] = "images\\WorkFlow\\user.png";
                    drUser["ATTACHMENTNAME"] = UserName;
                    drUser["FILENAMEPATH"] = UserName;
                    drUser["ATTACHMENTID"] = UserID;
                    drUser["SRNO"] = "";
                    drUser["ISCHECKOUT"] = "";
                    dt.Rows.Add(drUser);
                }
                else if (UserID.Trim().StartsWith("GR"))
                {
                    drUser = dt.NewRow();
                    drUser["ICON"] = "images\\WorkFlow\\group.png";
                    drUser["ATTACHMENTNAME"] = UserName;
                    drUser["FILENAMEPATH"] = UserName;
                    drUser["ATTACHMENTID"] = UserID;
                    drUser["SRNO"] = "";
                    drUser["ISCHECKOUT"] = "";
                    dt.Rows.Add(drUser);
                }

                ViewState["dtUser"] = dt;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Removes every row with the given ATTACHMENTID. After a RemoveAt, the loop steps i back
        /// so the row that moved into the freed slot is also checked.
        /// </summary>
        private void RemoveDoc(string FileID, System.Data.DataTable dtDoc)
        {
            try
            {
                int i;
                for (i = 0; i < dtDoc.Rows.Count; i++)
                {
                    if (dtDoc.Rows[i]["ATTACHMENTID"].ToString() == FileID)
                    {
                        dtDoc.Rows.RemoveAt(i);
                        i--;
                    }
                }

                // Array.Clear blanks only the first matching entry, and string.Join writes a null
                // entry as empty text. Removing B from "A#B#C" therefore yields "A##C".
                string[] IDs = HdnFileIDs.Value.Split('#');
                var index = Array.IndexOf(IDs, FileID);
                if (index >= 0)
                {
                    Array.Clear(IDs, index, 1);
                }
                HdnFileIDs.Value = string.Join("#", IDs);

                ViewState["dtDoc"] = dtDoc;
                
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Same removal loop as RemoveDoc, applied to the participants table and saved as
        /// ViewState["dtUser"]. HdnFileIDs is not changed here.
        /// </summary>
        private void RemoveUser(string FileID, System.Data.DataTable dtDoc)
        {
            try
            {
                int i;
                for (i = 0; i < dtDoc.Rows.Count; i++)
                {
                    if (dtDoc.Rows[i]["ATTACHMENTID"].ToString() == FileID)
                    {
                        dtDoc.Rows.RemoveAt(i);
                        i--;
                    }
                }

                ViewState["dtUser"] = dtDoc;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }


        /// <summary>
        /// Builds the grid of comments left on the step before the current one and caches the table
        /// in Session["COMMENTS"] for GenerateMenu. A PrevProcessID of 0 gives one row taken from
        /// the instance's initiation. Otherwise the current detail's AssignType decides the rows.
        /// Byuser gives one row per user action of the previous detail. The two automatic types
        /// give one row that describes the automatic transition, using the previous step's
        /// settings.
        /// </summary>
        private void FillPreviousComments()
        {
            try
            {
                DataTable dtStatus = new DataTable();


                dtStatus.Columns.Add("ATTACHDOCSID", System.Type.GetType("System.String"));
                dtStatus.Columns.Add("ATTACHDOCSNAME", System.Type.GetType("System.String"));
                dtStatus.Columns.Add("ACTIONBY", System.Type.GetType("System.String"));
                dtStatus.Columns.Add("ACTIONDATE", System.Type.GetType("System.DateTime"));
                dtStatus.Columns.Add("COMMENTS", System.Type.GetType("System.String"));
                dtStatus.Columns.Add("IMAGE", System.Type.GetType("System.String"));
                dtStatus.Columns.Add("USERACTIONID", System.Type.GetType("System.Int32"));
                DataRow drStatus;
                long intT = objCurInstanceDetails.PrevProcessID;
                if (objCurInstanceDetails.PrevProcessID == 0)
                {
                    drStatus = dtStatus.NewRow();
                    drStatus["ATTACHDOCSID"] = DBNull.Value;
                    drStatus["ATTACHDOCSNAME"] = DBNull.Value;
                    drStatus["ACTIONBY"] = objWFInstance.InitiatedBy_Log;
                    drStatus["ACTIONDATE"] = objWFInstance.InitiateDate;                    
                    drStatus["COMMENTS"] = objWFInstance.Comments;                    
                    // IMAGE pairs an image name with an ID, separated by ♠. "-1.png♠-1" marks a
                    // row with no attachment. "attachment.png♠" plus the UserActionID marks a row
                    // with attachments, the same ID stored in USERACTIONID.
                    drStatus["IMAGE"] = "-1.png♠" + (-1);
                    drStatus["USERACTIONID"] = -1;
                    dtStatus.Rows.Add(drStatus);
                }
                else
                {
                    // If no detail has the previous ProcessID, Find returns null and the next
                    // member access throws. The catch then displays the error and the grid stays
                    // unbound.
                    WFinstanceDetails objPrevInstanceDetails = objWFInstance.InstanceDetails.Find(m => m.ProcessID == objCurInstanceDetails.PrevProcessID);
                    switch (objCurInstanceDetails.AssignType)
                    {
                        case WFAssignType.Byuser:
                            foreach (WFUserActions objWFUserActions in objPrevInstanceDetails.UserActions)
                            {
                                drStatus = dtStatus.NewRow();
                                // Convert.ToString(DBNull.Value) is an empty string, so missing
                                // attachment IDs and names are stored as "" rather than DBNull.
                                // GenerateMenu skips empty names.
                                drStatus["ATTACHDOCSID"] = string.IsNullOrEmpty(objWFUserActions.AttachDocsID) ? Convert.ToString(DBNull.Value) : objWFUserActions.AttachDocsID; ;
                                drStatus["ATTACHDOCSNAME"] = string.IsNullOrEmpty(objWFUserActions.AttachDocsName_Log) ? Convert.ToString(DBNull.Value) : objWFUserActions.AttachDocsName_Log;
                                drStatus["ACTIONBY"] = objWFUserActions.ActionBy_Log;
                                // A missing action date is stored as DBNull because the column is
                                // typed DateTime.
                                drStatus["ACTIONDATE"] = !objWFUserActions.ActionDate.HasValue ? (object)DBNull.Value : objWFUserActions.ActionDate;
                                drStatus["COMMENTS"] = objWFUserActions.Comments;
                                drStatus["IMAGE"] = string.IsNullOrEmpty(objWFUserActions.AttachDocsID) ? "-1.png♠" + (-1) : "attachment.png♠" + objWFUserActions.UserActionID;
                                drStatus["USERACTIONID"] = objWFUserActions.UserActionID;
                                dtStatus.Rows.Add(drStatus);
                            }
                            break;
                        case WFAssignType.Auto_NoAction:

                            // The previous step is loaded only to read AUTOTRANSDAYS for the
                            // WFComment1 text and is disposed right after the row is added.
                            WFSteps objPreviousSteps = new WFSteps(objPrevInstanceDetails.StepID);
                            drStatus = dtStatus.NewRow();
                            drStatus["ATTACHDOCSID"] = DBNull.Value;
                            drStatus["ATTACHDOCSNAME"] = DBNull.Value;
                            drStatus["ACTIONBY"] = Resources.Resource.WF_AutomaticStepTransition;
                            drStatus["ACTIONDATE"] = objPrevInstanceDetails.AssignedDate;
                            drStatus["COMMENTS"] = string.Format(Resources.Resource.WFComment1, objPreviousSteps.AUTOTRANSDAYS);
                            drStatus["IMAGE"] = "-1.png♠" + (-1);
                            drStatus["USERACTIONID"] = -1;
                            dtStatus.Rows.Add(drStatus);
                            objPreviousSteps.Dispose();
                            break;
                        case WFAssignType.Auto_IndexMatch:
                            // The previous step supplies the index names, condition and value that
                            // are formatted into WFComment2.
                            WFSteps objNewStep = new WFSteps(objPrevInstanceDetails.StepID);
                            drStatus = dtStatus.NewRow();
                            drStatus["ATTACHDOCSID"] = DBNull.Value;
                            drStatus["ATTACHDOCSNAME"] = DBNull.Value;
                            drStatus["ACTIONBY"] = Resources.Resource.WF_AutomaticStepTransition;
                            drStatus["ACTIONDATE"] = objPrevInstanceDetails.AssignedDate;
                            drStatus["COMMENTS"] = string.Format(Resources.Resource.WFComment2, objNewStep.AUTOTRANSINDEXES_LOG, objNewStep.AUTOTRANSINDEXCONDITION, objNewStep.AUTOTRANSINDEXVAL);
                            drStatus["IMAGE"] = "-1.png♠" + (-1);
                            drStatus["USERACTIONID"] = -1;
                            dtStatus.Rows.Add(drStatus);
                            objNewStep.Dispose();
                            break;
                    }
                    objPrevInstanceDetails.Dispose();
                }

                gvNotes.DataSource = dtStatus;
                gvNotes.DataBind();
                // Kept in Session rather than ViewState because GenerateMenu runs inside a
                // callback from cbPnlMenu on a later request and filters this table.
                Session["COMMENTS"] = dtStatus;

                ((GridViewDataColumn)gvNotes.Columns["IMAGE"]).DataItemTemplate = new WFProcessAttachmentButton();
                gvNotes.Columns["USERACTIONID"].Visible = false;
                gvNotes.Columns["IMAGE"].Width = 20;

                // Hides any grid column whose string form starts with "_XGrid".
                for (int i = 0; i <= gvNotes.VisibleColumns.Count - 1; i++)
                {
                    if (gvNotes.Columns[i].ToString().StartsWith("_XGrid"))
                    {
                        gvNotes.Columns[i].Visible = false;
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }


        /// <summary>
        /// Builds the popup menu of attachments for one comment row. The argument is compared with
        /// USERACTIONID. The row's ATTACHDOCSNAME is split on ♠ and ATTACHDOCSID on ',', and item j
        /// pairs the j-th name with the j-th ID. With names "a.pdf♠b.txt" and IDs "FL1,FL2" two
        /// items are made. With only "FL1", b.txt is skipped because it has no ID, and empty names
        /// are skipped too.
        /// </summary>
        private void GenerateMenu(Int32 processid)
        {
            try
            {
                DataView MyDataView = new DataView();
                MyDataView = new DataView((System.Data.DataTable)Session["COMMENTS"]);
                String Filter;
                Filter = "USERACTIONID = " + processid;
                MyDataView.RowFilter = Filter;
                DataTable myTable = MyDataView.ToTable();

                string Icon = "";

                MnuGrid.Items.Clear();


                MnuGrid.Items.Clear();
                for (int i = 0; i <= myTable.Rows.Count - 1; i++)
                {
                    string[] strtext = myTable.Rows[i]["ATTACHDOCSNAME"].ToString().Split('♠');
                    string[] strid = myTable.Rows[i]["ATTACHDOCSID"].ToString().Split(',');

                    for (int j = 0; j <= strtext.Length - 1; j++)
                    {
                        if (strtext[j] == "" || j >= strid.Length) continue;

                        DevExpress.Web.MenuItem mnuChild = new DevExpress.Web.MenuItem();
                        mnuChild.Text = strtext[j].ToString();
                        mnuChild.Name = strid[j].ToString();

                        Icon = Path.GetExtension(strtext[j].ToString()).Replace(".", "");

                        // The icon comes from images\Folder\<extension>.png when that file exists
                        // on the server; otherwise others.png is used.
                        if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + Icon + ".png")))
                        {
                            Icon = string.Format("images\\Folder\\{0}.png", Icon);
                        }
                        else
                        {
                            Icon = "images\\Folder\\others.png";
                        }

                        mnuChild.Image.Url = Icon;
                        MnuGrid.Items.Add(mnuChild);
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Fills the delegate drop-down with users whose DELFLAG and ACTIVE are '1' and
        /// READONLYUSER is 0, followed by all groups. The ORDERKEY column puts users first, and
        /// each part is sorted by name. User text is USERNAME-FULLNAME. Rows for the current user
        /// are removed so a task cannot be delegated to oneself.
        /// </summary>
        private void FillDelegateUser()
        {
            try
            {
                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();

                drpUser.Items.Clear();


                DataTable Dt = new DataTable();
                Dt =  objDB.cmdDataTable("SELECT USERID AS ATTACHMENTID,USERNAME + '-' + FULLNAME AS ATTACHMENTNAME,1 ORDERKEY,'PATH' AS ICON FROM USERMASTER WHERE DELFLAG='1' AND READONLYUSER=0 AND ACTIVE='1' UNION SELECT GROUPID,GROUPNAME,2 ORDERKEY,'PATH' AS ICON FROM GROUPMASTER ORDER BY ORDERKEY ASC,ATTACHMENTNAME ASC");

                ArrayList arycurValues = new ArrayList();
                for (int i = 0; i <= Dt.Rows.Count - 1; i++)
                {
                    // The current user's row indexes are only collected here and removed after the
                    // scan, so the indexes used while scanning stay the same.
                    if (Dt.Rows[i]["ATTACHMENTID"].ToString() == clsAppSetting.ApplicationSetting.UserID)
                    {
                        arycurValues.Add(i);
                    }

                    else if (Dt.Rows[i]["ATTACHMENTID"].ToString().StartsWith("UR"))
                    {
                        Dt.Rows[i]["ICON"] = "images\\WorkFlow\\user.png";
                    }
                    else if (Dt.Rows[i]["ATTACHMENTID"].ToString().StartsWith("GR"))
                    {
                        Dt.Rows[i]["ICON"] = "images\\WorkFlow\\group.png";
                    }
                    else
                    {
                        Dt.Rows[i]["ICON"] = "images\\WorkFlow\\user.png";
                    }

                }

                for (int i = 0; i <= arycurValues.Count - 1; i++)
                {
                    Dt.Rows.RemoveAt(Convert.ToInt32(arycurValues[i]));
                }

                drpUser.DataSource = Dt;
                drpUser.ValueField = "ATTACHMENTID";
                drpUser.TextField = "ATTACHMENTNAME";
                drpUser.ImageUrlField = "ICON";
                drpUser.DataBind();


            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Turns the normal action controls on or off as one group: transition pickers, comment
        /// box, next-document attachment editing and the upload control. Delegation calls it with
        /// false, because a delegated task takes no transition. Unticking delegation calls it with
        /// true.
        /// </summary>
        private void disablePanelContent(bool val)
        {
            try
            {
                rdTransition.ClientEnabled = val;
                chkTransition.ClientEnabled = val;
                lblTrans.ClientEnabled = val;
                cmbTransition.ClientEnabled = val;
                lblComments.ClientEnabled = val;
                txtComment.ClientEnabled = val;
                NextDocsAttachement.AllowDelete = val;
                NextDocsAttachement.ShowLinkButton = val;
                ASPxUploadControl1.Enabled = val;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Handles callbacks whose parameter has the form "WFATTACHMENT##&lt;id&gt;". For example,
        /// "WFATTACHMENT##12" builds the menu for user action 12. cp_JSPROP tells client script
        /// which callback finished. Parameters of other forms are ignored. A non-numeric ID throws
        /// in Convert.ToInt32, and the catch displays the error.
        /// </summary>
        protected void cbPnlMenu_Callback(object sender, DevExpress.Web.CallbackEventArgsBase e)
        {
            try
            {
                if (e.Parameter.StartsWith("WFATTACHMENT"))
                {
                    string[] param = e.Parameter.ToString().Split(new string[] { "##" }, StringSplitOptions.None);
                    GenerateMenu(Convert.ToInt32(param[1]));
                    cbPnlMenu.JSProperties["cp_JSPROP"] = "WFATTACHMENT";
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        protected void Page_Unload(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// The first load needs the query values WFID and TREETAG, and optionally TRANSID. A
        /// missing WFID or TREETAG makes ToString throw, and the catch only displays the error.
        /// Postbacks skip all of this and act only on the event argument.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            string path;
            try
            {
                if (!IsPostBack)
                {
                    TransID = string.IsNullOrEmpty(Request["TRANSID"]) ? null : Request["TRANSID"].ToString().Trim();
                    WFInstanceID = Request["WFID"].ToString().Trim();
                    objWFInstance = new WFInstance(Convert.ToInt32(WFInstanceID));
                    // The instance goes into ViewState for this page's postbacks and into Session
                    // for code that reads it from there.
                    ViewState["WFINSTANCE"] = objWFInstance;
                    Session["WFINSTANCE"] = objWFInstance;
                    ViewState["TransID"] = TransID;

                    hdnWFInstanceID.Value = objWFInstance.InstanceID.ToString();

                    // Configures the five attachment controls. Current documents, participants and
                    // reference documents are read-only. Next-step documents accept files and
                    // allow deletion. Next-step participants browse users, with ShowOnlyInitiator
                    // set.
                    DocsAttachement.UserID = clsAppSetting.ApplicationSetting.UserID;
                    DocsAttachement.AllowDelete = false;
                    DocsAttachement.ShowLinkButton = false;
                    DocsAttachement.UserControlMode = UCAttachment.BrowseMode.FilesAndFolders;
                    NextDocsAttachement.UserID = clsAppSetting.ApplicationSetting.UserID;
                    NextDocsAttachement.AllowDelete = true;
                    NextDocsAttachement.UserControlMode = UCAttachment.BrowseMode.Files;
                    PartiAttachment.UserID = clsAppSetting.ApplicationSetting.UserID;
                    PartiAttachment.AllowDelete = false;
                    PartiAttachment.ShowLinkButton = false;
                    PartiAttachment.UserControlMode = UCAttachment.BrowseMode.Users;
                    NextStepParti.UserID = clsAppSetting.ApplicationSetting.UserID;
                    NextStepParti.AllowDelete = false;
                    NextStepParti.ShowLinkButton = false;
                    NextStepParti.UserControlMode = UCAttachment.BrowseMode.Users;
                    NextStepParti.ShowOnlyInitiator = true;
                    RefDocsAttachement.UserID = clsAppSetting.ApplicationSetting.UserID;
                    RefDocsAttachement.AllowDelete = false;
                    RefDocsAttachement.ShowLinkButton = false;
                    RefDocsAttachement.UserControlMode = UCAttachment.BrowseMode.Files;

                    // TREETAG controls the OK button. "WFLOWPBM" disables it. "WFLOWMW" enables it
                    // for admins, or when the instance is not completed and the manager IDs
                    // resolved by WF_GETUSERIDS contain the current user ID. "WFLOWATM" and any
                    // other value leave the button as declared.
                    switch (Request["TREETAG"].ToString().Trim())
                    {
                        
                        case "WFLOWATM":
                            break;
                        case "WFLOWPBM":
                            btnOk.ClientEnabled = false;
                            break;
                        case "WFLOWMW":
                            objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                            objDB.OpenConnection();

                            if (!clsAppSetting.ApplicationSetting.IsAdmin)
                            {
                                // LIKE '%id%' is a substring test on the resolved ID list, so any
                                // ID that contains the current user ID as part of its text also
                                // matches.
                                if (Convert.ToInt32(objDB.cmdExecuteScalar("SELECT COUNT(WFIM.INSTANCEID) FROM WFINSTANCEMASTER WFIM WHERE WFIM.COMPLETED=0 AND WFIM.INSTANCEID=" + Convert.ToInt32(WFInstanceID) + " AND DBO.WF_GETUSERIDS( WFIM.MANAGERS,NULL,NULL ) LIKE '%" + SqlText(clsAppSetting.ApplicationSetting.UserID) + "%'")) > 0)
                                {
                                    btnOk.ClientEnabled = true;
                                }
                                else
                                {
                                    btnOk.ClientEnabled = false;
                                }
                            }
                            else
                            {
                                btnOk.ClientEnabled = true;
                            }

                            objDB.closeConnection();
                            break;
                    }



                    objWFSteps = new WFSteps(objWFInstance.CurrentStep);
                    new Workflow(objWFInstance.WFID);


                    objCurInstanceDetails = objWFInstance.InstanceDetails.Find(m => m.ProcessID == objWFInstance.ProcessID);
                    path = "";



                    objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();


                    // DocIDs is comma-separated. An ID starting with "FL" gets its path from
                    // CONTAINER, and any other ID is looked up in FOLDERSTRUCTURE, both through
                    // NAMEPATH. Each path becomes one row of the current-documents table.
                    foreach (string strID in objWFInstance.DocIDs.Split(new[] { "," }, StringSplitOptions.None).ToList())
                    {
                        if (strID.StartsWith("FL"))
                        {
                            path = (string)objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH(FILEID,'X') AS FILENAME FROM CONTAINER WHERE FILEID='" + SqlText(strID) + "'");
                        }
                        else
                        {
                            path = (string)objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH(FOLDERID,'X') AS FOLDERNAME FROM FOLDERSTRUCTURE WHERE FOLDERID='" + SqlText(strID) + "'");
                        }
                        AddDocs(path, strID);
                    }
                    DocsAttachement.AssignDatasource = (DataTable)ViewState["dtDoc"];
                    UpdDocs.Update();

                    // The document table is reset first so reference documents do not mix with the
                    // instance documents already bound above. A path of "-1" is not added. When
                    // REFDOCIDS is empty the reference control is left unbound.
                    if (objWFSteps.REFDOCIDS != "")
                    {
                        ViewState["dtDoc"] = null;
                        foreach (string strID in objWFSteps.REFDOCIDS.Split(new[] { "," }, StringSplitOptions.None).ToList())
                        {
                            path = (string)objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH(FILEID,'X') AS FILENAME FROM CONTAINER WHERE FILEID='" + SqlText(strID) + "'");
                            if (path != "-1")
                            {
                                AddDocs(path, strID);
                            }
                        }
                        RefDocsAttachement.AssignDatasource = (DataTable)ViewState["dtDoc"];
                        UpdRef.Update();
                    }


                    // Resolves display names for the current detail's NextParticipant IDs by
                    // prefix. An ID with no known prefix keeps the previous name, but AddUsers
                    // drops such IDs anyway. An empty list produces one empty ID and no row.
                    foreach (string strID in objCurInstanceDetails.NextParticipant.Split(new[] { "," }, StringSplitOptions.None).ToList())
                    {
                        if (strID.StartsWith("UR"))
                        {
                            path = (string)objDB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID='" + SqlText(strID) + "'");
                        }
                        else if (strID.StartsWith("GR"))
                        {
                            path = (string)objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + SqlText(strID) + "'");
                        }
                        else if (strID.StartsWith("WR"))
                        {
                            path = Common.GetWFUserGroupName(strID);
                        }
                        AddUsers(strID, path);
                    }
                    PartiAttachment.AssignDatasource = (DataTable)ViewState["dtUser"];
                    UpdParti.Update();

                    dtDueDate.Text = Convert.ToDateTime(objCurInstanceDetails.DueDate).ToShortDateString();
                    txtInst.Text = objWFSteps.STEPINSTRUCTIONS;
                    FillPreviousComments();

                    FillDelegateUser();

                    // In delegation mode the delegate box is forced on and locked, the action
                    // panel is disabled and take-ownership is hidden. TransID is cleared here so
                    // PopulateNextAction preselects nothing.
                    if (TransID == "DELEGATE")
                    {
                        chkDelegate.Checked = true;
                        chkDelegate.ClientEnabled = false;
                        drpUser.ClientEnabled = true;
                        disablePanelContent(false);
                        TransID = null;
                        chkTakeOwnership.ClientVisible = false;

                    }
                    else
                    {
                        // Take-ownership stays visible only when every transition of the step
                        // occurs at AllocateTime. The first transition with any other trigger
                        // hides it.
                        chkDelegate.ClientEnabled = !objWFSteps.PREVENTDELEGATE;

                        foreach (WFStepTransitions objTrans in objWFSteps.STEPTRANSITIONS)
                        {
                            if (objTrans.TRANSOCCURSWHEN != TransOccursWhen.AllocateTime)
                            {
                                chkTakeOwnership.ClientVisible = false;

                                break;
                            }
                        }
                    }
                    // Runs after the delegation check because it reads TransID, and before the
                    // lock check so that a lock can still disable the transition controls it has
                    // just shown.
                    PopulateNextAction();

                    // commit and the ownership handler run on postbacks, when the instance fields
                    // are null, so they read these values from this hidden field instead.
                    hdnWFProcess["objWFInstance.InstanceID"] = objWFInstance.InstanceID;
                    hdnWFProcess["objWFInstance.CurrentStep"] = objWFInstance.CurrentStep;
                    hdnWFProcess["objWFSteps.PARTICIPANTS"] = objWFSteps.PARTICIPANTS;
                    hdnWFProcess["objCurInstanceDetails.ProcessID"] = objCurInstanceDetails.ProcessID;
   
                    object WFLock;
                    objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    WFLock = objDB.cmdExecuteScalar("SELECT INSTANCELOCK FROM WFINSTANCEMASTER WHERE INSTANCEID=" + objWFInstance.InstanceID);

                    bool WfLocked;
                    // A lock value whose text is "-1" is treated as unlocked. Any other value goes
                    // through Convert.ToBoolean.
                    if (WFLock.ToString() == "-1".ToString())
                    {
                        WfLocked = false;
                    }
                    else
                    {
                        WfLocked = Convert.ToBoolean(WFLock);
                    }
 
                    if (WfLocked)
                    {
                        string  InstLockBy;
                        InstLockBy = (objDB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID=(SELECT INSTANCELOCKBY FROM WFINSTANCEMASTER WHERE INSTANCEID=" + objWFInstance.InstanceID + ")")).ToString();
                        
                        if (InstLockBy == "-1")
                        {
                            InstLockBy = "";
                        }
                        // The lock holder is compared by user name, not ID. A non-admin who is not
                        // the holder sees who holds the lock, and the transition controls,
                        // document control and OK button are disabled. The holder or an admin
                        // instead sees take-ownership ticked and delegation off.
                        if ((InstLockBy != clsAppSetting.ApplicationSetting.UserName) && !clsAppSetting.ApplicationSetting.IsAdmin)
                        {
                            ShowProcessToolTip(string.Format(Resources.Resource.WFLockmsg, InstLockBy));
                            chkTakeOwnership.Checked = false;
                            chkTakeOwnership.ClientEnabled = false;
                            rdTransition.ClientEnabled = false;
                            chkTransition.ClientEnabled = false;
                            cmbTransition.ClientEnabled = false;
                            DocsAttachement.Enabled = false;
                            btnOk.ClientEnabled = false;
                        }

                        else {

                            chkDelegate.Checked = false;
                            chkDelegate.ClientEnabled = false;
                            chkTakeOwnership.Checked = true;
                        }

                        UpdatePanel1.Update();
                    }
                    else
                    {
                        // When unlocked, the names of the current viewers are read before the
                        // current user is added to the list. The user is told about other viewers,
                        // and a first visit does not report the user to themselves.
                        object InstViewBy;
                        InstViewBy = objDB.cmdExecuteScalar("SELECT DBO.GETUSERSFROMID(INSTANCEVIEWBY,6) FROM WFINSTANCEMASTER WHERE INSTANCEID=" + objWFInstance.InstanceID);

                        string InstViewedBy;
                        InstViewedBy = (InstViewBy).ToString();
                        if (!string.IsNullOrEmpty(InstViewedBy))           
                        {
                            ShowProcessToolTip(string.Format(Resources.Resource.WFViewmsg, InstViewedBy));
                        }

                        ViewedBytoProcess(true, objWFInstance.InstanceID.ToString());
                    }
                    objDB.closeConnection();

                    string hdrtitle;
                    // String.Format fills the step name into the title resource, which is placed
                    // inside a script that sets the parent window's header.
                    hdrtitle = String.Format("window.parent._GeneralWindowNoRefresh.SetHeaderText('" + Resources.Resource.WFProcessTitle + "');", objWFSteps.STEPNAME);
                    ScriptManager.RegisterClientScriptBlock(this, GetType(), "alert", hdrtitle, true);
                }
                else
                {
                    // postEventArgumentID is the standard "__EVENTARGUMENT" field. Branches are
                    // chosen with Contains in the order written, so the first keyword found
                    // anywhere in the argument wins, including a keyword that appears inside a
                    // file name or other payload.
                    if (Request[postEventArgumentID].Contains("COMMIT"))
                    {
                        // The argument is "COMMIT##<transition>##<sign flag>". For example,
                        // "COMMIT##T1##SIGN" calls commit("T1", "SIGN"), which then signs PDFs
                        // before acting.
                        string[] param = Request[postEventArgumentID].Replace("COMMIT##", "").Split(new string[] { "##" }, StringSplitOptions.None);
                        commit(param[0].ToString(), param[1].ToString());
                    }
                    else if (Request[postEventArgumentID].Contains("SHOWATTACHMENT"))
                    {
                        var strTransID = Request[postEventArgumentID].Replace("SHOWATTACHMENT##", "");
                        ShowAttachment(strTransID);
                    }
                    else if (Request[postEventArgumentID].Contains("CHECKDELEGATE"))
                    {
                        var ischecked = Request[postEventArgumentID].Replace("CHECKDELEGATE##", "");
                        disablePanelContent(!Convert.ToBoolean(ischecked));
                        upNextAction.Update();
                    }
                    else if (Request[postEventArgumentID].Contains("AddUser"))
                    {
                        // Format: keyword, IDs, names, icons and a target type, separated by "::",
                        // with each list comma-separated. The user table is cleared, so the list
                        // is rebuilt from the argument alone. Names are read by the same index as
                        // IDs. Only the "PARTICIPANTS" type binds the result to NextStepParti.
                        ViewState["dtUser"] = null;
                        var str1 = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[1];
                        string[] IDS = str1.Split(new string[] { "," }, StringSplitOptions.None);
                        var str2 = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[2];
                        string[] Names = str2.Split(new string[] { "," }, StringSplitOptions.None);
                        var str3 = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[3];
                        string[] Iconstr = str3.Split(new string[] { "," }, StringSplitOptions.None);

                        string callbackType = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[4];

                        for (int i = 0; i < IDS.Length; i++)
                        {
                            AddUsers(IDS[i].Trim(), Names[i].Trim());
                        }

                        if (callbackType == "PARTICIPANTS")
                        {
                            NextStepParti.AssignDatasource = (DataTable)ViewState["dtUser"];
                            var x = NextStepParti.GetItemList;
                            var y = NextStepParti.ShowWorkflowUser;
                            UpdNextParti.Update();
                        }
                    }
                    else if (Request[postEventArgumentID].Contains("AddDocs"))
                    {

                        // Starts from the items already in the next-documents control so new ones
                        // are appended, not replacing the old ones. Each ID is also recorded in
                        // HdnFileIDs. "AddDocs::FL1,FL2::a.pdf,b.doc::i1,i2" adds two rows. The
                        // table slot is cleared afterwards so other lists start empty.
                        ViewState["dtDoc"] = NextDocsAttachement.getItemSource;
                        var str1 = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[1];
                        string[] IDS = str1.Split(new string[] { "," }, StringSplitOptions.None);
                        var str2 = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[2];
                        string[] Names = str2.Split(new string[] { "," }, StringSplitOptions.None);
                        var str3 = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[3];
                        string[] Iconstr = str3.Split(new string[] { "," }, StringSplitOptions.None);

                        for (int i = 0; i < IDS.Length; i++)
                        {
                            AddDocs(Names[i].Trim(), IDS[i].Trim(), Iconstr[i].Trim(), true);
                        }

                        NextDocsAttachement.AssignDatasource = (DataTable)ViewState["dtDoc"];
                        ViewState["dtDoc"] = null;
                        UpdNextDocs.Update();
                    }

                    else if (Request[postEventArgumentID].Contains("RemoveDocs"))
                    {
                        // Format "RemoveDocs##<type>##<id>". "DOCS" removes the item from the
                        // next-documents control and HdnFileIDs. "PARTICIPANTS" removes it from
                        // the next-step participants. Any other type changes nothing.
                        ViewState["dtDoc"] = null;
                        var callbackType = Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None)[1];
                        var FileID = Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None)[2];

                        if (callbackType.ToString() == "DOCS")
                        {
                            System.Data.DataTable dtDoc = NextDocsAttachement.getItemSource;
                            RemoveDoc(FileID, dtDoc);
                            NextDocsAttachement.AssignDatasource = (DataTable)ViewState["dtDoc"];
                            UpdNextDocs.Update();
                        }
                        else if (callbackType.ToString() == "PARTICIPANTS")
                        {
                            System.Data.DataTable dtDoc = NextStepParti.getItemSource;
                            RemoveUser(FileID,dtDoc);
                            NextStepParti.AssignDatasource = (DataTable)ViewState["dtUser"];
                            var x = NextStepParti.GetItemList;
                            var y = NextStepParti.ShowWorkflowUser;
                            UpdNextParti.Update();
                        }

                    }
                    else if (Request[postEventArgumentID].Contains("TAKEOWNERSHIP"))
                    {
                        // Format "TAKEOWNERSHIP##true" or "TAKEOWNERSHIP##false". A value that is
                        // not a Boolean throws, and the catch displays the error.
                        var ischecked = Convert.ToBoolean(Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None)[1]);
                        chkTakeOwnership_CheckedChanged(ischecked);
                        UpdatePanel1.Update();
                    }
                    else if (Request[postEventArgumentID].Contains("AttachFiles##"))
                    {
                        ViewState["dtDoc"] = NextDocsAttachement.getItemSource;
                        // Entries are separated by ♠ and have the form "name|path|id", matching
                        // the text UploadControl_FileUploadComplete returns. The full server path
                        // is stored as the file name, the generated ID as the attachment ID, and
                        // "LC" selects the extension-based icon. commit later imports these paths
                        // because their IDs do not look like "FL" IDs.
                        var strAttachFiles = Request[postEventArgumentID].Replace("AttachFiles##", "").Split(new string[] { "♠" }, StringSplitOptions.None);

                        foreach (string strFile in strAttachFiles)
                        {
                            if (strFile != "")
                            {
                                string[] strFilesComponents = strFile.Split(new string[] { "|" }, StringSplitOptions.None);
                                AddDocs(strFilesComponents[1], strFilesComponents[2], "LC", false);
                            }
                        }

                        TxtFilesAttached.Value = "";

                        NextDocsAttachement.AssignDatasource = (DataTable)ViewState["dtDoc"];
                        ViewState["dtDoc"] = null;
                        UpdNextDocs.Update();
                    }
                }

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        public NextActionMode NextActionType
        {
            get
            {
                return _nextactionmode;
            }
            set
            {
                _nextactionmode = value;
            }
        }

        /// <summary>
        /// Reads the chosen transition ID from whichever control NextActionType names. The checkbox
        /// keeps the ID in its tooltip, and the radio list and combo keep it as the item value. The
        /// result is null when nothing is chosen and an empty string if reading a control throws.
        /// </summary>
        public string SelectedTransID
        {
            get
            {

                try
                {
                    switch (NextActionType)
                    {
                        case NextActionMode.Checkbox:
                            if (chkTransition.Checked)
                            {
                                return chkTransition.ToolTip.ToString();
                            }
                            else
                            {
                                return null;
                            }
                        case NextActionMode.RadioOption:
                            if (rdTransition.SelectedIndex == -1)
                            {
                                return null;
                            }
                            else
                            {
                                return rdTransition.Value.ToString();
                            }
                        case NextActionMode.DropDown:
                            if (cmbTransition.Value == null)
                            {
                                return null;
                            }
                            else
                            {
                                return cmbTransition.Value.ToString();
                            }
                        default:
                            return null;
                    }
                }
                catch (Exception)
                {
                    return "";
                }
            }
        }





        /// <summary>
        /// Picks the control from the number of transitions. Zero hides every picker and returns,
        /// which also skips the delegation check below. One uses the checkbox, two to four use
        /// radio buttons, and five or more use the combo with its label. For example, three
        /// transitions appear as radio items ordered by ORDERNO.
        /// </summary>
        private void PopulateNextAction()
        {
            try
            {
                Int16 intTransCount = Convert.ToInt16(objWFSteps.STEPTRANSITIONS.Count);
                #region "Get Trans Preview Status"
                wfTrans = objWFSteps.STEPTRANSITIONS;
                // Stored in ViewState because ShowAttachment and commit look transitions up on
                // postbacks, when wfTrans is null.
                ViewState["WFTRANS"] = wfTrans;
                #endregion
                if (intTransCount <= 0)
                {
                    chkTransition.ClientVisible = false;
                    rdTransition.ClientVisible = false;
                    cmbTransition.ClientVisible = false;
                    lblTrans.ClientVisible = false;

                    return;
                }
                if (intTransCount == 1)
                {
                    chkTransition.ClientVisible = true;
                    rdTransition.ClientVisible = false;
                    cmbTransition.ClientVisible = false;
                    lblTrans.ClientVisible = false;
                    NextActionType = NextActionMode.Checkbox;

                }
                else if (intTransCount >= 0 && intTransCount <= 4)
                {
                    chkTransition.ClientVisible = false;
                    rdTransition.ClientVisible = true;
                    cmbTransition.ClientVisible = false;
                    lblTrans.ClientVisible = false;
                    NextActionType = NextActionMode.RadioOption;

                }
                else
                {
                    chkTransition.ClientVisible = false;
                    rdTransition.ClientVisible = false;
                    cmbTransition.ClientVisible = true;
                    lblTrans.ClientVisible = true;
                    NextActionType = NextActionMode.DropDown;
                }

                switch (NextActionType)
                {
                    case NextActionMode.Checkbox:
                        // With one transition the box shows that transition's name and keeps its
                        // ID in the tooltip. It is ticked when any TransID was passed, without
                        // comparing the value, and ShowAttachment runs regardless.
                        foreach (WFStepTransitions stepTrans in objWFSteps.STEPTRANSITIONS)
                        {
                            chkTransition.Text = stepTrans.ACTIONNAME;
                            chkTransition.ToolTip = stepTrans.TRANSID;
                            if (TransID != null)
                            {
                                chkTransition.Checked = true;
                            }
                            ShowAttachment(stepTrans.TRANSID);
                        }
                        break;


                    case NextActionMode.RadioOption:
                        rdTransition.Items.Clear();
                        foreach (WFStepTransitions stepTrans in (from o in objWFSteps.STEPTRANSITIONS orderby o.ORDERNO select o))
                        {
                            rdTransition.Items.Add(stepTrans.ACTIONNAME, stepTrans.TRANSID);
                            // A transition is preselected, and its attachment and participant
                            // rules applied, only when its TRANSID equals the one passed in.
                            if (TransID != null && stepTrans.TRANSID == TransID)
                            {
                                rdTransition.SelectedIndex = rdTransition.Items.Count - 1;
                                ShowAttachment(stepTrans.TRANSID);
                            }
                        }
                        break;


                    case NextActionMode.DropDown:

                        DataTable dt = new DataTable();
                        dt.Columns.Add("TRANSID");
                        dt.Columns.Add("ACTIONNAME");
                        foreach (WFStepTransitions stepTrans in (from o in objWFSteps.STEPTRANSITIONS orderby o.ORDERNO select o))
                        {
                            dt.Rows.Add(new object[] { stepTrans.TRANSID, stepTrans.ACTIONNAME });
                        }
                        cmbTransition.DataSource = dt;
                        cmbTransition.ValueField = "TRANSID";
                        cmbTransition.TextField = "ACTIONNAME";



                        cmbTransition.DataBind();
                        if (TransID != null)
                        {
                            // The passed TransID is set as the combo value and its rules applied
                            // without checking that it is one of the bound transitions.
                            cmbTransition.Value = TransID;
                            ShowAttachment(TransID);

                        }
                        break;
                }


                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                // When the current user ID appears in the IDs resolved from the detail's
                // DelegatedTo value, delegation is switched off and the delegate list disabled.
                var res = objDB.cmdExecuteScalar("SELECT DBO.WF_GETUSERIDS('" + SqlText(objCurInstanceDetails.DelegatedTo) + "', NULL, NULL)");


                if ( res.ToString().Contains(clsAppSetting.ApplicationSetting.UserID))
                {
                    chkDelegate.Checked = false;
                    chkDelegate.ClientEnabled = false;
                    drpUser.ClientEnabled = false;
                }
                objDB.closeConnection();

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

        }




        /// <summary>
        /// Applies one transition's rules to the page, so it needs ViewState["WFTRANS"] and returns
        /// at once without it. If the ID is not in the list, Find returns null and the access
        /// throws into the catch. The parameter hides the TransID field of the same name.
        /// </summary>
        private void ShowAttachment(string TransID)
        {
            String TransAttachData;
            string nextSteps;
            WFSteps objNextSteps;
            string path;

            try
            {

                if (ViewState["WFTRANS"] == null)
                {
                    return;
                }

                List<WFStepTransitions> lstOrders = (List<WFStepTransitions>)ViewState["WFTRANS"];
                
                TransAttachData = Convert.ToString(lstOrders.Find(m => m.TRANSID == TransID).PREVENTATTACHDOC);

                // When the transition has PREVENTATTACHDOC set, next-step documents are cleared
                // and adding, deleting and uploading are turned off. Otherwise all three are
                // turned on.
                if (Convert.ToBoolean(TransAttachData))
                {
                    NextDocsAttachement.ClearAttachment = null;
                }
                NextDocsAttachement.AllowDelete = !Convert.ToBoolean(TransAttachData);
                NextDocsAttachement.ShowLinkButton = !Convert.ToBoolean(TransAttachData);
                ASPxUploadControl1.Enabled = !Convert.ToBoolean(TransAttachData);

                List<WFStepTransitions> lstOrders2 = (List<WFStepTransitions>)ViewState["WFTRANS"];
                // The password and signing requirements are passed to client script through hidden
                // fields as "True" or "False".
                hdnPasswordRequired.Value = lstOrders2.Find(m => m.TRANSID == TransID).REQPASSWORD.ToString();

                List<WFStepTransitions> lstOrders3 = (List<WFStepTransitions>)ViewState["WFTRANS"];                
                hdnDigitallySign.Value = lstOrders3.Find(m => m.TRANSID == TransID).DIGITALLYSIGN.ToString();

                string DocNname = ((WFInstance)ViewState["WFINSTANCE"]).DocNames_Log;


                // Instance document names are separated by ♠. hdnblnFoundPDF becomes "True" when
                // any name ends in .PDF, compared after culture-aware upper-casing. It is never
                // set back to false here.
                foreach (string strID in DocNname.Split(new string[] { "♠" }, StringSplitOptions.None).ToList())
                {
                    if (strID.ToUpper(Common.getculture()).EndsWith(".PDF"))
                    {
                        hdnblnFoundPDF.Value = "True";
                        break;
                    }
                }

                List<WFStepTransitions> lstOrders4 = (List<WFStepTransitions>)ViewState["WFTRANS"];
                nextSteps = lstOrders4.Find(m => m.TRANSID == TransID).MOVESTOSTEP;

                // A transition without a target step completes the workflow, so the participant
                // picker is replaced by the completion label.
                if (string.IsNullOrEmpty(nextSteps))
                {
                    NextStepParti.Visible = false;
                    lblCompletesWF.Visible = true;
                }
                else
                {
                    NextStepParti.Visible = true;
                    lblCompletesWF.Visible = false;
                    objNextSteps = new WFSteps(nextSteps);

                    path = "";
                    objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    // The user table is reset so the picker shows only the target step's
                    // configured participants, resolved by prefix as in Page_Load.
                    this.ViewState["dtUser"] = null;

                    NextStepParti.ClearAttachment = null;

                    if (objNextSteps.PARTICIPANTS != "")
                    {

                        foreach (string strSplit in objNextSteps.PARTICIPANTS.Split(new[] { "," }, StringSplitOptions.None).ToList())
                        {
                            if (strSplit.StartsWith("UR"))
                            {
                                path = (string)objDB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID='" + SqlText(strSplit) + "'");
                            }
                            else if (strSplit.StartsWith("GR"))
                            {
                                path = (string)objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + SqlText(strSplit) + "'");
                            }
                            else if (strSplit.StartsWith("WR"))
                            {
                                path = Common.GetWFUserGroupName(strSplit);
                            }
                            AddUsers(strSplit, path);
                        }
                    }

                    // NextStepParti is told whether the instance was triggered manually.
                    // Participants of the next step can be edited only when that step has
                    // ALLOWEDITPARTICIPANTS set.
                    if (((WFInstance)ViewState["WFINSTANCE"]).TriggerType == WFTriggerType.Manual)
                    {
                        NextStepParti.IsTriggeredByUser = true;
                    }
                    else
                    {
                        NextStepParti.IsTriggeredByUser = false;
                    }
                    NextStepParti.AssignDatasource = (DataTable)ViewState["dtUser"];
                    var x = NextStepParti.GetItemList;
                    var y = NextStepParti.ShowWorkflowUser;
                    var l = NextStepParti.ShowOnlyInitiator;
                    var t = NextStepParti.IsTriggeredByUser;
                    NextStepParti.ShowLinkButton = objNextSteps.ALLOWEDITPARTICIPANTS;
                    NextStepParti.AllowDelete = objNextSteps.ALLOWEDITPARTICIPANTS;

                    objNextSteps.Dispose();
                    UpdNextParti.Update();
                }
                upNextAction.Update();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Completes the user's action on the step. Unless delegating, an empty next-step
        /// participant list blocks the commit with message W24. Sign "SIGN" first signs the
        /// instance's PDF documents. After that the task is delegated, or a user action is saved,
        /// unless an action was already recorded. On success the client window is closed and the
        /// cached transitions dropped.
        /// </summary>
        private void commit(string TrnasID, string Sign)
        {
            try
            {
                if (!chkDelegate.Checked)
                {
                    if (NextStepParti.Visible)
                    {
                        if (NextStepParti.ItemCount == 0)
                        {
                            Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.W24);
                            return;
                        }
                    }
                }


                if (Sign == "SIGN")
                {
                    objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    // Only the first certificate row with STATUS=0 and the first default signature
                    // row are used. If either query returns no rows, indexing Rows[0] throws, so
                    // the commit stops in the catch before any action is saved.
                    DataTable dtCert = objDB.cmdDataTable("SELECT CRID,PFXFILE,COMMONNAME FROM CERTIFICATES WHERE USERID ='" + SqlText(clsAppSetting.ApplicationSetting.UserID) + "' AND STATUS=0");
                    DataTable dt = objDB.cmdDataTable("SELECT  SIGNID ,SIGNATURE.USERID, SIGNNAME, IMAGE_OR_TEXT, TIMESTAMP, TIMESTAMP_FORMAT, IMAGEFILE, SIGN_TEXT, FONT, USEDFOR, DESIGNATION, SIGN_VISIBLE,  CONTACTINFO, COMPANYNAME, CUSTOMTEXT, NAME, DEFAULTSIGN FROM  SIGNATURE, USERMASTER  WHERE SIGNATURE.USERID= '" + SqlText(clsAppSetting.ApplicationSetting.UserID) + "' AND SIGNATURE.DEFAULTSIGN=1 AND SIGNATURE.USERID=USERMASTER.USERID");
                    string[] strDocName = ((WFInstance)ViewState["WFINSTANCE"]).DocNames_Log.Split(new string[] { "♠" }, StringSplitOptions.None).ToArray();

                    short r = 0;
                    string str;
                    // Names and IDs are parallel lists paired by r. With names "a.pdf♠b.doc" and
                    // IDs "FL1,FL2", only FL1 is signed. r is incremented for every ID, so the
                    // pairing holds even when a document is skipped.
                    foreach (string strID in ((WFInstance)ViewState["WFINSTANCE"]).DocIDs.Split(new[] { "," }, StringSplitOptions.None).ToList())
                    {
                        if (strDocName[r].ToUpper(Common.getculture()).EndsWith(".PDF"))
                        {
                            // The checkout copy's name is the current millisecond (0 to 999)
                            // placed before the document name. For example, "123a.pdf" is written
                            // under the Upload folder.
                            str = DateTime.Now.Millisecond.ToString() + strDocName[r];

                            ClsCheckInOut objChkIn = new ClsCheckInOut();

                            if (objChkIn.CheckOut(strID, str, false, clsAppSetting.ApplicationSetting.UserID, true))
                            {
                                string strPath = HttpContext.Current.Server.MapPath("Upload") + "\\" + str;

                                var pdfdoc = new PDFSignDll.PDFSign();                             
                                pdfdoc.LoadPDFDocument(File.ReadAllBytes(strPath));
                                pdfdoc.DigitalSignatureCertificate = pdfdoc.LoadCertificate((byte[])dtCert.Rows[0]["PFXFILE"], Common.strEndUsrCertpwd);
                                pdfdoc.VisibleSignature = (from m in (List<WFStepTransitions>)ViewState["WFTRANS"] where m.TRANSID == TrnasID select m).ToList()[0].SIGNATUREVISIBILITY;
                                // The signature goes on the last page. Its visibility and position
                                // come from the transition being committed.
                                pdfdoc.SignaturePage = pdfdoc.DocumentProperties.NumberOfPages;
                                pdfdoc.SignatureBasicPosition = (from m in (List<WFStepTransitions>)ViewState["WFTRANS"] where m.TRANSID == TrnasID select m).ToList()[0].SIGNATURELOCATION;
                                
                                pdfdoc.SignerContactInformation = dt.Rows[0]["CONTACTINFO"].ToString();
                                pdfdoc.SignatureImage = (byte[])dt.Rows[0]["IMAGEFILE"];
                                pdfdoc.SignedBy = dtCert.Rows[0]["COMMONNAME"].ToString();
                                pdfdoc.SignatureImagePosition = PDFSignDll.SignatureImageType.Image_Scale_Text;
                                pdfdoc.AppendSignature = true;


                                // Signature text lines are the certificate common name (only when
                                // the NAME column is non-empty), then designation, company name,
                                // contact information, the current time and custom text. Empty
                                // fields are skipped. NAME set and DESIGNATION "Manager" with the
                                // rest empty gives "<common name>", then a new line, then
                                // "Manager".
                                string strSignatureText = "";
                                if (dt.Rows[0]["NAME"].ToString() != "")
                                {
                                    strSignatureText = dtCert.Rows[0]["COMMONNAME"].ToString();
                                }
                                if (dt.Rows[0]["DESIGNATION"].ToString() != "")
                                {
                                    if (strSignatureText == "")
                                    {
                                        strSignatureText = dt.Rows[0]["DESIGNATION"].ToString();
                                    }
                                    else
                                    {
                                        strSignatureText = strSignatureText + Environment.NewLine + dt.Rows[0]["DESIGNATION"].ToString();
                                    }
                                }
                                if (dt.Rows[0]["COMPANYNAME"].ToString() != "")
                                {
                                    if (strSignatureText == "")
                                    {
                                        strSignatureText = dt.Rows[0]["COMPANYNAME"].ToString();
                                    }
                                    else
                                    {
                                        strSignatureText = strSignatureText + Environment.NewLine + dt.Rows[0]["COMPANYNAME"].ToString();
                                    }
                                }
                                if (dt.Rows[0]["CONTACTINFO"].ToString() != "")
                                {
                                    if (strSignatureText == "")
                                    {
                                        strSignatureText = dt.Rows[0]["CONTACTINFO"].ToString();
                                    }
                                    else
                                    {
                                        strSignatureText = strSignatureText + Environment.NewLine + dt.Rows[0]["CONTACTINFO"].ToString();
                                    }
                                }
                                if (dt.Rows[0]["TIMESTAMP_FORMAT"].ToString() != "")
                                {
                                    // Spaces in the stored date format are written as ♠.
                                    // "dd/MM/yyyy♠HH:mm" becomes "dd/MM/yyyy HH:mm" before the
                                    // current time is formatted with it.
                                    string strDtFormat = dt.Rows[0]["TIMESTAMP_FORMAT"].ToString().Replace("♠", " ");
                                    string strCurdate = System.DateTime.Now.ToString(strDtFormat);
                                    if (strSignatureText == "")
                                    {
                                        strSignatureText = strCurdate;
                                    }
                                    else
                                    {
                                        strSignatureText = strSignatureText + Environment.NewLine + strCurdate;
                                    }
                                }
                                if (dt.Rows[0]["CUSTOMTEXT"].ToString() != "")
                                {
                                    if (strSignatureText == "")
                                    {
                                        strSignatureText = dt.Rows[0]["CUSTOMTEXT"].ToString();
                                    }
                                    else
                                    {
                                        strSignatureText = strSignatureText + Environment.NewLine + dt.Rows[0]["CUSTOMTEXT"].ToString();
                                    }
                                }


                                pdfdoc.SignatureText = strSignatureText;

                                // The signed bytes overwrite the checked-out copy, which is then
                                // checked in. The new file length is used as the size, while the
                                // page count is reused from CONTAINER.
                                File.WriteAllBytes(strPath,pdfdoc.ApplyDigitalSignature());

                                DataTable dtSize = objDB.cmdDataTable("SELECT FILESIZE,PAGECOUNT FROM CONTAINER WHERE FILEID='" + SqlText(strID) + "'");
                                 objChkIn.CheckIn(strID, str, new FileInfo(strPath).Length.ToString(),
                                    Convert.ToInt16(dtSize.Rows[0]["PAGECOUNT"]),
                                    Resources.Resource.AppVerDigiSignature, false, true, false,
                                    clsAppSetting.ApplicationSetting.UserID, "", "0", 0, "", false, false, "", false, str, ClsCheckInOut.VersionSaveAs.KeepOriginal);
                                
                                Common.AddSignatureLog(strID, -1, "", Convert.ToString(dtCert.Rows[0]["CRID"]));
                                dtSize.Dispose();

                            }

                        }
                        r++;
                    }
                    dtCert.Dispose();
                    dt.Dispose();
                    objDB.closeConnection();

                }

                WFUserActions objUserAction = new WFUserActions();
                bool blnDone;
                // The IDs come from hdnWFProcess because this runs on a postback. If an action has
                // already been taken for this process, the user gets W17, the instance is reset
                // and the commit counts as done.
                if (!objUserAction.IsActionTaken(Convert.ToInt16(hdnWFProcess["objCurInstanceDetails.ProcessID"]), Convert.ToInt32(hdnWFProcess["objWFInstance.InstanceID"])))
                {
                    if (chkDelegate.Checked)
                    {
                        // Delegating to someone who is already a delegate for this process shows
                        // W20, unticks delegation and re-enables the action panel without saving
                        // anything.
                        if (objUserAction.IsUserDelegate(Convert.ToInt16(hdnWFProcess["objCurInstanceDetails.ProcessID"]), drpUser.Value.ToString()))
                        {
                            Common.ShowMessage(Resources.Resource.App_MessageTitle, string.Format(Resources.messages.W20, drpUser.Text));
                            chkDelegate.Checked = false;
                            disablePanelContent(true);
                            upNextAction.Update();
                            return;
                        }
                        blnDone = objUserAction.DelegateTaskTo(Convert.ToInt16(hdnWFProcess["objCurInstanceDetails.ProcessID"]), clsAppSetting.ApplicationSetting.UserID, drpUser.Value.ToString());
                    }
                    else
                    {
                        objUserAction.ProcessID = Convert.ToInt16(hdnWFProcess["objCurInstanceDetails.ProcessID"]);
                        objUserAction.ActionBy = clsAppSetting.ApplicationSetting.UserID;
                        objUserAction.TransID = TrnasID;
                        objUserAction.Comments = txtComment.Text.Trim();
                        objUserAction.AttachDocsID = "";

                        // Attachments are comma-separated. IDs that start with "FL" and are
                        // exactly 10 characters long are kept as they are. Any other ID, such as
                        // one from an upload, has its FILENAMEPATH looked up in the control's
                        // table and imported as a new file, and the new ID is appended. For
                        // example, "FL00000001,<upload id>" becomes "FL00000001,<new id>".
                        foreach (string strid in NextDocsAttachement.GetItemList.Split(new[] { "," }, StringSplitOptions.None).ToList())
                        {
                            if (!string.IsNullOrEmpty(strid))
                            {
                                if (strid.StartsWith("FL") && strid.Length == 10)
                                {
                                    if (String.IsNullOrEmpty(objUserAction.AttachDocsID))
                                    {
                                        objUserAction.AttachDocsID = strid;
                                    }
                                    else
                                    {
                                        objUserAction.AttachDocsID = objUserAction.AttachDocsID + "," + strid;
                                    }

                                }
                                else
                                {
                                    String strNewFileID = "";
                                    string strFilePath = null;
                                    ViewState["dtDoc"] = NextDocsAttachement.getItemSource;

                                    for (int i = 0; i <= ((System.Data.DataTable)ViewState["dtDoc"]).Rows.Count - 1; i++)
                                    {
                                        if (((System.Data.DataTable)ViewState["dtDoc"]).Rows[i]["ATTACHMENTID"].ToString() == strid)
                                        {
                                            strFilePath = ((System.Data.DataTable)ViewState["dtDoc"]).Rows[i]["FILENAMEPATH"].ToString();
                                            break;
                                        }
                                    }


                                    strNewFileID = CreateNewAttachmentFile(strFilePath);
                                    if (String.IsNullOrEmpty(objUserAction.AttachDocsID))
                                    {
                                        objUserAction.AttachDocsID = strNewFileID;
                                    }
                                    else
                                    {
                                        objUserAction.AttachDocsID = objUserAction.AttachDocsID + "," + strNewFileID;
                                    }
                                }
                            }
                        }
                        // When the transition asks for PDF conversion, each "FL" document whose
                        // name CanConvertPDFWhileCheckIn accepts gets a PDF version. Names and IDs
                        // are paired by index as in the signing loop.
                        if ((from m in (List<WFStepTransitions>)ViewState["WFTRANS"] where m.TRANSID == TrnasID select m).ToList()[0].TRANSCONVERTTOPDF)
                        {
                            string[] strDocName = ((WFInstance)ViewState["WFINSTANCE"]).DocNames_Log.Split(new string[] { "♠" }, StringSplitOptions.None).ToArray();
                            short r = 0;
                            foreach (string strID in ((WFInstance)ViewState["WFINSTANCE"]).DocIDs.Split(new[] { "," }, StringSplitOptions.None).ToList())
                            {
                                if (strID.StartsWith("FL") && Common.CanConvertPDFWhileCheckIn(strDocName[r]))
                                {
                                    Common.CreatePDFVersion(Common.ConvertPDFModule.WorkflowListing, strID, strDocName[r]);
                                }
                                r++;
                            }
                        }
                        // Saves the action with the current step and both participant lists.
                        // ResetInstance then clears the lock and the viewer list.
                        blnDone = objUserAction.SaveUserAction(WFAssignType.Byuser, Convert.ToInt32(hdnWFProcess["objWFInstance.InstanceID"]), WFCompletion_Cancel_Type.None, hdnWFProcess["objWFInstance.CurrentStep"].ToString(), PartiAttachment.GetItemList, NextStepParti.GetItemList);
                        ResetInstance(Convert.ToInt32(hdnWFProcess["objWFInstance.InstanceID"]));
                    }
                }
                else
                {
                    blnDone = true;
                    Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.W17);
                    ResetInstance(Convert.ToInt32(hdnWFProcess["objWFInstance.InstanceID"]));
                }
                objUserAction.Dispose();
                if (blnDone)
                {
                    // Runs only after a successful save or delegation, or an already-taken action.
                    // It closes the client window and refreshes the parent cabinet view, and
                    // dropping the transitions makes a later ShowAttachment return at once.
                    ScriptManager.RegisterClientScriptBlock(this, GetType(), "alert", "HideProcessWindow(); parent.update_cabinet();", true);
                    ViewState["WFTRANS"] = null;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Imports a file from disk as a new document through the NEWFILE stored procedure and
        /// returns its new file ID. The path must lie inside ~/Upload. Otherwise the
        /// FileNotFoundException is caught, displayed and null is returned. The connection is
        /// closed in finally on every path.
        /// </summary>
        private String CreateNewAttachmentFile(string FilePath)
        {
            //For Executing...
            ArrayList param = null;
            ArrayList paramval = null;
            ArrayList paramno = null;
            ArrayList OutValues = null;
            ArrayList SqlDbType = null;
            ArrayList lilSize = null;
            DBOperation.clsSQLDBOperation objSQLDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            objSQLDB.OpenConnection();

            try
            {
                if (!Common.IsInFolder(Server.MapPath("~/Upload"), FilePath))
                {
                    throw new FileNotFoundException(Resources.Resource.FileNotExist);
                }
                string _strNewFileID = null;


                // Each parameter adds exactly one entry to each of the five lists, so a given
                // index means the same parameter in all of them. The order of the Add calls within
                // one parameter does not matter.
                param = new ArrayList();
                paramval = new ArrayList();
                paramno = new ArrayList();
                OutValues = new ArrayList();
                SqlDbType = new ArrayList();
                lilSize = new ArrayList();

                param.Add("OPERATION");
                paramval.Add("IMPORT");
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.VarChar);
                lilSize.Add(10);

                param.Add("FILE_STATUS");
                paramval.Add("NEWFILE");
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.VarChar);
                lilSize.Add(10);
                param.Add("SRCFLID");
                paramval.Add(DBNull.Value);
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.Char);
                lilSize.Add(10);
                param.Add("FID");
                paramval.Add(DBNull.Value);
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.Char);
                lilSize.Add(10);
                param.Add("FNAME");
                paramval.Add(Path.GetFileName(FilePath));
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.NVarChar);
                lilSize.Add(255);
                string _strDescription = string.Empty;
                param.Add("FDESC");
                paramval.Add(DBNull.Value);
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.NVarChar);
                lilSize.Add(500);
                // FNAME is the file name part of the path, and FSIZE is the file's length read
                // from disk.
                System.IO.FileInfo fs = new System.IO.FileInfo(FilePath);
                param.Add("FSIZE");
                paramval.Add(Convert.ToInt64(fs.Length));
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.Float);
                lilSize.Add(8);

                // UID, SEID, ATID and PROFILEID are passed as fixed values, not taken from the
                // current user or the instance.
                param.Add("UID");
                paramval.Add("UR0001");
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.Char);
                lilSize.Add(6);                
                param.Add("VERNOTE");
                paramval.Add(Resources.Resource.Original_file);
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.NVarChar);
                lilSize.Add(255);

                param.Add("THUMBNAIL");
                paramval.Add(DBNull.Value);
                lilSize.Add(0);
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.VarBinary);

                param.Add("NOTES");
                paramval.Add(DBNull.Value);
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.NVarChar);
                lilSize.Add(0);
                param.Add("LINKTO");
                paramval.Add(DBNull.Value);
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.Char);
                lilSize.Add(10);
                param.Add("PAGECOUNT");
                paramval.Add(0);
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.Int);
                lilSize.Add(4);
                param.Add("OCRFLAG");
                paramval.Add(0);
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.SmallInt);
                lilSize.Add(2);
                param.Add("SECTIONID");
                paramval.Add("");
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.Char);
                lilSize.Add(10);
                param.Add("SEID");
                paramval.Add("SE00000001");
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.Char);
                lilSize.Add(10);
                param.Add("ATID");
                paramval.Add("AT00000001");
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.Char);
                lilSize.Add(10);
                param.Add("USERPROFILEDECISION");
                paramval.Add(1);
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.Char);
                lilSize.Add(10);
                param.Add("PROFILEID");
                paramval.Add("PF00000001");
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.Char);
                lilSize.Add(6);
                param.Add("PROPERTYIDS");
                paramval.Add(DBNull.Value);
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.VarChar);
                lilSize.Add(1000);
                param.Add("PROPERTYVALS");
                paramval.Add(DBNull.Value);
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.NVarChar);
                lilSize.Add(1000);
                param.Add("CREATEDDATE");
                paramval.Add(DBNull.Value);
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.DateTime);
                lilSize.Add(8);
                param.Add("MODIFIEDDATE");
                paramval.Add(DBNull.Value);
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.DateTime);
                lilSize.Add(8);
                param.Add("ACCESSEDDATE");
                paramval.Add(DBNull.Value);
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.DateTime);
                lilSize.Add(8);

                // FILEID is the only entry with 3 in paramno. After the call, the new ID is read
                // from OutValues[0].
                param.Add("FILEID");
                paramval.Add(DBNull.Value);
                paramno.Add(3);
                SqlDbType.Add(System.Data.SqlDbType.Char);
                lilSize.Add(10);

                //Reading the Source Document....

                byte[] fsdata = null;
                // The size entry for DOCUMENT is the byte count of the data read, or 0 when
                // nothing was read.
                fsdata = Common.GetBytesFromFile(FilePath);

                param.Add("DOCUMENT");
                paramval.Add(fsdata);
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.VarBinary);
                long lngSize = 0;
                if (fsdata != null)
                {
                    lngSize = fsdata.Length;
                }
                else
                {
                    lngSize = 0;
                }
                lilSize.Add(lngSize);

                param.Add("DOCUMENTTYPE");
                paramval.Add("0");
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.Char);
                lilSize.Add(1);
                param.Add("BASEDATE");
                paramval.Add(DBNull.Value);
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.DateTime);
                lilSize.Add(8);
                param.Add("DISPOSITIONDATE");
                paramval.Add(DBNull.Value);
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.DateTime);
                lilSize.Add(8);
                param.Add("SERIESID");
                paramval.Add(DBNull.Value);
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.Char);
                lilSize.Add(10);
                param.Add("CUSTFIELDIDS");
                paramval.Add(DBNull.Value);
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.VarChar);
                lilSize.Add(0);
                param.Add("CUSTFIElDVALUES");
                paramval.Add(DBNull.Value);
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.NVarChar);
                lilSize.Add(0);
                param.Add("HOLDTYPE");
                paramval.Add(DBNull.Value);
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.VarChar);
                lilSize.Add(0);
                param.Add("HOLDREASON");
                paramval.Add(DBNull.Value);
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.NVarChar);
                lilSize.Add(0);
                param.Add("VOLUME");
                paramval.Add(DBNull.Value);
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.Float);
                lilSize.Add(0);
                param.Add("FLAGID");
                paramval.Add(DBNull.Value);
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.Int);
                lilSize.Add(4);
                param.Add("WFID");
                paramval.Add(DBNull.Value);
                paramno.Add(1);
                SqlDbType.Add(System.Data.SqlDbType.Char);
                lilSize.Add(10);


                objSQLDB.storeProcedureNonQuery("NEWFILE", param, paramval, paramno, ref OutValues, SqlDbType, lilSize);
                _strNewFileID = OutValues[0].ToString();

                param.Clear();
                paramval.Clear();
                paramno.Clear();
                OutValues.Clear();
                SqlDbType.Clear();
                lilSize.Clear();
                return _strNewFileID;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
            finally
            {
                param = null;
                paramval = null;
                paramno = null;
                OutValues = null;
                SqlDbType = null;
                lilSize = null;
                if (objSQLDB.blnConOpen)
                    objSQLDB.closeConnection();
            }

        }

        /// <summary>
        /// Ticking take-ownership re-reads the lock. A set lock stops a non-admin with message W25,
        /// shows who holds it and disables the box and OK button. Otherwise the instance is locked
        /// for the current user (an admin rewrites any existing holder), and delegation is turned
        /// off. Unticking releases the lock and re-enables delegation.
        /// </summary>
        private void chkTakeOwnership_CheckedChanged(bool val)
        {
            try
            {
                if (val)
                {
                    objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    object WFLock;
                    WFLock = objDB.cmdExecuteScalar("SELECT INSTANCELOCK FROM WFINSTANCEMASTER WHERE INSTANCEID=" + Convert.ToInt32(hdnWFProcess["objWFInstance.InstanceID"]));

                    bool WfLocked;
                    if (WFLock == (object)"-1")
                    {
                        WfLocked = false;
                    }
                    else
                    {
                        WfLocked = Convert.ToBoolean(WFLock);
                    }


                    // Unlike the first-load check, this branch disables the controls through the
                    // server-side Enabled property, not ClientEnabled.
                    if (WfLocked && !clsAppSetting.ApplicationSetting.IsAdmin)
                    {
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.W25);
                        string InstLockBy;                       
                            InstLockBy = (objDB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID=(SELECT INSTANCELOCKBY FROM WFINSTANCEMASTER WHERE INSTANCEID=" + Convert.ToInt32(hdnWFProcess["objWFInstance.InstanceID"]) + ")")).ToString();
                        if (InstLockBy == "-1")
                        {
                            InstLockBy = "";
                        }

                        ShowProcessToolTip(string.Format(Resources.Resource.WFLockmsg,InstLockBy));
                        chkTakeOwnership.Checked = false;
                        chkTakeOwnership.Enabled = false;
                        btnOk.Enabled = false;
                    }


                    else
                    {                        
                        LockUnLockProcess(true, Convert.ToInt32(hdnWFProcess["objWFInstance.InstanceID"]));
                        ShowProcessToolTip(Resources.Resource.WFTakeOSmsg);
                        chkDelegate.Checked = false;
                        chkDelegate.ClientEnabled = false;
                    }
                }
                else
                {
                    LockUnLockProcess(false, Convert.ToInt32(hdnWFProcess["objWFInstance.InstanceID"]));
                    ShowProcessToolTip(Resources.Resource.WFTakeOSmsgSurrender);
                    chkDelegate.ClientEnabled = true;

                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Each upload is saved under Upload\&lt;32-digit GUID&gt;\&lt;original name&gt;, so files
        /// with the same name never collide. The file is handed to RemoveFileWithDelay with a delay
        /// of 60. The callback returns "name|path|id♠" with a second, separate GUID as the ID. The
        /// AttachFiles## postback splits this text to add the file to the next-step documents.
        /// </summary>
        protected void UploadControl_FileUploadComplete(object sender, FileUploadCompleteEventArgs e)
        {
            try
            {
                var filePath = Server.MapPath(string.Format("{0}/{1}/{2}/{3}", HttpContext.Current.Request.ApplicationPath, "Upload", Guid.NewGuid().ToString("N"), e.UploadedFile.FileName));
                Directory.CreateDirectory(Path.GetDirectoryName(filePath));
                e.UploadedFile.SaveAs(filePath);                
                UploadingUtils.RemoveFileWithDelay(filePath, filePath, 60);
                e.CallbackData = e.UploadedFile.FileName + "|" + filePath + "|" + Guid.NewGuid().ToString() + "♠";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

    }

}
