/*
 * Builds and handles the page that starts a workflow on chosen files and folders, then creates one
 * or more workflow instances from what the user confirms. On first load, Page_Load reads the
 * workflow and document IDs from the query string, looks up display names and icons, and fills
 * four attachment lists: documents, managers, watchers and participants of the first step. Each
 * list is built as a DataTable in ViewState through AddDocs or AddUsers, then bound to its
 * UCAttachment control. Later postbacks carry a command in the event argument that adds or removes
 * entries, or commits. Commit_Workflow checks that no selected item already has a running
 * instance, then creates one instance for all documents or one per document, and stores priority
 * and any changed due date.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Threading;
using System.Configuration;
using System.IO;
using DBOperation;
using JalraVex.MelranexWorkflow;
using System.Globalization;
using System.Linq;

namespace EvlaVia
{
    /// <summary>
    /// Code-behind for the workflow start page; the protected fields are the markup controls, and
    /// the private fields carry data only within a single request.
    /// </summary>
    public class WFInitiate : System.Web.UI.Page
    {
        /// <summary>
        /// WFID, FileID and FileIDs are filled only on first load, and each request gets a new page
        /// object, so later postbacks never see them; the workflow ID survives through
        /// ViewState["OBJWF"] instead.
        /// </summary>
        private string WFID;
        private string FileID;
        private string[] FileIDs;
        /// <summary>
        /// Loaded from WFID on first load to read manager, watcher and step settings;
        /// Commit_Workflow builds its own local Workflow objects rather than using this field.
        /// </summary>
        public JalraVex.MelranexWorkflow.Workflow objWF;
        /// <summary>
        /// Shared database wrapper; each block that creates it also closes, disposes and nulls it,
        /// and Page_Load's catch does the same if an exception leaves it set.
        /// </summary>
        private clsSQLDBOperation objDB;

        protected System.Web.UI.HtmlControls.HtmlForm form1;
        protected System.Web.UI.ScriptManager ScriptManager1;
        /// <summary>
        /// These three hidden fields carry the edit flags to the client as "True" or "False", the
        /// output of bool.ToString.
        /// </summary>
        protected System.Web.UI.WebControls.HiddenField hdnAlloweditManager;
        protected System.Web.UI.WebControls.HiddenField hdnAlloweditWatcher;
        protected System.Web.UI.WebControls.HiddenField hdnAlloweditStepParti;
        protected DevExpress.Web.ASPxLabel lblDoc;
        protected System.Web.UI.UpdatePanel UpdDocs;
        protected UCAttachment DocsAttachement;
        /// <summary>
        /// Holds the IDs of the document list joined with '#'; AddDocs appends to it and RemoveDoc
        /// removes from it, alongside ViewState["dtDoc"].
        /// </summary>
        protected System.Web.UI.WebControls.HiddenField HdnFileIDs;
        protected System.Web.UI.WebControls.HiddenField HdnAddedFileNames;
        protected System.Web.UI.WebControls.HiddenField HdnRemovedFileNames;
        protected DevExpress.Web.ASPxLabel lblManager;
        protected System.Web.UI.UpdatePanel UpdUser;
        protected UCAttachment UserAttachement;
        protected DevExpress.Web.ASPxLabel lblWatchers;
        protected System.Web.UI.UpdatePanel UpdWatchers;
        protected UCAttachment WatcherAttachement;
        protected DevExpress.Web.ASPxLabel lblStepOf;
        protected DevExpress.Web.ASPxLabel lblStepName;
        protected DevExpress.Web.ASPxLabel lblDue;
        protected DevExpress.Web.ASPxDateEdit dtDueDate;
        protected DevExpress.Web.ASPxLabel lblDueDt;
        protected DevExpress.Web.ASPxCheckBox chkPriority;
        protected DevExpress.Web.ASPxLabel lblSpInst;
        protected DevExpress.Web.ASPxMemo txtInst;
        protected DevExpress.Web.ASPxLabel lblParti;
        protected System.Web.UI.UpdatePanel UpdParti;
        protected UCAttachment StepParti;
        protected DevExpress.Web.ASPxLabel lblComment;
        protected DevExpress.Web.ASPxMemo txtComments;
        protected System.Web.UI.UpdatePanel updRdlstDocs;
        protected DevExpress.Web.ASPxRadioButtonList rdlstDocs;
        protected DevExpress.Web.ASPxButton btnCancel;
        protected System.Web.UI.UpdatePanel UpdatePanel1;
        protected DevExpress.Web.ASPxButton btnOk;
        protected DevExpress.Web.ASPxPopupControl WinDocBrowser;
        protected DevExpress.Web.PopupControlContentControl PopupControlContentControl5;

        /// <summary>
        /// Sets both the formatting culture and the UI culture from the LNCulture app setting
        /// before base.InitializeCulture, so resources and date text on the page follow that
        /// culture; the false argument ignores the user's own Windows overrides.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        /// <summary>
        /// Doubles every single quote so the value can sit inside a single-quoted SQL literal, for
        /// example O'Neil becomes O''Neil; a null input comes back as null.
        /// </summary>
        private static string SqlText(string value)
        {
            return value == null ? value : value.Replace("'", "''");
        }
        /// <summary>
        /// On first load, builds all four lists from the database; on a postback, reads the posted
        /// event argument and dispatches by substring match in this order: AddDocs, AddUser,
        /// COMMIT, RemoveDocs. Any exception is shown through Common.Error_Display after the
        /// connection is released.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // The login check runs before any request data is read, on first load and on
                // postbacks alike.
                Common.CheckUserLogin(false);

                if (!IsPostBack)
                {
                    // A missing WFID or DOCID parameter makes ToString throw, which the catch
                    // below reports.
                    WFID = Request["WFID"].ToString().Trim();
                    FileID = Request["DOCID"].ToString().Trim();
                    // The workspace ID is the first 10 characters of the DOCID value; a value
                    // shorter than 10 characters throws here. It is passed to the Common lookups
                    // for entries starting with WR and PR.
                    string workspaceid = FileID.Substring(0, 10);

                    // DOCID may be a comma list such as "A,B", giving two items; a value without a
                    // comma becomes a one-item array.
                    if (FileID.Contains(","))
                    {
                        FileIDs = FileID.Split(new string[] { "," }, StringSplitOptions.None);
                    }
                    else
                    {
                        FileIDs = new string[] { FileID };
                    }

                    // Clears both ViewState tables so the lists below start empty; AddDocs and
                    // AddUsers create a fresh table whenever they find null.
                    ViewState["dtDoc"] = null;
                    ViewState["dtUser"] = null;
                    // Loads the workflow definition that supplies the manager, watcher and step
                    // settings used below.
                    objWF = new JalraVex.MelranexWorkflow.Workflow(WFID);

                    // The document list always allows removal and browses both files and folders;
                    // the user lists below allow removal and linking only when the workflow's
                    // matching edit flag is true.
                    DocsAttachement.UserID = clsAppSetting.ApplicationSetting.UserID;
                    DocsAttachement.AllowDelete = true;
                    DocsAttachement.UserControlMode = UCAttachment.BrowseMode.FilesAndFolders;
                    DocsAttachement.WorkflowID = WFID;

                    UserAttachement.UserID = clsAppSetting.ApplicationSetting.UserID;
                    UserAttachement.AllowDelete = objWF.AllowEditManager;
                    UserAttachement.ShowLinkButton = objWF.AllowEditManager;
                    UserAttachement.UserControlMode = UCAttachment.BrowseMode.Users;
                    hdnAlloweditManager.Value = objWF.AllowEditManager.ToString();

                    WatcherAttachement.UserID = clsAppSetting.ApplicationSetting.UserID;
                    WatcherAttachement.AllowDelete = objWF.AllowEditWatcher;
                    WatcherAttachement.ShowLinkButton = objWF.AllowEditWatcher;
                    WatcherAttachement.UserControlMode = UCAttachment.BrowseMode.Users;
                    hdnAlloweditWatcher.Value = objWF.AllowEditWatcher.ToString();

                    // Participant editing is switched off while the list is filled, and set from
                    // the step's ALLOWEDITPARTICIPANTS flag after binding.
                    StepParti.UserID = clsAppSetting.ApplicationSetting.UserID;
                    StepParti.AllowDelete = false;
                    StepParti.ShowLinkButton = false;
                    StepParti.UserControlMode = UCAttachment.BrowseMode.Users;
                    StepParti.ShowOnlyInitiator = true;

                    // The step with ORDERNO 1 is the one the instance starts on; if no step has
                    // that order number, fws is null and the next line throws into the catch. Its
                    // STEPID is kept in the label's tooltip for Commit_Workflow.
                    WFSteps fws = objWF.Steps.Find(m => m.ORDERNO == 1);
                    lblStepName.Text = fws.STEPNAME;
                    lblStepName.ToolTip = fws.STEPID;
                    txtInst.Text = fws.STEPINSTRUCTIONS;

                    string wfFileName = "", IconID = "";
                    // One connection serves every lookup during first load and is closed after the
                    // due date is read.
                    objDB = new clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();

                    string UserName = "";
                    // Items starting with FL are looked up in CONTAINER by FILEID; any other item
                    // is looked up in FOLDERSTRUCTURE by FOLDERID, which also supplies the icon
                    // number.
                    foreach (string Item in FileIDs)
                    {
                        if (Item.StartsWith("FL"))
                        {
                            wfFileName = (string)objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH(FILEID,'X') AS FILENAME FROM CONTAINER WHERE FILEID='" + SqlText(Item) + "'");
                            // For files, the icon comes from the lower-cased extension of the
                            // looked-up path; a path without an extension gets the Others icon.
                            // AddDocs first checks for an image named after the extension and uses
                            // this value only when none exists.
                            IconID = Path.GetExtension(wfFileName.ToLower(Common.getculture()));
                            if (IconID == "")
                            {
                                IconID = "images\\Folder\\Others.png";
                            }
                            else
                            {
                                if (File.Exists(System.Web.HttpContext.Current.Server.MapPath(@"images\Folder\" + IconID.Substring(1) + ".png")))
                                {
                                    IconID = @"images\Folder\" + IconID + ".png";
                                }
                                else
                                {
                                    IconID = @"images\Folder\Others.png";
                                }

                            }
                        }
                        else
                        {
                            // Rows[0] assumes the folder exists; an unknown folder ID throws and
                            // is reported by the catch.
                            using (DataTable Foldertbl = objDB.cmdDataTable("SELECT DBO.NAMEPATH(FOLDERID,'X') AS FOLDERNAME,ICONID FROM FOLDERSTRUCTURE WHERE FOLDERID='" + SqlText(Item) + "'"))
                            {
                                wfFileName = Foldertbl.Rows[0]["FOLDERNAME"].ToString();
                                IconID = Foldertbl.Rows[0]["ICONID"].ToString();
                                // A folder icon number with no matching image under images\Folder
                                // falls back to 1.png.
                                if (File.Exists(System.Web.HttpContext.Current.Server.MapPath(@"images\Folder\" + IconID + ".png")))
                                {
                                    IconID = @"images\Folder\" + IconID + ".png";
                                }
                                else
                                {
                                    IconID = @"images\Folder\1.png";
                                }
                            }
                        }
                        // Appends the item to ViewState["dtDoc"] and to HdnFileIDs.
                        AddDocs(wfFileName, Item, IconID);
                    }

                    // The docs control is bound once after all items are added, and its update
                    // panel is refreshed.
                    DocsAttachement.AssignDatasource = (DataTable)ViewState["dtDoc"];
                    UpdDocs.Update();

                    //Manager
                    if (objWF.Managers != "")
                    {
                        // ViewState["dtUser"] is one scratch table shared by the manager, watcher
                        // and participant lists. It must be nulled before each list is built, or
                        // the rows of the previous list would be carried into the next control.
                        ViewState["dtUser"] = null;
                        // Entries are looked up by their prefix: UR in USERMASTER, GR in
                        // GROUPMASTER, and WR through Common.GetWFUserGroupNameProcess. A PR entry
                        // is expanded into the people it returns.
                        foreach (string UsrGrp in (objWF.Managers.Split(new char[] { ',' }).ToList<string>()))
                        {
                            if (UsrGrp.StartsWith("UR"))
                            {
                                UserName = (string)objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + SqlText(UsrGrp) + "'");
                                IconID = @"images\WorkFlow\user.png";
                            }
                            else if (UsrGrp.StartsWith("GR"))
                            {
                                UserName = (string)objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + SqlText(UsrGrp) + "'");
                                IconID = @"images\WorkFlow\group.png";
                            }
                            else if (UsrGrp.StartsWith("WR"))
                            {
                                UserName = Common.GetWFUserGroupNameProcess(UsrGrp, -1, workspaceid);
                                if (UsrGrp == "WR0005") { IconID = @"images\WorkFlow\wf-initiator.png"; }
                                else if (UsrGrp == "WR0006") { IconID = @"images\WorkFlow\list_users.png"; }
                                else { IconID = @"images\WorkFlow\Aqua_Ball.png"; }
                            }
                            else if (UsrGrp.StartsWith("PR"))
                            {
                                // GetUserFromUserIndexProcess yields a comma list of IDs for a PR
                                // entry; an empty result skips the entry entirely.
                                UserName = Common.GetUserFromUserIndexProcess(UsrGrp, workspaceid);
                                if (UserName == "") continue;
                                List<string> AllPeople = UserName.Split(new char[] { ',' }).ToList<string>();
                                foreach (string peopl in AllPeople)
                                {
                                    // People whose ID already appears in the Managers string are
                                    // skipped, so an ID listed both directly and through a PR
                                    // entry shows up only once.
                                    if (!objWF.Managers.Contains(peopl))
                                    {
                                        if (peopl.StartsWith("UR"))
                                        {
                                            UserName = (string)objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + SqlText(peopl) + "'");
                                        }
                                        else if (peopl.StartsWith("GR"))
                                        {
                                            UserName = (string)objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + SqlText(peopl) + "'");
                                        }

                                        IconID = @"images\WorkFlow\list_users.png";
                                        AddUsers(peopl, UserName, IconID, "USER");
                                    }
                                }
                                // The PR entry itself is never added; only the people it expands
                                // to are added, and continue skips the AddUsers call below.
                                continue;
                            }
                           
                            // AddUsers chooses the row's icon from the ID prefix on its own, and
                            // adds no row for an ID that starts with none of WR, UR, GR or PR.
                            AddUsers(UsrGrp, UserName, IconID, "USER");
                        }

                        // Binds the manager table to its control before the watcher section reuses
                        // ViewState["dtUser"].
                        UserAttachement.AssignDatasource = (DataTable)ViewState["dtUser"];
                        string chkRemove = UserAttachement.GetItemList;
                        bool chkUser = UserAttachement.ShowWorkflowUser;
                        UpdUser.Update();
                    }
                    //Watcher
                    if (objWF.Watchers != "")
                    {
                        // Watchers follow the same steps as managers, tagged "WATCHER" and checked
                        // against the Watchers string.
                        ViewState["dtUser"] = null;
                        foreach (string UsrGrp in (objWF.Watchers.Split(new char[] { ',' }).ToList<string>()))
                        {
                            if (UsrGrp.StartsWith("UR"))
                            {
                                UserName = (string)objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + SqlText(UsrGrp) + "'");
                                IconID = @"images\WorkFlow\user.png";
                            }
                            else if (UsrGrp.StartsWith("GR"))
                            {
                                UserName = (string)objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + SqlText(UsrGrp) + "'");
                                IconID = @"images\WorkFlow\group.png";
                            }
                            else if (UsrGrp.StartsWith("WR"))
                            {
                                UserName = Common.GetWFUserGroupNameProcess(UsrGrp, -1, workspaceid);
                                if (UsrGrp == "WR0005") { IconID = @"images\WorkFlow\wf-initiator.png"; }
                                else if (UsrGrp == "WR0006") { IconID = @"images\WorkFlow\list_users.png"; }
                                else { IconID = @"images\WorkFlow\Aqua_Ball.png"; }
                            }
                            else if (UsrGrp.StartsWith("PR"))
                            {
                                UserName = Common.GetUserFromUserIndexProcess(UsrGrp, workspaceid);
                                if (UserName == "") continue;
                                List<string> AllPeople = UserName.Split(new char[] { ',' }).ToList<string>();
                                foreach (string peopl in AllPeople)
                                {
                                    // Skips expanded people whose ID already appears in the
                                    // workflow's Watchers string.
                                    if (!objWF.Watchers.Contains(peopl))
                                    {
                                        if (peopl.StartsWith("UR"))
                                        {
                                            UserName = (string)objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + SqlText(peopl) + "'");
                                        }
                                        else if (peopl.StartsWith("GR"))
                                        {
                                            UserName = (string)objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + SqlText(peopl) + "'");
                                        }

                                        IconID = @"images\WorkFlow\list_users.png";
                                        AddUsers(peopl, UserName, IconID, "WATCHER");
                                    }
                                }
                                continue;
                            }

                            AddUsers(UsrGrp, UserName, IconID, "WATCHER");
                        }

                        WatcherAttachement.AssignDatasource = (DataTable)ViewState["dtUser"];
                        string chkRemove = WatcherAttachement.GetItemList;
                        bool chkUser = WatcherAttachement.ShowWorkflowUser;
                        UpdWatchers.Update();
                    }
                    //Step Participant
                    if (fws.PARTICIPANTS != "")
                    {
                        // Participants of the first step follow the same steps, tagged
                        // "PARTICIPANTS" and checked against the step's PARTICIPANTS string.
                        ViewState["dtUser"] = null;
                        foreach (string UsrGrp in (fws.PARTICIPANTS.Split(new char[] { ',' }).ToList<string>()))
                        {

                            if (UsrGrp.StartsWith("UR"))
                            {
                                UserName = (string)objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + SqlText(UsrGrp) + "'");
                                IconID = @"images\WorkFlow\user.png";
                            }
                            else if (UsrGrp.StartsWith("GR"))
                            {
                                UserName = (string)objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + SqlText(UsrGrp) + "'");
                                IconID = @"images\WorkFlow\group.png";
                            }
                            else if (UsrGrp.StartsWith("WR"))
                            {
                                UserName = Common.GetWFUserGroupNameProcess(UsrGrp, -1, workspaceid);
                                if (UsrGrp == "WR0005") { IconID = @"images\WorkFlow\wf-initiator.png"; }
                                else if (UsrGrp == "WR0006") { IconID = @"images\WorkFlow\list_users.png"; }
                                else { IconID = @"images\WorkFlow\Aqua_Ball.png"; }
                            }
                            else if (UsrGrp.StartsWith("PR"))
                            {
                                UserName = Common.GetUserFromUserIndexProcess(UsrGrp, workspaceid);
                                if (UserName == "") continue;
                                List<string> AllPeople = UserName.Split(new char[] { ',' }).ToList<string>();
                                foreach (string peopl in AllPeople)
                                {
                                    // Skips expanded people whose ID already appears in the step's
                                    // PARTICIPANTS string.
                                    if (!fws.PARTICIPANTS.Contains(peopl))
                                    {
                                        if (peopl.StartsWith("UR"))
                                        {
                                            UserName = (string)objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + SqlText(peopl) + "'");
                                        }
                                        else if (peopl.StartsWith("GR"))
                                        {
                                            UserName = (string)objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + SqlText(peopl) + "'");
                                        }

                                        IconID = @"images\WorkFlow\list_users.png";
                                        AddUsers(peopl, UserName, IconID, "PARTICIPANTS");
                                    }
                                }
                                continue;
                            }

                            AddUsers(UsrGrp, UserName, IconID, "PARTICIPANTS");
                        }

                        // Binding happens only when the step lists participants; with an empty
                        // list the control keeps no data source, and Commit_Workflow then rejects
                        // the start until participants are added.
                        StepParti.AssignDatasource = (DataTable)ViewState["dtUser"];
                        string chkRemove = StepParti.GetItemList;
                        bool chkUser = StepParti.ShowWorkflowUser;
                        bool OnlyInitiator = StepParti.ShowOnlyInitiator;
                    }
                    // The step's edit flag is applied after binding and whether or not the list
                    // was empty; the hidden field passes it to the client.
                    StepParti.AllowDelete = fws.ALLOWEDITPARTICIPANTS;
                    StepParti.ShowLinkButton = fws.ALLOWEDITPARTICIPANTS;
                    hdnAlloweditStepParti.Value = fws.ALLOWEDITPARTICIPANTS.ToString();
                    UpdParti.Update();

                    // With one document or none, the radio list is forced to index 0, which
                    // Commit_Workflow treats as a single instance covering all documents, and it
                    // is disabled; with more documents the user may choose one instance per
                    // document.
                    if (DocsAttachement.ItemCount <= 1)
                    {
                        rdlstDocs.SelectedIndex = 0;
                        rdlstDocs.ClientEnabled = false;
                    }
                    else
                    {
                        rdlstDocs.ClientEnabled = true;
                    }

                    bool IsAdmin = false;
                    if (clsAppSetting.ApplicationSetting.IsAdmin)
                    {
                        IsAdmin = true;
                    }
                    else
                    {
                        IsAdmin = false;
                    }

                    // The default due date is computed in SQL from the current server time plus
                    // the first step's DUEBY and DUETIME through DBO.ADDDUEDAYS. The label holds
                    // the same date as a short date string, and Commit_Workflow compares against
                    // that text to detect a change.
                    DateTime dttime = Convert.ToDateTime(objDB.cmdExecuteScalar("SELECT DBO.ADDDUEDAYS(GETDATE(),DUEBY,DUETIME,'+') FROM WFSTEPS WHERE STEPID='" + SqlText(fws.STEPID) + "'"));
                    dtDueDate.Value = dttime;
                    // Dates before today cannot be picked in the editor.
                    dtDueDate.MinDate = DateTime.Today.Date;
                    lblDueDt.Text = dttime.ToShortDateString();

                    // Admins and steps with ALLOWEDITDUEDATE get the editable date box; everyone
                    // else sees only the read-only label.
                    if (IsAdmin)
                    {
                        dtDueDate.ClientVisible = true;
                        lblDueDt.ClientVisible = false;
                    }
                    else if (fws.ALLOWEDITDUEDATE)
                    {
                        dtDueDate.ClientVisible = true;
                        lblDueDt.ClientVisible = false;
                    }
                    else
                    {
                        dtDueDate.ClientVisible = false;
                        lblDueDt.ClientVisible = true;
                    }

                    // Only the workflow ID is kept across postbacks; Commit_Workflow reads it back
                    // from here.
                    ViewState["OBJWF"] = objWF.WFID;
                    objDB.closeConnection();
                    objDB.Dispose();
                    objDB = null;

                    // The resource text is the format string, so any {0} placeholder in it
                    // receives the workflow name, encoded for a JavaScript string, and the script
                    // sets the header of the parent window.
                    string wfname = string.Format(@"window.parent._GeneralWindowNoRefresh.SetHeaderText('" + Resources.Resource.WFInitateTitle + "');", System.Web.HttpUtility.JavaScriptStringEncode(objWF.WFName));
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", wfname, true);
                }
                else if (Request[postEventArgumentID].Contains("AddDocs"))
                {
                    // The argument has the form command::IDs::names::icons, each part
                    // comma-separated; the three lists are matched by position, so fewer names or
                    // icons than IDs throws an index error that the catch reports.
                    string[] FileID = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[1].Split(new string[] { "," }, StringSplitOptions.None);
                    string[] FileNm = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[2].Split(new string[] { "," }, StringSplitOptions.None);
                    string[] IconId = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[3].Split(new string[] { "," }, StringSplitOptions.None);
                    for (int i = 0; i < FileID.Length; i++)
                    {
                        // New documents are appended to the existing ViewState["dtDoc"] table, so
                        // the list grows across postbacks.
                        AddDocs(FileNm[i].Trim(), FileID[i].Trim(), IconId[i].Trim(), true);
                    }
                    DocsAttachement.AssignDatasource = (DataTable)ViewState["dtDoc"];
                    UpdDocs.Update();

                    // This branch only switches the radio list on; switching it off is left to
                    // removal.
                    if (DocsAttachement.ItemCount > 1)
                    {
                        rdlstDocs.ClientEnabled = true;
                    }

                    updRdlstDocs.Update();
                }
                else if (Request[postEventArgumentID].Contains("AddUser"))
                {
                    // The user table is rebuilt from the posted entries alone, so the bound
                    // control shows exactly what the client sent in this postback.
                    ViewState["dtUser"] = null;

                    // The argument has the form command::names::IDs::icons::target; names come
                    // before IDs here, the reverse of AddDocs.
                    string[] FOLDERNAME = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[1].Split(new string[] { "," }, StringSplitOptions.None);
                    string[] FOLDERID = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[2].Split(new string[] { "," }, StringSplitOptions.None);
                    string[] ICONID = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[3].Split(new string[] { "," }, StringSplitOptions.None);
                    string Userfor = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[4];
                    for (int i = 0; i < FOLDERID.Length; i++)
                    {
                        AddUsers(FOLDERID[i].Trim(), FOLDERNAME[i].Trim(), ICONID[i].Trim(), Userfor);
                    }
                    // The target picks which control is bound; any other target builds the table
                    // but binds it nowhere.
                    if (Userfor == "USER")
                    {
                        UserAttachement.AssignDatasource = (DataTable)ViewState["dtUser"];
                        string chkRemove = UserAttachement.GetItemList;
                        bool chkUser = UserAttachement.ShowWorkflowUser;
                        UpdUser.Update();

                    }
                    else if (Userfor == "WATCHER")
                    {
                        WatcherAttachement.AssignDatasource = (DataTable)ViewState["dtUser"];
                        string chkRemove = WatcherAttachement.GetItemList;
                        bool chkUser = WatcherAttachement.ShowWorkflowUser;
                        UpdWatchers.Update();
                    }
                    else if (Userfor == "PARTICIPANTS")
                    {
                        StepParti.AssignDatasource = (DataTable)ViewState["dtUser"];
                        string chkRemove = StepParti.GetItemList;
                        bool chkUser = StepParti.ShowWorkflowUser;
                        UpdParti.Update();
                    }
                }
                else if (Request[postEventArgumentID].Contains("COMMIT"))
                {
                    // All validation and instance creation happens in Commit_Workflow; errors from
                    // its first database check reach the catch below.
                    Commit_Workflow();
                }
                else if (Request[postEventArgumentID].Contains("RemoveDocs"))
                {
                    ViewState["dtUser"] = null;
                    // The argument has the form command##target##ID, where the target is USER,
                    // DOCS, WATCH or PARTICIPANTS; watchers use WATCH here, not the WATCHER used
                    // by AddUser.
                    string Userfor = Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None)[1];
                    string FileID = Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None)[2];
                    if (Userfor.ToString() == "USER")
                    {
                        // The control's current item source is edited in place, and RemoveUser
                        // stores the result in ViewState["dtUser"] before it is bound back.
                        DataTable dtDoc = this.UserAttachement.getItemSource;
                        RemoveUser(FileID, dtDoc);
                        UserAttachement.AssignDatasource = (DataTable)ViewState["dtUser"];
                        string chkRemove = UserAttachement.GetItemList;
                        bool chkUser = UserAttachement.ShowWorkflowUser;
                        UpdUser.Update();
                        dtDoc.Dispose();
                    }
                    else if (Userfor.ToString() == "DOCS")
                    {
                        DataTable dtDoc = this.DocsAttachement.getItemSource;
                        // RemoveDoc drops the row and the ID from HdnFileIDs, then the docs
                        // control is rebound from ViewState["dtDoc"].
                        RemoveDoc(FileID, dtDoc);
                        DocsAttachement.AssignDatasource = (DataTable)ViewState["dtDoc"];
                        UpdDocs.Update();
                        // Dropping to one document or fewer disables the instance-mode choice
                        // again, matching the first-load rule.
                        if (DocsAttachement.ItemCount <= 1)
                        {
                            rdlstDocs.ClientEnabled = false;
                        }
                        updRdlstDocs.Update();
                        dtDoc.Dispose();
                    }
                    else if (Userfor.ToString() == "WATCH")
                    {
                        DataTable dtDoc = this.WatcherAttachement.getItemSource;
                        RemoveUser(FileID, dtDoc);
                        WatcherAttachement.AssignDatasource = (DataTable)ViewState["dtUser"];
                        string chkRemove = WatcherAttachement.GetItemList;
                        bool chkUser = WatcherAttachement.ShowWorkflowUser;
                        UpdWatchers.Update();
                        dtDoc.Dispose();
                    }
                    else if (Userfor.ToString() == "PARTICIPANTS")
                    {
                        DataTable dtDoc = this.StepParti.getItemSource;
                        RemoveUser(FileID, dtDoc);
                        StepParti.AssignDatasource = (DataTable)ViewState["dtUser"];
                        string chkRemove = StepParti.GetItemList;
                        bool chkUser = StepParti.ShowWorkflowUser;
                        UpdParti.Update();
                        dtDoc.Dispose();
                    }
                }
            }
            catch (Exception ex)
            {
                // Releases the connection if an exception occurred while it was open, so a failed
                // first load does not leave it open.
                if (objDB != null) { objDB.closeConnection(); objDB.Dispose(); objDB = null; }
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Appends one row for a file or folder to the persistent ViewState["dtDoc"] table,
        /// creating the six string columns the attachment control expects when the table is absent.
        /// It records the checkout state and also appends the ID to HdnFileIDs.
        /// </summary>
        private void AddDocs(string Filename, string FFID, string IconID = null, bool added = false)
        {
            try
            {
                DataTable dtDoc = new DataTable();

                // A null ViewState entry means a new list; otherwise rows are added to the stored
                // table.
                if (ViewState["dtDoc"] == null)
                {
                    dtDoc = new DataTable();
                    dtDoc.Columns.Add("ICON", Type.GetType("System.String"));
                    dtDoc.Columns.Add("ATTACHMENTNAME", Type.GetType("System.String"));
                    dtDoc.Columns.Add("FILENAMEPATH", Type.GetType("System.String"));
                    dtDoc.Columns.Add("ATTACHMENTID", Type.GetType("System.String"));
                    dtDoc.Columns.Add("SRNO", Type.GetType("System.String"));
                    dtDoc.Columns.Add("ISCHECKOUT", Type.GetType("System.String"));
                }
                else
                {
                    dtDoc = (DataTable)ViewState["dtDoc"];
                }
                DataRow drNew;

                string extnsn = null;
                // For a file, an image named after its extension is preferred, so "a.pdf" uses
                // images\Folder\pdf.png when that image exists. Otherwise the caller's IconID is
                // used, or others.png when none was passed.
                if (FFID.Trim().StartsWith("FL"))
                {
                    extnsn = Path.GetExtension(Filename).Replace(".", "");
                    if (File.Exists(System.Web.HttpContext.Current.Server.MapPath(@"images\Folder\" + extnsn + ".png")))
                    {
                        extnsn = string.Format(@"images\Folder\{0}.png", extnsn);
                    }

                    else
                    {
                        extnsn = IconID == null ? string.Format(@"images\Folder\others.png") : IconID;
                    }

                }
                else
                {
                    // Folders use the caller's icon, or 1.png when none was passed.
                    extnsn = IconID == null ? @"images\Folder\1.png" : IconID;
                }

                // Strips the root node name and its backslash from the path; with root "Root",
                // "Root\A\b.pdf" becomes "A\b.pdf" and the attachment name becomes "b.pdf".
                if (Filename.StartsWith(clsAppSetting.ApplicationSetting.strMainNodeName + @"\"))
                    Filename = Filename.Substring(clsAppSetting.ApplicationSetting.strMainNodeName.Length + 1);

                // ISCHECKOUT is "COM" when the item is checked out and IsCheckoutByMe is true,
                // "CO" when it is checked out but IsCheckoutByMe is false, and empty when it is
                // not checked out.
                using (ClsCheckInOut cCheckInOut = new ClsCheckInOut())
                {
                    if (cCheckInOut.IsCheckOut(FFID) == true)
                    {
                        if (cCheckInOut.IsCheckoutByMe(FFID) == true)
                        {
                            drNew = dtDoc.NewRow();
                            drNew["ICON"] = extnsn;
                            drNew["ATTACHMENTNAME"] = System.IO.Path.GetFileName(Filename);
                            drNew["FILENAMEPATH"] = Filename;
                            drNew["ATTACHMENTID"] = FFID;
                            drNew["SRNO"] = "";
                            drNew["ISCHECKOUT"] = "COM";
                            dtDoc.Rows.Add(drNew);
                        }
                        else
                        {
                            drNew = dtDoc.NewRow();
                            drNew["ICON"] = extnsn;
                            drNew["ATTACHMENTNAME"] = System.IO.Path.GetFileName(Filename);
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
                        drNew["ICON"] = extnsn;
                        drNew["ATTACHMENTNAME"] = System.IO.Path.GetFileName(Filename);
                        drNew["FILENAMEPATH"] = Filename;
                        drNew["ATTACHMENTID"] = FFID;
                        drNew["SRNO"] = "";
                        drNew["ISCHECKOUT"] = "";
                        dtDoc.Rows.Add(drNew);      
                    }
                }

                // A '#' goes in only when the field already has content; adding A then B gives
                // "A#B".
                HdnFileIDs.Value = HdnFileIDs.Value + ((HdnFileIDs.Value.Trim() != "") ? "#" : "") + FFID;

                // Writes the table back so the next postback sees the added row.
                ViewState["dtDoc"] = dtDoc;
                dtDoc.Dispose();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Appends one user, group or WR/PR row to the shared ViewState["dtUser"] table, choosing
        /// the icon from the ID's prefix; the caller must null that table first when starting a new
        /// list.
        /// </summary>
        private void AddUsers(string UserID, string UserName, string IconPath, string openfor)
        {
            try
            {
                DataTable dtDoc = new DataTable();

                // Uses the same six columns as the document table, so every list binds to the same
                // kind of control.
                if (ViewState["dtUser"] == null)
                {
                    dtDoc = new DataTable();
                    dtDoc.Columns.Add("ICON", Type.GetType("System.String"));
                    dtDoc.Columns.Add("ATTACHMENTNAME", Type.GetType("System.String"));
                    dtDoc.Columns.Add("FILENAMEPATH", Type.GetType("System.String"));
                    dtDoc.Columns.Add("ATTACHMENTID", Type.GetType("System.String"));
                    dtDoc.Columns.Add("SRNO", Type.GetType("System.String"));
                    dtDoc.Columns.Add("ISCHECKOUT", Type.GetType("System.String"));
                }
                else
                {
                    dtDoc = (DataTable)ViewState["dtUser"];
                }
                DataRow drNew;

                // The prefix is tested after trimming; an ID starting with none of WR, UR, GR or
                // PR adds no row, though the table is still saved.
                if (UserID.Trim().StartsWith("WR"))
                {
                    drNew = dtDoc.NewRow();
                    // Within WR, the IDs WR0005 and WR0006 get their own icons and every other WR
                    // ID gets Aqua_Ball.png, the same choice Page_Load makes.
                    if (UserID.Trim() == "WR0005") { drNew["ICON"] = @"images\WorkFlow\wf-initiator.png"; }
                    else if (UserID.Trim() == "WR0006") { drNew["ICON"] = @"images\WorkFlow\list_users.png"; }
                    else { drNew["ICON"] = @"images\WorkFlow\Aqua_Ball.png"; }

                    drNew["ATTACHMENTNAME"] = UserName;
                    drNew["FILENAMEPATH"] = UserName;
                    drNew["ATTACHMENTID"] = UserID;
                    drNew["SRNO"] = "";
                    drNew["ISCHECKOUT"] = "";
                    dtDoc.Rows.Add(drNew);
                }
                else if (UserID.Trim().StartsWith("UR"))
                {
                    drNew = dtDoc.NewRow();
                    drNew["ICON"] = @"images\WorkFlow\user.png";
                    drNew["ATTACHMENTNAME"] = UserName;
                    drNew["FILENAMEPATH"] = UserName;
                    drNew["ATTACHMENTID"] = UserID;
                    drNew["SRNO"] = "";
                    drNew["ISCHECKOUT"] = "";
                    dtDoc.Rows.Add(drNew);
                }
                else if (UserID.Trim().StartsWith("GR"))
                {
                    drNew = dtDoc.NewRow();
                    drNew["ICON"] = @"images\WorkFlow\group.png";
                    drNew["ATTACHMENTNAME"] = UserName;
                    drNew["FILENAMEPATH"] = UserName;
                    drNew["ATTACHMENTID"] = UserID;
                    drNew["SRNO"] = "";
                    drNew["ISCHECKOUT"] = "";
                    dtDoc.Rows.Add(drNew);
                }
                else if (UserID.Trim().StartsWith("PR"))
                {
                    drNew = dtDoc.NewRow();
                    drNew["ICON"] = @"images\WorkFlow\list_users.png";
                    drNew["ATTACHMENTNAME"] = UserName;
                    drNew["FILENAMEPATH"] = UserName;
                    drNew["ATTACHMENTID"] = UserID;
                    drNew["SRNO"] = "";
                    drNew["ISCHECKOUT"] = "";
                    dtDoc.Rows.Add(drNew);
                }

                // Saving the table lets the caller bind it from ViewState right after the call.
                ViewState["dtUser"] = dtDoc;
                dtDoc.Dispose();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Deletes every row whose ATTACHMENTID equals the given ID from the passed table, then
        /// stores that table as ViewState["dtUser"] for the caller to bind.
        /// </summary>
        private void RemoveUser(string FileID, DataTable dtDoc)
        {
            try
            {
                for (int i = 0; i < dtDoc.Rows.Count; i++)
                {
                    if (dtDoc.Rows[i]["ATTACHMENTID"].ToString() == FileID)
                    {
                        dtDoc.Rows.RemoveAt(i);
                        // Stepping back after RemoveAt re-checks the row that shifted into slot i;
                        // with IDs [X, X, Y] and X removed, both X rows go and Y stays.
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
        /// Deletes the matching rows the same way as RemoveUser, then takes the first matching ID
        /// out of the '#'-joined HdnFileIDs value.
        /// </summary>
        private void RemoveDoc(string FileID, DataTable dtDoc)
        {
            try
            {
                for (int i = 0; i < dtDoc.Rows.Count; i++)
                {
                    if (dtDoc.Rows[i]["ATTACHMENTID"].ToString() == FileID)
                    {
                        dtDoc.Rows.RemoveAt(i);
                        i--;
                    }
                }

                string[] Included = HdnFileIDs.Value.Split(new string[] { "#" }, StringSplitOptions.None);
                int indexOf = Array.IndexOf(Included, FileID);
                // The cleared slot becomes null, which String.Join writes as an empty segment, so
                // removing B from "A#B#C" leaves "A##C".
                Array.Clear(Included, indexOf, 1);
                HdnFileIDs.Value = String.Join("#", Included);

                // Stores the edited table as ViewState["dtDoc"] so later additions append to it.
                ViewState["dtDoc"] = dtDoc;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Refuses to start without documents or step participants, and stops if any selected item
        /// already has a workflow instance. Otherwise it creates instances through
        /// WFInstance.InitiateWorkflow, then writes priority and any changed due date for each new
        /// instance. On success it asks the parent page to refresh.
        /// </summary>
        private void Commit_Workflow()
        {
            // The alerts use resource messages; return stops the commit before any database work.
            if (DocsAttachement.ItemCount == 0)
            {
                System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "alert('" + Resources.messages.W2 + "');", true); return;
            }
            else if (StepParti.ItemCount == 0)
            {
                System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "alert('" + Resources.messages.W24 + "');", true); return;
            }

            // Every selected ID is checked before anything is created, so no instance is started
            // while any item is already in a workflow.
            bool IsWFRunning = false;
            objDB = new clsSQLDBOperation(Common.GetConnStr());
            objDB.OpenConnection();

            // GetItemList is treated as a comma-separated list of IDs; FL IDs are looked up in
            // CONTAINER and all others in FOLDERSTRUCTURE.
            foreach (string SelectedDoc in DocsAttachement.GetItemList.ToString().Split(new string[] { "," }, StringSplitOptions.None).ToList<string>())
            {
                string WFInstanceQuery = "";
                if (SelectedDoc.StartsWith("FL"))
                {
                    WFInstanceQuery = "SELECT WFINSTANCEID FROM CONTAINER WHERE FILEID='" + SqlText(SelectedDoc) + "'";
                }
                else
                {
                    WFInstanceQuery = "SELECT WFINSTANCEID FROM FOLDERSTRUCTURE WHERE FOLDERID='" + SqlText(SelectedDoc) + "'";
                }

                // Any WFINSTANCEID other than -1 counts as a running workflow, and the loop stops
                // at the first one found.
                if ((objDB.cmdExecuteScalar(WFInstanceQuery)).ToString() != "-1")
                {
                    IsWFRunning = true;
                    break;
                }
            }
            // This block lies outside the try below, so its exceptions go up to Page_Load's catch,
            // which closes the connection.
            objDB.closeConnection();
            objDB.Dispose();
            objDB = null;
            // When an item is already running, the user is told and the parent page is refreshed
            // instead of starting anything.
            if (IsWFRunning)
            {
                Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.W18);
                System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "parent.update_cabinet();", true);
                return;
            }

            bool Result = false;
            try
            {
                // Index 0 creates one instance carrying every selected document; any other index
                // creates one instance per document.
                if (rdlstDocs.SelectedIndex == 0)
                {
                    WFInstance objProc = new WFInstance();

                    objProc.WFID = (string)ViewState["OBJWF"];
                    // DocIDs gets the full comma list, and DocNames_Log gets the matching names,
                    // which GetItemNameList separates with '♠'.
                    objProc.DocIDs = DocsAttachement.GetItemList;

                    objProc.DocNames_Log = DocsAttachement.GetItemNameList;
                    objProc.Managers = UserAttachement.GetItemList;
                    objProc.Watchers = WatcherAttachement.GetItemList;
                    objProc.Participants = StepParti.GetItemList;
                    objProc.CurrentStep = lblStepName.ToolTip;
                    objProc.TriggerType = JalraVex.WFTriggerType.NEW;
                    objProc.TriggeredBy = clsAppSetting.ApplicationSetting.UserID;
                    objProc.Comments = txtComments.Text.Trim();

                    JalraVex.MelranexWorkflow.Workflow objWF = new JalraVex.MelranexWorkflow.Workflow(objProc.WFID);

                    if (objWF.TRANSCONVERTTOPDF)
                    {
                        // The first 10 characters of the ID list decide whether PDF conversion
                        // applies; only a list that begins with an FL ID is converted, and only
                        // its first document name is used.
                        string FolderID = objProc.DocIDs.Substring(0, 10);
                        if (FolderID.StartsWith("FL"))
                        {
                            string[] FirstDocsName = objProc.DocNames_Log.Split(new string[] { "♠" }, StringSplitOptions.None).ToArray();
                            if (Common.CanConvertPDFWhileCheckIn(FirstDocsName[0]))
                            {
                                Common.CreatePDFVersion(Common.ConvertPDFModule.WorkflowListing, FolderID, FirstDocsName[0]);
                            }
                        }
                    }
                    objWF.Dispose();

                    // Result holds whether the instance was created; InstanceID is read afterwards
                    // for the follow-up updates.
                    Result = objProc.InitiateWorkflow();
                    objDB = new clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    try
                    {
                    // Priority is stored as the text "True" or "False" on the new instance's row.
                    objDB.cmdExecuteNonQuery("UPDATE WFINSTANCEMASTER SET PRIORITY='" + chkPriority.Checked.ToString() + "' WHERE INSTANCEID=" + objProc.InstanceID.ToString());
                    // The due date is updated only when the edited value, as a short date string,
                    // differs from the default shown in the label; an unchanged date keeps the
                    // value the instance was created with.
                    if (Convert.ToDateTime(dtDueDate.Value).ToShortDateString() != lblDueDt.Text)
                    {
                        // The due date is set through the instance's PROCESSID, read from
                        // WFINSTANCEMASTER.
                        int iProcessid = Convert.ToInt32(objDB.cmdExecuteScalar("SELECT PROCESSID FROM WFINSTANCEMASTER WHERE INSTANCEID=" + objProc.InstanceID.ToString()));
                        JalraVex.MelranexWorkflow.WFinstanceDetails objProcDetails = new JalraVex.MelranexWorkflow.WFinstanceDetails();
                        objProcDetails.UpdateDueDate(iProcessid.ToString(), Convert.ToDateTime(dtDueDate.Value));
                        objProcDetails.Dispose();
                    }
                    }
                    finally
                    {
                        // The finally block releases the connection and the instance object even
                        // when the updates throw.
                        objDB.closeConnection();
                        objDB.Dispose();
                        objDB = null;
                        objProc.Dispose();
                    }
                }
                else
                {

                    // One instance per document: each loop pass builds a fresh WFInstance for a
                    // single ID and repeats the PDF check, priority and due date steps for it.
                    foreach (string SelectedDoc in DocsAttachement.GetItemList.ToString().Split(new string[] { "," }, StringSplitOptions.None).ToList<string>())
                    {
                        WFInstance objProc = new WFInstance();

                        objProc.WFID = (string)ViewState["OBJWF"];
                        objProc.DocIDs = SelectedDoc;

                        // The name is picked by the ID's position in the comma list, which assumes
                        // GetItemNameList uses the same order; with IDs "A,B" and names "a♠b", B
                        // gets "b".
                        objProc.DocNames_Log = DocsAttachement.GetItemNameList.Split(new string[] { "♠" }, StringSplitOptions.None)[Array.IndexOf(DocsAttachement.GetItemList.ToString().Split(new string[] { "," }, StringSplitOptions.None), SelectedDoc)];
                        objProc.Managers = UserAttachement.GetItemList;
                        objProc.Watchers = WatcherAttachement.GetItemList;
                        objProc.Participants = StepParti.GetItemList;
                        objProc.CurrentStep = lblStepName.ToolTip;
                        objProc.TriggerType = JalraVex.WFTriggerType.NEW;
                        objProc.TriggeredBy = clsAppSetting.ApplicationSetting.UserID;
                        objProc.Comments = txtComments.Text.Trim();

                        JalraVex.MelranexWorkflow.Workflow objWF = new JalraVex.MelranexWorkflow.Workflow(objProc.WFID);

                        if (objWF.TRANSCONVERTTOPDF)
                        {
                            string FolderID = objProc.DocIDs.Substring(0, 10);
                            if (FolderID.StartsWith("FL"))
                            {
                                string[] FirstDocsName = objProc.DocNames_Log.Split(new string[] { "♠" }, StringSplitOptions.None).ToArray();
                                if (Common.CanConvertPDFWhileCheckIn(FirstDocsName[0]))
                                {
                                    Common.CreatePDFVersion(Common.ConvertPDFModule.WorkflowListing, FolderID, FirstDocsName[0]);
                                }
                            }
                        }
                        objWF.Dispose();

                        Result = objProc.InitiateWorkflow();
                        // The loop stops at the first failed start; instances already created
                        // stay, and Result is false, so the parent page is not refreshed.
                        if (!Result)
                        {
                            objProc.Dispose();
                            break;
                        }

                        // Each document gets its own connection, opened after the instance exists
                        // and released in the finally block.
                        objDB = new clsSQLDBOperation(Common.GetConnStr());
                        objDB.OpenConnection();
                        try
                        {
                        objDB.cmdExecuteNonQuery("UPDATE WFINSTANCEMASTER SET PRIORITY='" + chkPriority.Checked.ToString() + "' WHERE INSTANCEID=" + objProc.InstanceID.ToString());
                        if (Convert.ToDateTime(dtDueDate.Value).ToShortDateString() != lblDueDt.Text)
                        {
                            int iProcessid = Convert.ToInt32(objDB.cmdExecuteScalar("SELECT PROCESSID FROM WFINSTANCEMASTER WHERE INSTANCEID=" + objProc.InstanceID.ToString()));
                            JalraVex.MelranexWorkflow.WFinstanceDetails objProcDetails = new JalraVex.MelranexWorkflow.WFinstanceDetails();
                            objProcDetails.UpdateDueDate(iProcessid.ToString(), Convert.ToDateTime(dtDueDate.Value));
                            objProcDetails.Dispose();
                        }
                        }
                        finally
                        {
                            objDB.closeConnection();
                            objDB.Dispose();
                            objDB = null;
                            objProc.Dispose();
                        }
                    }
                }
                // Result reflects the last instance attempted; when true, the parent page is
                // refreshed through its update_cabinet function.
                if (Result)
                {
                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "parent.update_cabinet();", true);
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Passes the update panel being unloaded, and this page, to Common.RegisterUpdatePanel.
        /// </summary>
        protected void UpdatePanel1_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((System.Web.UI.UpdatePanel)sender, this.Page);
        }
    }
}
