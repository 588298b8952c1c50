/*
 * Creates or edits a workflow definition held in Session["OBJWF"]: the first request builds a new
 * workflow or loads one (MODE "N" or not, OPFROM "D" reusing the session object) and fills the
 * initiator, manager, watcher, folder-trigger and transition-action controls. Postbacks dispatch
 * on the event argument string and edit the step list, which the grid also keeps in
 * Session["GridStepData"]. User and folder rows pass through the ViewState scratch tables dtUser
 * and dtDoc, which are reset before each list is built. Saving copies the controls into the
 * session workflow and validates it; Commit then saves workflow, steps, transitions and deleted
 * steps between BeginTran and a commit or rollback. Static page methods answer client checks from
 * the same session keys.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web.UI;
using DevExpress.Web;
using System.Web.Services;
using System.Data;
using System.Drawing;
using System.Web.Script.Serialization;
using System.Web;

namespace EvlaVia
{
    public partial class WFNewWorkflow : System.Web.UI.Page
    {
        /// <summary>
        /// Taken from the MODE request value on the first request only: "N" takes the create path
        /// and any other value takes the edit path. Page fields do not survive postbacks, so later
        /// requests read the copy stored in Session["OPMODEWF"] instead.
        /// </summary>
        protected string OpMode;
        /// <summary>
        /// Workflow object for the current first-load request. The same instance is stored in
        /// Session["OBJWF"], and every later postback and page method reads the workflow from there
        /// rather than from this field.
        /// </summary>
        protected JalraVex.MelranexWorkflow.Workflow objWF;
        /// <summary>
        /// "D" means the workflow already sits in Session["OBJWF"] when the page opens; any other
        /// value, including the default "N" when OPFROM is empty, builds or loads the workflow from
        /// WFID. Copied to Session["OPFROMWF"] for postbacks.
        /// </summary>
        protected string OpFrom;
        /// <summary>
        /// Database helper assigned anew in each branch that needs a connection, so a value from an
        /// earlier branch is never reused; Commit and the save checks create and dispose their own
        /// instance.
        /// </summary>
        private DBOperation.clsSQLDBOperation objDB;
        /// <summary>
        /// Stays "-1" when the request carries no WFID and OPFROM is not "D"; a new workflow is
        /// created with this value.
        /// </summary>
        protected string WFID = "-1";

        /// <summary>
        /// Sets both the formatting culture and the UI culture of the request thread from the
        /// LNCulture application setting before the base call, so every later parse, format and
        /// resource lookup follows that setting. Passing false as the second argument makes
        /// CultureInfo ignore the user overrides of the machine's regional settings. A missing
        /// LNCulture setting passes null to CultureInfo, which throws before the page runs.
        /// </summary>
        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture =
                   new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);

            System.Threading.Thread.CurrentThread.CurrentUICulture =
                        new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);

            base.InitializeCulture();
        }
        /// <summary>
        /// Handles two kinds of request: the first load, which builds the workflow and fills every
        /// control, and postbacks, which run one branch chosen by the event argument. Errors from
        /// either half go to Common.Error_Display, and the finally block registers
        /// HideProcessWindow on every path, including the early returns inside the validation
        /// branches.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // Runs on every request, first load or postback, before any request value or
                // session object is read.
                Common.CheckUserLogin(false);
                if (Page.IsPostBack == false)
                {
                    // MODE must be present on the first request; without it ToString is called on
                    // null, and the exception lands in the catch at the end of this method, so no
                    // control is filled.
                    OpMode = Request["MODE"].ToString().Trim();
                    OpFrom = string.IsNullOrEmpty(Request["OPFROM"]) ? "N" : Request["OPFROM"].ToString().Trim();
                    if (OpFrom == "D")
                    {
                        // The designer path takes the ID from the session workflow, so
                        // Session["OBJWF"] must already hold a Workflow when the page is opened
                        // with OPFROM=D; otherwise the cast yields null and reading WFID throws.
                        WFID = ((JalraVex.MelranexWorkflow.Workflow)HttpContext.Current.Session["OBJWF"]).WFID;
                    }
                    else
                    {
                        WFID = string.IsNullOrEmpty(Request["WFID"]) ? "-1" : Request["WFID"].ToString().Trim();
                    }
                    // Stored in session because Commit, the SAVEWORKFLOW and COMMIT branches and
                    // IsDuplicateWorkflow all run on later requests, where OpMode and OpFrom are
                    // back to their defaults.
                    Session["OPFROMWF"] = OpFrom;
                    Session["OPMODEWF"] = OpMode;

                    // Every first load opens on the General tab; the save checks later switch tabs
                    // by index instead.
                    pageControlWF.ActiveTabPage = pageControlWF.TabPages.FindByName("General");


                    // The initiator, manager and watcher controls get identical settings and
                    // browse users; the folder control below differs only in browsing folders and
                    // having IsTriggeredByUser set to false.
                    AttachInitiators.UserID = clsAppSetting.ApplicationSetting.UserID;
                    AttachInitiators.AllowDelete = true;
                    AttachInitiators.ShowLinkButton = true;
                    AttachInitiators.UserControlMode = UCAttachment.BrowseMode.Users;
                    AttachInitiators.IsTriggeredByUser = true;
                    AttachInitiators.ShowOnlyInitiator = false;
                    AttachInitiators.ShowWorkflowUser = false;

                    AttachManagers.UserID = clsAppSetting.ApplicationSetting.UserID;
                    AttachManagers.AllowDelete = true;
                    AttachManagers.ShowLinkButton = true;
                    AttachManagers.UserControlMode = UCAttachment.BrowseMode.Users;
                    AttachManagers.IsTriggeredByUser = true;
                    AttachManagers.ShowOnlyInitiator = false;
                    AttachManagers.ShowWorkflowUser = false;

                    AttachWatchers.UserID = clsAppSetting.ApplicationSetting.UserID;
                    AttachWatchers.AllowDelete = true;
                    AttachWatchers.ShowLinkButton = true;
                    AttachWatchers.UserControlMode = UCAttachment.BrowseMode.Users;
                    AttachWatchers.IsTriggeredByUser = true;
                    AttachWatchers.ShowOnlyInitiator = false;
                    AttachWatchers.ShowWorkflowUser = false;

                    AttachFolder.UserID = clsAppSetting.ApplicationSetting.UserID;
                    AttachFolder.AllowDelete = true;
                    AttachFolder.ShowLinkButton = true;
                    AttachFolder.UserControlMode = UCAttachment.BrowseMode.Folders;
                    AttachFolder.IsTriggeredByUser = false;
                    AttachFolder.ShowOnlyInitiator = false;
                    AttachFolder.ShowWorkflowUser = false;

                    // Binds the trigger profile lookup before either branch runs, so the edit path
                    // can set lkpProfile.Value to a stored profile ID further down.
                    FillProfile_AutoTriggerTab();

                    string formTitle = "";
                    // Create mode. Both sub-branches end with Session["OBJWF"] holding a workflow,
                    // which FillProfile_PermissionTab and the later USEDESIGNER check both read.
                    if (OpMode == "N")
                    {
                        if (OpFrom == "D")
                        {
                            // Designer path: the session workflow already exists, so only its
                            // steps are shown, the grid panel replaces the one-line panel, and the
                            // location size and USEDESIGNER flag are written onto that same
                            // session object.
                            FillStep();
                            pnlOneLine.ClientVisible = false;
                            pnlStep.ClientVisible = true;
                            ((JalraVex.MelranexWorkflow.Workflow)HttpContext.Current.Session["OBJWF"]).WFLOCATIONSIZE = "800,40,300,90";
                            ((JalraVex.MelranexWorkflow.Workflow)HttpContext.Current.Session["OBJWF"]).USEDESIGNER = true;
                        }
                        else
                        {
                            // Plain create path: a fresh workflow with empty folder and profile
                            // triggers is stored in session, and the one-line step entry panel is
                            // shown instead of the step grid.
                            pnlOneLine.ClientVisible = true;
                            pnlStep.ClientVisible = false;
                            objWF = new JalraVex.MelranexWorkflow.Workflow();
                            objWF.WFID = WFID;
                            objWF.WFLOCATIONSIZE = "800,40,300,90";
                            objWF.USEDESIGNER = false;
                            objWF.FolderTrigger = "";
                            objWF.ProfileTrigger = "";
                            Session["OBJWF"] = objWF;
                        }
                        // Must follow the session assignment above, because it reads
                        // AvailableProfiles from Session["OBJWF"]; for a new workflow that
                        // property is expected to be unset, so no profile gets ticked.
                        FillProfile_PermissionTab();
                        dvTransInitialAction.PropertyList = "";
                        dvTransCancelAction.PropertyList = "";
                        // The designer button stays off while creating; the edit path turns it on.
                        btnDesigner.ClientEnabled = false;

                        formTitle = string.Format(Resources.Resource.CreateWF, Resources.Resource.Workflow);

                        // Clears the scratch user table so that AddUsers creates a new one and the
                        // default group becomes the only initiator row.
                        ViewState["dtUser"] = null;

                        //Add Default group
                        string groupname = "";
                        // Looks up the name of group GR0000 and adds that group as the starting
                        // initiator, so a new workflow opens with one initiator already listed.
                        objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                        objDB.OpenConnection();
                        groupname = (string)objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='GR0000'", false);
                        objDB.closeConnection();

                        // AddUsers leaves a one-row table in ViewState["dtUser"], which is handed
                        // to the initiator control; upInitiators.Update refreshes that panel in
                        // the partial render.
                        AddUsers("GR0000", groupname);
                        AttachInitiators.AssignDatasource = (DataTable)ViewState["dtUser"];
                        string grouplist = AttachInitiators.GetItemList;
                        bool isInitiators = AttachInitiators.ShowWorkflowUser;
                        bool isTrigerredByUser = AttachInitiators.IsTriggeredByUser;
                        bool isOnlyInitiator = AttachInitiators.ShowOnlyInitiator;
                        upInitiators.Update();
                    }
                    else
                    {
                        // Edit mode, taken for every MODE value other than "N". The step grid is
                        // shown at once, because an existing workflow is expected to have steps.
                        formTitle = string.Format(Resources.Resource.EditWF, Resources.Resource.Workflow);

                        pnlOneLine.ClientVisible = false;
                        pnlStep.ClientVisible = true;
                        btnDesigner.ClientEnabled = true;

                        // The designer path reuses the object already in session; otherwise a
                        // Workflow is constructed from WFID.
                        if (OpFrom == "D")
                        {
                            objWF = (JalraVex.MelranexWorkflow.Workflow)HttpContext.Current.Session["OBJWF"];
                        }
                        else
                        {
                            objWF = new JalraVex.MelranexWorkflow.Workflow(WFID);
                        }

                        // Stored back so postbacks, FillStep and the page methods all work on this
                        // one object.
                        Session["OBJWF"] = objWF;
                        txtWFName.Text = objWF.WFName;
                        txtWFDesc1.Text = objWF.WFDesc;
                        chkAppendComments.Checked = objWF.APPENDCOMMENTS;

                        // Runs after the session assignment because it reads the workflow's
                        // AvailableProfiles to tick the matching profiles.
                        FillProfile_PermissionTab();

                        objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                        objDB.OpenConnection();
                        string AccessName = "";
                        // The scratch table is reset before each of the three lists, so rows
                        // collected for initiators are not carried into managers or watchers.
                        ViewState["dtUser"] = null;
                        //Initiators
                        if (objWF.Initiators!="")
                        {
                            foreach (string wf in objWF.Initiators.Split(new string[] { "," }, StringSplitOptions.None).ToList())
                            {
                                if (wf.StartsWith("UR"))
                                {
                                    // Single quotes in the ID are doubled before the ID is placed
                                    // inside the quoted SQL literal.
                                    AccessName = (string)objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + wf.Replace("'", "''") + "'", false);
                                }
                                else if (wf.StartsWith("GR"))
                                {
                                    AccessName = (string)objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + wf.Replace("'", "''") + "'", false);
                                }
                                else if (wf.StartsWith("WR"))
                                {
                                    AccessName = Common.GetWFUserGroupName(wf, -1);
                                }
                                else if (wf.StartsWith("PR"))
                                {
                                    AccessName = Common.GetUserFromUserIndex(wf);
                                    // A PR entry whose name comes back empty is skipped, so no row
                                    // is added for it.
                                    if (AccessName == "")
                                    {
                                        continue;
                                    }
                                }
                                AddUsers(wf, AccessName);
                            }
                            // The table is assigned only after every ID has been added, so the
                            // control receives the whole list at once.
                            AttachInitiators.AssignDatasource = (DataTable)ViewState["dtUser"];
                            string grouplist = AttachInitiators.GetItemList;
                            bool isInitiators = AttachInitiators.ShowWorkflowUser;
                            bool isTrigerredByUser = AttachInitiators.IsTriggeredByUser;
                            bool isOnlyInitiator = AttachInitiators.ShowOnlyInitiator;
                            upInitiators.Update();
                        }
                        
                        // Resets the scratch table before the manager list is built, for the same
                        // reason as above.
                        ViewState["dtUser"] = null;

                        //Managers
                        if (objWF.Managers != "")
                        {
                            foreach (string wf in objWF.Managers.Split(new string[] { "," }, StringSplitOptions.None).ToList())
                            {
                                if (wf.StartsWith("UR"))
                                {
                                    AccessName = (string)objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + wf.Replace("'", "''") + "'", false);
                                }
                                else if (wf.StartsWith("GR"))
                                {
                                    AccessName = (string)objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + wf.Replace("'", "''") + "'", false);
                                }
                                else if (wf.StartsWith("WR"))
                                {
                                    AccessName = Common.GetWFUserGroupName(wf, -1);
                                }
                                else if (wf.StartsWith("PR"))
                                {
                                    AccessName = Common.GetUserFromUserIndex(wf);
                                    if (AccessName == "")
                                    {
                                        continue;
                                    }
                                }
                                AddUsers(wf, AccessName);
                            }
                            AttachManagers.AssignDatasource = (DataTable)ViewState["dtUser"];
                            string grouplist = AttachManagers.GetItemList;
                            bool isInitiators = AttachManagers.ShowWorkflowUser;
                            bool isTrigerredByUser = AttachManagers.IsTriggeredByUser;
                            bool isOnlyInitiator = AttachManagers.ShowOnlyInitiator;
                            upManagers.Update();
                        }

                        // Resets again before the watcher list is built.
                        ViewState["dtUser"] = null;
                        //Watchers
                        if (objWF.Watchers != "")
                        {
                            foreach (string wf in objWF.Watchers.Split(new string[] { "," }, StringSplitOptions.None).ToList())
                            {
                                if (wf.StartsWith("UR"))
                                {
                                    AccessName = (string)objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + wf.Replace("'", "''") + "'", false);
                                }
                                else if (wf.StartsWith("GR"))
                                {
                                    AccessName = (string)objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + wf.Replace("'", "''") + "'", false);
                                }
                                else if (wf.StartsWith("WR"))
                                {
                                    AccessName = Common.GetWFUserGroupName(wf, -1);
                                }
                                else if (wf.StartsWith("PR"))
                                {
                                    AccessName = Common.GetUserFromUserIndex(wf);
                                    if (AccessName == "")
                                    {
                                        continue;
                                    }
                                }
                                AddUsers(wf, AccessName);
                            }
                            AttachWatchers.AssignDatasource = (DataTable)ViewState["dtUser"];
                            string grouplist = AttachWatchers.GetItemList;
                            bool isInitiators = AttachWatchers.ShowWorkflowUser;
                            bool isTrigerredByUser = AttachWatchers.IsTriggeredByUser;
                            bool isOnlyInitiator = AttachWatchers.ShowOnlyInitiator;
                            upWatchers.Update();
                        }

                        // Copies the stored permission flags into their check boxes.
                        chkAllowEditManagers.Checked = objWF.AllowEditManager;
                        chkAllowEditWatchers.Checked = objWF.AllowEditWatcher;
                        chkHideDocument.Checked = objWF.HideDocument;

                        // Both action controls get the same list of available profiles, which
                        // limits what their property-based actions can offer.
                        dvTransInitialAction.PropertyList = objWF.AvailableProfiles;
                        dvTransCancelAction.PropertyList = objWF.AvailableProfiles;

                        // Each call pairs an action type with two values. SetFlag gets null as its
                        // second value, SetIndex gets the index IDs and index values separately,
                        // and every other action passes the same stored value twice.
                        dvTransInitialAction.SetActionValue(ctlWFActions.ActionType.SetFlag, objWF.TransFlagID, null);
                        dvTransInitialAction.SetActionValue(ctlWFActions.ActionType.CopyFile, objWF.TransCopyLoc, objWF.TransCopyLoc);
                        dvTransInitialAction.SetActionValue(ctlWFActions.ActionType.MoveFile, objWF.TransMoveLoc, objWF.TransMoveLoc);
                        dvTransInitialAction.SetActionValue(ctlWFActions.ActionType.SetExportTo, objWF.TRANSEXPORT, objWF.TRANSEXPORT);
                        dvTransInitialAction.SetActionValue(ctlWFActions.ActionType.SetDocNotes, objWF.TransDocNotes, objWF.TransDocNotes);
                        dvTransInitialAction.SetActionValue(ctlWFActions.ActionType.SetDescription, objWF.TransDesc, objWF.TransDesc);
                        dvTransInitialAction.SetActionValue(ctlWFActions.ActionType.SetIndex, objWF.TransIndexIDs, objWF.TransIndexValues);
                        dvTransInitialAction.SetActionValue(ctlWFActions.ActionType.SetSection, objWF.TransSectionID, objWF.TransSectionID);
                        dvTransInitialAction.SetActionValue(ctlWFActions.ActionType.SetSecurity, objWF.TransSecTempID, objWF.TransSecTempID);
                        dvTransInitialAction.SetActionValue(ctlWFActions.ActionType.SetLink, objWF.TransLinkLoc, objWF.TransLinkLoc);
                        dvTransInitialAction.SetActionValue(ctlWFActions.ActionType.SetRelation, objWF.TransRelateTo, objWF.TransRelateTo);
                        dvTransInitialAction.SetActionValue(ctlWFActions.ActionType.RenameFile, objWF.TransRenameFile, objWF.TransRenameFile);
                        dvTransInitialAction.SetActionValue(ctlWFActions.ActionType.EmailTemplate, objWF.TransEmailTemplate, objWF.TransEmailTemplate);
                        dvTransInitialAction.SetActionValue(ctlWFActions.ActionType.ConvertToPdf, objWF.TRANSCONVERTTOPDF, objWF.TRANSCONVERTTOPDF);

                        // Repeats the same mapping for the cancel transition, reading the
                        // C-prefixed counterparts of each field.
                        dvTransCancelAction.SetActionValue(ctlWFActions.ActionType.SetFlag, objWF.CTransFlagID, null);
                        dvTransCancelAction.SetActionValue(ctlWFActions.ActionType.CopyFile, objWF.CTransCopyLoc, objWF.CTransCopyLoc);
                        dvTransCancelAction.SetActionValue(ctlWFActions.ActionType.MoveFile, objWF.CTransMoveLoc, objWF.CTransMoveLoc);
                        dvTransCancelAction.SetActionValue(ctlWFActions.ActionType.SetExportTo, objWF.CTRANSEXPORT, objWF.CTRANSEXPORT);
                        dvTransCancelAction.SetActionValue(ctlWFActions.ActionType.SetDocNotes, objWF.CTransDocNotes, objWF.CTransDocNotes);
                        dvTransCancelAction.SetActionValue(ctlWFActions.ActionType.SetDescription, objWF.CTransDesc, objWF.CTransDesc);
                        dvTransCancelAction.SetActionValue(ctlWFActions.ActionType.SetIndex, objWF.CTransIndexIDs, objWF.CTransIndexValues);
                        dvTransCancelAction.SetActionValue(ctlWFActions.ActionType.SetSection, objWF.CTransSectionID, objWF.CTransSectionID);
                        dvTransCancelAction.SetActionValue(ctlWFActions.ActionType.SetSecurity, objWF.CTransSecTempID, objWF.CTransSecTempID);
                        dvTransCancelAction.SetActionValue(ctlWFActions.ActionType.SetLink, objWF.CTransLinkLoc, objWF.CTransLinkLoc);
                        dvTransCancelAction.SetActionValue(ctlWFActions.ActionType.SetRelation, objWF.CTransRelateTo, objWF.CTransRelateTo);
                        dvTransCancelAction.SetActionValue(ctlWFActions.ActionType.RenameFile, objWF.CTransRenameFile, objWF.CTransRenameFile);
                        dvTransCancelAction.SetActionValue(ctlWFActions.ActionType.EmailTemplate, objWF.CTransEmailTemplate, objWF.CTransEmailTemplate);
                        dvTransCancelAction.SetActionValue(ctlWFActions.ActionType.ConvertToPdf, objWF.CTRANSCONVERTTOPDF, objWF.CTRANSCONVERTTOPDF);

                        //FolderTrigger
                        if (objWF.FolderTrigger!=null && objWF.FolderTrigger!="")
                        {
                            chkFolderTrigger.Checked = true;
                            // Scratch folder table reset so AddDocs starts a fresh table for this
                            // list.
                            ViewState["dtDoc"] = null;
                            if (objWF.FolderTrigger!="")
                            {
                                // For each folder ID, the NAMEPATH result is the display path, and
                                // a result of "-1" skips that folder. For icon number 3, for
                                // example, the icon path becomes images\Folder\3.png.
                                foreach (string fl in objWF.FolderTrigger.Split(new string[] { "," }, StringSplitOptions.None).ToList())
                                {
                                   AccessName = (string)objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH(FOLDERID,'X') AS  FOLDERNAME FROM FOLDERSTRUCTURE WHERE FOLDERID='" + fl.Replace("'", "''") + "'",false);
                                    if (AccessName != "-1")
                                    {
                                        // The cast requires ICONID to come back as a boxed int.
                                        int IconID = (int)objDB.cmdExecuteScalar("SELECT ICONID FROM FOLDERSTRUCTURE WHERE FOLDERID='" + fl.Replace("'", "''") + "'", false);
                                        AddDocs(AccessName, fl, String.Format("images\\Folder\\{0}.png", IconID), false);
                                    }
                                }
                                AttachFolder.AssignDatasource = (DataTable)ViewState["dtDoc"];
                                string grouplist = AttachFolder.GetItemList;
                                bool isInitiators = AttachFolder.ShowWorkflowUser;
                                bool isTrigerredByUser = AttachFolder.IsTriggeredByUser;
                                bool isOnlyInitiator = AttachFolder.ShowOnlyInitiator;
                                upFolderAttach.Update();
                            }
                        }
                        else
                        {
                            chkFolderTrigger.Checked = false;
                        }
                        
                        // Same null-or-empty rule as the folder trigger; a stored profile selects
                        // its item in the lookup bound earlier.
                        if (objWF.ProfileTrigger!=null && objWF.ProfileTrigger!="")
                        {
                            chkProfileTrigger.Checked = true;
                            lkpProfile.Value = objWF.ProfileTrigger;
                        }
                        else
                        {
                            chkProfileTrigger.Checked = false;
                        }
                        // Closes the edit-path connection; the helper is disposed after both
                        // branches, further down.
                        objDB.closeConnection();
                    }
                    
                    // Applies to both modes: the folder picker's link button and the profile
                    // lookup are enabled only while their trigger check boxes are ticked.
                    AttachFolder.ShowLinkButton = chkFolderTrigger.Checked;
                    lkpProfile.ClientEnabled = chkProfileTrigger.Checked;
                    // Workflows built in the designer cannot take new steps from this page.
                    if (((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).USEDESIGNER)
                    {
                        this.btnNewStep.ClientEnabled = false;
                    }
                    // Sets the parent window's header text; formTitle is placed inside a
                    // single-quoted JavaScript string.
                    ScriptManager.RegisterClientScriptBlock(this, this.GetType(),
                    "alert", "window.parent._GeneralWindowWFList.SetHeaderText('" + formTitle + "');", true);
                    // Binds the step grid for both modes from Session["OBJWF"].Steps.
                    this.FillStep();
                    // Disposes whichever helper the branch above created.
                    if (objDB != null)
                    {
                        objDB.Dispose();
                    }
                }
                else
                {
                    // Postback dispatch on __EVENTARGUMENT. The branches are tested in order and
                    // the first match wins; most test the start of the string, but AddUser,
                    // RemoveItem and AddDocs match anywhere in it.
                    if (Request[postEventArgumentID].ToString().StartsWith("SetPropertyList"))
                    {
                        // An empty or null profile text clears the property list of both action
                        // controls; otherwise both get the same comma-joined selected profile IDs.
                        if (chkProfile.Text == "" || chkProfile.Text == null)
                        {
                            dvTransInitialAction.PropertyList = "";
                            dvTransCancelAction.PropertyList = "";
                        }
                        else
                        {
                            string availableProfiles = GetAvailableProfiles();
                            dvTransInitialAction.PropertyList = availableProfiles;
                            dvTransCancelAction.PropertyList = availableProfiles;
                        }
                    }
                    else if (Request[postEventArgumentID].ToString().StartsWith("CREATESTEPS##"))
                    {
                        // The argument after CREATESTEPS## is a comma list of step names. A blank
                        // name, including the one produced by a trailing comma, or a name already
                        // present clears every step, including steps added earlier in this loop,
                        // and shows an alert. For "CREATESTEPS##Review,review" the second name
                        // matches the first without regard to case, so Steps ends up empty and
                        // SW37 is shown.
                        string[] arrSteps = Request[postEventArgumentID].Replace("CREATESTEPS##", "").Split(new string[] { "," }, StringSplitOptions.None);
                        for (int i = 0; i < arrSteps.Length; i++)
                        {
                            string strStep = arrSteps[i];
                            if (strStep.Trim() == "")
                            {
                                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).Steps.Clear();
                                ScriptManager.RegisterClientScriptBlock(this, this.GetType(),
                                   "alert", string.Format("alert('{0}');", Resources.messages.SW38), true);
                                return;
                            }

                            // The duplicate check also sees steps added by earlier iterations,
                            // because each new step is appended before the next name is checked.
                            if (((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).Steps.Find(m => m.STEPNAME.ToUpper(Common.getculture()) == strStep.Trim().ToUpper(Common.getculture())) != null)
                            {
                                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).Steps.Clear();
                                ScriptManager.RegisterClientScriptBlock(this, this.GetType(),
                                   "alert", string.Format("alert('{0}');", Resources.messages.SW37), true);
                                return;
                            }

                            // Each new step is given TRANSTYPE "N", which makes Commit insert it,
                            // and ORDERNO of count plus one, so the first step gets 1 and the
                            // third gets 3. The remaining fields start at fixed defaults: due by
                            // 2, one reminder day and one reminder, and "00:00" times.
                            JalraVex.MelranexWorkflow.WFSteps objStep = new JalraVex.MelranexWorkflow.WFSteps();
                            objStep.WFID = ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).WFID;
                            objStep.STEPID = objStep.GetMaxtStepID();
                            objStep.TRANSTYPE = "N";
                            objStep.ORDERNO = Convert.ToInt16(((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).Steps.Count + 1);
                            objStep.STEPNAME = strStep.Trim();
                            objStep.STEPINSTRUCTIONS = strStep.Trim() + " " + Resources.Resource.Instructions;
                            objStep.REFDOCIDS = "";
                            objStep.REFDOCNAMES = "";
                            objStep.PARTICIPANTS = "";
                            objStep.PARTICIPANTSLIST = "";
                            objStep.DUEBY = 2;
                            objStep.ALLOWEDITPARTICIPANTS = false;
                            objStep.ALLOWEDITDUEDATE = false;
                            objStep.ENABLENOTIFICATION = false;
                            objStep.REMINDERTO = "";
                            objStep.REMINDERSUBJECT = "";
                            objStep.REMINDERMESSAGE = "";
                            objStep.REMINDBEFORE = 0;
                            objStep.REMINDUNIT = JalraVex.ReminderUnit.Days;
                            objStep.PREVENTDELEGATE = false;
                            objStep.ENABLEAUTOTRANSITION = false;
                            objStep.AUTOTRANSFLG = JalraVex.AutomaticTransitionFlag.NoActionTaken;
                            objStep.AUTOTRANSDAYS = 0;
                            objStep.AUTOTRANSINDEXES = "";
                            objStep.AUTOTRANSINDEXVAL = "";
                            objStep.AUTOTRANSINDEXCONDITION = JalraVex.AutomaticTransitionCondition.EqualTo;
                            objStep.AUTOTRANSMODE=JalraVex.AutomaticTransitionMode.NextTransition;
                            objStep.AUTOTRANSTO = "";
                            objStep.AUTOTRANSELSE = "";
                            objStep.ENABLEOVERDUENOTIFICATION = false;
                            objStep.OVERDUEACTIONDAYS = 0;
                            objStep.OVERDUENOTIFYTO = "";
                            objStep.OVERDUESUBJECT = "";
                            objStep.OVERDUEMESSAGE = "";
                            objStep.DUETIME = "00:00";
                            objStep.AFTERDUETIME = "00:00";
                            objStep.BEFOREDUETIME = "00:00";
                            objStep.NOACTIONDUETIME = "00:00";
                            objStep.BLOCKNOTIFICATION = false;
                            objStep.DUEREMINDERNOOFDAYS = 1;
                            objStep.DUEREMINDERNOOFTIMES = 1;
                            ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).Steps.Add(objStep);
                        }
                        // Rebinds the grid and switches from the one-line panel to the step grid
                        // once the steps exist.
                        FillStep();
                        pnlOneLine.ClientVisible = false;
                        pnlStep.ClientVisible = true;
                        this.UpGeneral.Update();
                    }
                    else if (Request[postEventArgumentID].ToString().StartsWith("MOVESTEPUP"))
                    {
                        // Swaps the focused step with the one above it, then refreshes the general
                        // panel.
                        StepMoveUp();
                        this.UpGeneral.Update();
                    }
                    else if (Request[postEventArgumentID].ToString().StartsWith("MOVESTEPDOWN"))
                    {
                        // Swaps the focused step with the one below it.
                        StepMoveDown();
                        this.UpGeneral.Update();
                    }
                    else if (Request[postEventArgumentID].Contains("AddUser"))
                    {
                        ViewState["dtUser"] = null;
                        string[] UserGroupID = Request[postEventArgumentID].Split(new[] { "::" }, StringSplitOptions.None)[1].Split(new string[] { "," }, StringSplitOptions.None);
                        string[] UserGroupName = Request[postEventArgumentID].Split(new[] { "::" }, StringSplitOptions.None)[2].Split(new string[] { "," }, StringSplitOptions.None);
                        string[] Type = Request[postEventArgumentID].Split(new[] { "::" }, StringSplitOptions.None)[3].Split(new string[] { "," }, StringSplitOptions.None);
                        string attachType = Request[postEventArgumentID].Split(new[] { "::" }, StringSplitOptions.None)[4];
                        for (int i = 0; i < UserGroupID.Length; i++)
                        {
                            AddUsers(UserGroupID[i].Trim(), UserGroupName[i].Trim());
                        }

                        // Only INITIATORS, MANAGERS and WATCHERS are recognised; any other target
                        // builds the table but assigns it to no control.
                        if (attachType == "INITIATORS")
                        {
                            AttachInitiators.AssignDatasource = (DataTable)ViewState["dtUser"];
                            string grouplist = AttachInitiators.GetItemList;
                            bool isInitiators = AttachInitiators.ShowWorkflowUser;
                            bool isTrigerredByUser = AttachInitiators.IsTriggeredByUser;
                            bool isOnlyInitiator = AttachInitiators.ShowOnlyInitiator;
                            upInitiators.Update();
                        }
                        else if (attachType == "MANAGERS")
                        {
                            AttachManagers.AssignDatasource = (DataTable)ViewState["dtUser"];
                            string grouplist = AttachManagers.GetItemList;
                            bool isInitiators = AttachManagers.ShowWorkflowUser;
                            bool isTrigerredByUser = AttachManagers.IsTriggeredByUser;
                            bool isOnlyInitiator = AttachManagers.ShowOnlyInitiator;
                            upManagers.Update();
                        }
                        else if (attachType == "WATCHERS")
                        {
                            AttachWatchers.AssignDatasource = (DataTable)ViewState["dtUser"];
                            string grouplist = AttachWatchers.GetItemList;
                            bool isInitiators = AttachWatchers.ShowWorkflowUser;
                            bool isTrigerredByUser = AttachWatchers.IsTriggeredByUser;
                            bool isOnlyInitiator = AttachWatchers.ShowOnlyInitiator;
                            upWatchers.Update();

                        }
                    }
                    else if (Request[postEventArgumentID].Contains("RemoveItem"))
                    {
                        ViewState["dtDoc"] = null;
                        ViewState["dtUser"] = null;
                        string type = Request[postEventArgumentID].Split(new[] { "##" }, StringSplitOptions.None)[1];
                        string itemID = Request[postEventArgumentID].Split(new[] { "##" }, StringSplitOptions.None)[2];
                        if (type.ToString() == "INITIATORS")
                        {
                            DataTable dtUser = AttachInitiators.getItemSource;
                            RemoveUser(itemID, dtUser);
                            AttachInitiators.AssignDatasource = (DataTable)ViewState["dtUser"];
                            string grouplist = AttachInitiators.GetItemList;
                            bool isInitiators = AttachInitiators.ShowWorkflowUser;
                            upInitiators.Update();
                            // The reduced table has already been stored in ViewState and assigned
                            // to the control before it is disposed.
                            dtUser.Dispose();
                        }
                        else if (type.ToString() == "MANAGERS")
                        {
                            DataTable dtUser = AttachManagers.getItemSource;
                            RemoveUser(itemID, dtUser);
                            AttachManagers.AssignDatasource = (DataTable)ViewState["dtUser"];
                            string grouplist = AttachManagers.GetItemList;
                            bool isInitiators = AttachManagers.ShowWorkflowUser;
                            upManagers.Update();
                            dtUser.Dispose();
                        }
                        else if (type.ToString() == "WATCHERS")
                        {
                            DataTable dtUser = AttachWatchers.getItemSource;
                            RemoveUser(itemID, dtUser);
                            AttachWatchers.AssignDatasource = (DataTable)ViewState["dtUser"];
                            string grouplist = AttachWatchers.GetItemList;
                            bool isInitiators = AttachWatchers.ShowWorkflowUser;
                            upWatchers.Update();
                            dtUser.Dispose();
                        }
                        else if (type.ToString() == "FOLDERS")
                        {
                            DataTable dtDoc = AttachFolder.getItemSource;
                            RemoveDoc(itemID, dtDoc);
                            AttachFolder.AssignDatasource = (DataTable)ViewState["dtDoc"];
                            upFolderAttach.Update();
                            dtDoc.Dispose();
                        }
                    }
                    else if (Request[postEventArgumentID].Contains("AddDocs"))
                    {
                        ViewState["dtDoc"] = AttachFolder.getItemSource;
                        // The IDs, names and icons are three comma lists paired by position.
                        string[] attachID = Request[postEventArgumentID].Split(new[] { "::" }, StringSplitOptions.None)[1].Split(new string[] { "," }, StringSplitOptions.None);
                        string[] AttachName = Request[postEventArgumentID].Split(new[] { "::" }, StringSplitOptions.None)[2].Split(new string[] { "," }, StringSplitOptions.None);
                        string[] IconID = Request[postEventArgumentID].Split(new[] { "::" }, StringSplitOptions.None)[3].Split(new string[] { "," }, StringSplitOptions.None);

                        for (int i = 0; i < attachID.Length; i++)
                        {
                            AddDocs(AttachName[i].Trim(), attachID[i].Trim(), IconID[i].Trim(), true);
                        }
                        
                        AttachFolder.AssignDatasource = (DataTable)ViewState["dtDoc"];
                        // The scratch table is cleared after the assignment, so a later folder
                        // operation does not start from stale rows.
                        ViewState["dtDoc"] = null;
                        upFolderAttach.Update();
                    }

                    else if (Request[postEventArgumentID].ToString().StartsWith("DELETESTEP"))
                    {
                        DeleteStep();
                        this.UpGeneral.Update();

                    }
                    else if (Request[postEventArgumentID].ToString().StartsWith("SAVESTEP"))
                    {
                        FillStep();
                        this.UpGeneral.Update();
                    }
                    else if (Request[postEventArgumentID].ToString().StartsWith("SAVEWORKFLOW"))
                    {
                        if (AttachInitiators.ItemCount==0)
                        {
                            pageControlWF.ActiveTabIndex = 1;
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + Resources.messages.SW3 + "\");", true);
                            return;
                        }
                        if (chkFolderTrigger.Checked)
                        {
                            if (AttachFolder.ItemCount==0)
                            {
                                pageControlWF.ActiveTabIndex = 3;
                                ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + Resources.messages.SW4 + "\");", true);
                                return;
                            }

                            int Cntr = 0;
                            objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                            objDB.OpenConnection();
                            // Counts other workflows (WFID not equal to this one) whose
                            // FOLDERTRIGGER contains the folder ID as a substring. Cntr picks the
                            // matching entry from the name list split on "♠", so the ID and name
                            // lists are expected to be in the same order.
                            foreach (string strFldrID in AttachFolder.GetItemList.Split(new string[] { "," }, StringSplitOptions.None).ToList())
                            {
                                if (Convert.ToInt16(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM WFMASTER WHERE WFID<>'" + Convert.ToString(((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).WFID).Replace("'", "''") + "' AND FOLDERTRIGGER LIKE '%" + strFldrID.Replace("'", "''") + "%'", false)) > 0)
                                {
                                    pageControlWF.ActiveTabIndex = 3;
                                    ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + string.Format(Resources.messages.SW35, AttachFolder.GetItemNameList.Split(new string[] { "♠" }, StringSplitOptions.None).ToList()[Cntr]) + "\");", true);
                                    // The connection is closed and disposed before each early
                                    // return as well as after the loop.
                                    objDB.closeConnection();
                                    objDB.Dispose();
                                    return;
                                }
                                Cntr++;
                            }
                            objDB.closeConnection();
                            objDB.Dispose();
                        }

                        if (chkProfileTrigger.Checked)
                        {
                            if (lkpProfile.Text == "")
                            {
                                pageControlWF.ActiveTabIndex = 3;
                                ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + Resources.messages.SW5 + "\");", true);
                                return;
                            }
                            objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                            objDB.OpenConnection();
                            // Same substring check as for folders, applied to PROFILETRIGGER with
                            // the chosen profile ID.
                            if (Convert.ToInt16(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM WFMASTER WHERE WFID<>'" + Convert.ToString(((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).WFID).Replace("'", "''") + "' AND PROFILETRIGGER LIKE '%" + Convert.ToString(lkpProfile.Value).Replace("'", "''") + "%'", false)) > 0)
                            {
                                pageControlWF.ActiveTabIndex = 3;
                                ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + string.Format(Resources.messages.SW35A, lkpProfile.Text) + "\");", true);
                                objDB.closeConnection();
                                objDB.Dispose();
                                return;
                            }
                            objDB.closeConnection();
                            objDB.Dispose();
                        }
                        // Each location action is tested on its first value. SetRelation uses
                        // Contains, so the marker anywhere in that value blocks the save.
                        if (dvTransInitialAction.GetActionValue(ctlWFActions.ActionType.CopyFile)[0] == Resources.Resource.LocationDeleted)
                        {
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + Resources.messages.SW32 + "\");", true);
                            return;
                        }
                        if (dvTransInitialAction.GetActionValue(ctlWFActions.ActionType.MoveFile)[0] == Resources.Resource.LocationDeleted)
                        {
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + Resources.messages.SW32 + "\");", true);
                            return;
                        }
                        if (dvTransInitialAction.GetActionValue(ctlWFActions.ActionType.SetLink)[0] == Resources.Resource.LocationDeleted)
                        {
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + Resources.messages.SW32 + "\");", true);
                            return;
                        }
                        if (dvTransInitialAction.GetActionValue(ctlWFActions.ActionType.SetRelation)[0].Contains(Resources.Resource.LocationDeleted))
                        {
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + Resources.messages.SW32 + "\");", true);
                            return;
                        }
                        if (dvTransCancelAction.GetActionValue(ctlWFActions.ActionType.CopyFile)[0] == Resources.Resource.LocationDeleted)
                        {
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + Resources.messages.SW32 + "\");", true);
                            return;
                        }
                        if (dvTransCancelAction.GetActionValue(ctlWFActions.ActionType.MoveFile)[0] == Resources.Resource.LocationDeleted)
                        {
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + Resources.messages.SW32 + "\");", true);
                            return;
                        }
                        if (dvTransCancelAction.GetActionValue(ctlWFActions.ActionType.SetLink)[0] == Resources.Resource.LocationDeleted)
                        {
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + Resources.messages.SW32 + "\");", true);
                            return;
                        }
                        if (dvTransCancelAction.GetActionValue(ctlWFActions.ActionType.SetRelation)[0].Contains(Resources.Resource.LocationDeleted))
                        {
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + Resources.messages.SW32 + "\");", true);
                            return;
                        }
                        // After a successful save, a designer-opened page passes the serialised
                        // session workflow to parent.LoadGraphicsProp and closes with 'X';
                        // otherwise it closes with 'T'.
                        if (PerformSave())
                        {
                            if (Session["OPFROMWF"].ToString() == "D")
                            {
                                JavaScriptSerializer js = new JavaScriptSerializer();
                                var data = js.Serialize(((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]));
                                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "parent.LoadGraphicsProp(" + data + "); CloseWorkflowPage('X');", true);
                            }
                            else
                            {
                                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "CloseWorkflowPage('T');", true);
                            }
                        }
                    }
                    else if (Request[postEventArgumentID].ToString().StartsWith("COMMIT"))
                    {
                        if (Commit())
                        {
                            if (Session["OPFROMWF"].ToString() == "D")
                            {
                                JavaScriptSerializer js = new JavaScriptSerializer();
                                var data = js.Serialize(((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]));
                                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "parent.LoadGraphicsProp(" + data + "); CloseWorkflowPage('F');", true);
                            }
                            else
                            {
                                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "CloseWorkflowPage('T');", true);
                            }
                        }
                    }
                    else if (Request[postEventArgumentID].ToString().StartsWith("chkFolderTrigger"))
                    {
                        AttachFolder.ShowLinkButton = chkFolderTrigger.Checked;
                        upFolderAttach.Update();
                    }
                }
                return;
            }
            catch (Exception ex)
            {
                // Any exception from either half is shown through Error_Display; the finally block
                // still hides the process window.
                Common.Error_Display(ex);
            }
            finally
            {
                ScriptManager.RegisterClientScriptBlock(this, this.GetType(),
                    "HideProcessWindow", "HideProcessWindow();", true);
            }
        }
        /// <summary>
        /// Walks the check box list inside chkProfile in item order and joins the values of
        /// selected items with commas, returning "" when none is selected. The select-all item at
        /// index 0 has an empty value, and because the separator is skipped while the result is
        /// still empty, selecting it together with P1 gives "P1". Errors also return "".
        /// </summary>
        private string GetAvailableProfiles()
        {
            try
            {
                ASPxCheckBoxList lstTest = (ASPxCheckBoxList)(chkProfile.FindControl("lstProfile"));
                string strList = "";
                for (int i = 0; i <= lstTest.Items.Count - 1; i++)
                {
                    if (lstTest.Items[i].Selected)
                    {
                        if (strList == "")
                        {
                            strList = lstTest.Items[i].Value.ToString();
                        }
                        else
                        {
                            strList = strList + "," + lstTest.Items[i].Value.ToString();
                        }
                    }
                }
                return strList;
            }
            catch (Exception ex)
            {
               Common.Error_Display(ex);
                return "";
            }
        }
        /// <summary>
        /// Copies every control value into the session workflow, turns empty action values into
        /// null (or 0 for flags), runs ValidateWorkFlow, and only then calls Commit. It returns
        /// false on validation failure or on any exception, so the caller closes the page only
        /// after an actual commit.
        /// </summary>
        private bool PerformSave()
        {
            try
            {
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).WFName = txtWFName.Text.Trim();
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).WFDesc = txtWFDesc1.Text.Trim();
                // An empty profile text stores null rather than an empty string.
                if (chkProfile.Text == "")
                {
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).AvailableProfiles = null;
                }
                else
                {
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).AvailableProfiles = GetAvailableProfiles();
                }

                // An unticked folder trigger is stored as null, but an unticked profile trigger is
                // stored as "" below; the edit path treats both as empty.
                if (chkFolderTrigger.Checked)
                {
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).FolderTrigger = AttachFolder.GetItemList;
                }
                else
                {
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).FolderTrigger = null;
                }

                // SAVEWORKFLOW has already rejected an empty lookup text, so Value is expected to
                // be set here; if it is null, ToString throws and the catch returns false.
                if (chkProfileTrigger.Checked)
                {
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).ProfileTrigger = lkpProfile.Value.ToString();
                }
                else
                {
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).ProfileTrigger = "";
                }

                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).HideDocument = chkHideDocument.Checked;
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).CreatedBy = clsAppSetting.ApplicationSetting.UserID;

                // An empty security template or email template is stored as null.
                if (dvTransInitialAction.GetActionValue(ctlWFActions.ActionType.SetSecurity)[0] == "")
                {
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).TransSecTempID = null;
                }
                else
                {
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).TransSecTempID = dvTransInitialAction.GetActionValue(ctlWFActions.ActionType.SetSecurity)[0];
                }
                if (dvTransInitialAction.GetActionValue(ctlWFActions.ActionType.EmailTemplate)[0] == "")
                {
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).TransEmailTemplate = null;
                }
                else
                {
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).TransEmailTemplate = dvTransInitialAction.GetActionValue(ctlWFActions.ActionType.EmailTemplate)[0];
                }

                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).TransRenameFile = dvTransInitialAction.GetActionValue(ctlWFActions.ActionType.RenameFile)[0];
                // An empty flag becomes 0; any other text is converted to Int16, and non-numeric
                // text throws into the catch, which returns false.
                if (dvTransInitialAction.GetActionValue(ctlWFActions.ActionType.SetFlag)[0] == "")
                {
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).TransFlagID = 0;
                }
                else
                {
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).TransFlagID = Convert.ToInt16(dvTransInitialAction.GetActionValue(ctlWFActions.ActionType.SetFlag)[0]);
                }
                // An empty SetIndex clears both fields; otherwise value 0 holds the index IDs and
                // value 1 their values.
                if (dvTransInitialAction.GetActionValue(ctlWFActions.ActionType.SetIndex)[0] == "")
                {
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).TransIndexIDs = null;
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).TransIndexValues = null;
                }
                else
                {
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).TransIndexIDs = dvTransInitialAction.GetActionValue(ctlWFActions.ActionType.SetIndex)[0];
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).TransIndexValues = dvTransInitialAction.GetActionValue(ctlWFActions.ActionType.SetIndex)[1];
                }
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).TransCopyLoc = dvTransInitialAction.GetActionValue(ctlWFActions.ActionType.CopyFile)[0];
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).TransMoveLoc = dvTransInitialAction.GetActionValue(ctlWFActions.ActionType.MoveFile)[0];
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).TRANSEXPORT = dvTransInitialAction.GetActionValue(ctlWFActions.ActionType.SetExportTo)[0];
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).TransDocNotes = dvTransInitialAction.GetActionValue(ctlWFActions.ActionType.SetDocNotes)[0];
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).TransDesc = dvTransInitialAction.GetActionValue(ctlWFActions.ActionType.SetDescription)[0];
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).TransLinkLoc = dvTransInitialAction.GetActionValue(ctlWFActions.ActionType.SetLink)[0];
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).TransRelateTo = dvTransInitialAction.GetActionValue(ctlWFActions.ActionType.SetRelation)[0];
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).TransSectionID = dvTransInitialAction.GetActionValue(ctlWFActions.ActionType.SetSection)[0];
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).TRANSCONVERTTOPDF = Convert.ToBoolean(dvTransInitialAction.GetActionValue(ctlWFActions.ActionType.ConvertToPdf)[0]);

                // The same mapping repeated for the cancel transition's C-prefixed fields.
                if (dvTransCancelAction.GetActionValue(ctlWFActions.ActionType.SetSecurity)[0] == "")
                {
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).CTransSecTempID = null;
                }
                else
                {
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).CTransSecTempID = dvTransCancelAction.GetActionValue(ctlWFActions.ActionType.SetSecurity)[0];
                }
                if (dvTransCancelAction.GetActionValue(ctlWFActions.ActionType.EmailTemplate)[0] == "")
                {
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).CTransEmailTemplate = null;
                }
                else
                {
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).CTransEmailTemplate = dvTransCancelAction.GetActionValue(ctlWFActions.ActionType.EmailTemplate)[0];
                }

                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).CTransRenameFile = dvTransCancelAction.GetActionValue(ctlWFActions.ActionType.RenameFile)[0];
                if (dvTransCancelAction.GetActionValue(ctlWFActions.ActionType.SetFlag)[0] == "")
                {
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).CTransFlagID = 0;
                }
                else
                {
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).CTransFlagID =  Convert.ToInt16(dvTransCancelAction.GetActionValue(ctlWFActions.ActionType.SetFlag)[0]);
                }
                if (dvTransCancelAction.GetActionValue(ctlWFActions.ActionType.SetIndex)[0] == "")
                {
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).CTransIndexIDs = null;
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).CTransIndexValues = null;
                }
                else
                {
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).CTransIndexIDs = dvTransCancelAction.GetActionValue(ctlWFActions.ActionType.SetIndex)[0];
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).CTransIndexValues = dvTransCancelAction.GetActionValue(ctlWFActions.ActionType.SetIndex)[1];
                }
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).CTransCopyLoc = dvTransCancelAction.GetActionValue(ctlWFActions.ActionType.CopyFile)[0];
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).CTransMoveLoc = dvTransCancelAction.GetActionValue(ctlWFActions.ActionType.MoveFile)[0];
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).CTRANSEXPORT = dvTransCancelAction.GetActionValue(ctlWFActions.ActionType.SetExportTo)[0];
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).CTransDocNotes = dvTransCancelAction.GetActionValue(ctlWFActions.ActionType.SetDocNotes)[0];
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).CTransDesc = dvTransCancelAction.GetActionValue(ctlWFActions.ActionType.SetDescription)[0];
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).CTransLinkLoc = dvTransCancelAction.GetActionValue(ctlWFActions.ActionType.SetLink)[0];
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).CTransRelateTo = dvTransCancelAction.GetActionValue(ctlWFActions.ActionType.SetRelation)[0];
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).CTransSectionID = dvTransCancelAction.GetActionValue(ctlWFActions.ActionType.SetSection)[0];
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).CTRANSCONVERTTOPDF = Convert.ToBoolean(dvTransCancelAction.GetActionValue(ctlWFActions.ActionType.ConvertToPdf)[0]);


                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).Initiators = AttachInitiators.GetItemList;
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).Managers = AttachManagers.GetItemList;
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).Watchers = AttachWatchers.GetItemList;
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).InitiatorsNameList = AttachInitiators.GetItemNameList.Replace(@"♠", @",");
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).ManagersNameList = AttachManagers.GetItemNameList.Replace(@"♠", @",");
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).AllowEditManager = chkAllowEditManagers.Checked;
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).AllowEditWatcher = chkAllowEditWatchers.Checked;
                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).APPENDCOMMENTS = chkAppendComments.Checked;

                ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).IsValid = true;
                // IsValid is set true before validation, so a failure from an earlier attempt does
                // not persist. ValidateWorkFlow fills sMessage by reference, and the message is
                // placed inside a single-quoted JavaScript call.
                string sMessage = "";
                if (((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).ValidateWorkFlow(ref sMessage) == false)
                {
                    ScriptManager.RegisterClientScriptBlock(this, this.GetType(),
                       "", "ConfirmValidate('" + sMessage + "');", true);
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).IsValid = false;
                    return false;
                }

                // The result of the save is exactly Commit's result.
                return Commit();
            }
            catch (Exception ex)
            {
               Common.Error_Display(ex);
                return false;
            }
        }
        /// <summary>
        /// Opens its own connection and begins a transaction only when the helper is not already in
        /// one; isTransLocally records that, so only a transaction begun here is committed or
        /// rolled back. The method returns true only when all three results are true and it commits
        /// a transaction it began itself; in every other case it returns false.
        /// </summary>
        private bool Commit()
        {
            bool isTransLocally = false;
            objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            objDB.OpenConnection();
            try
            {
                if (objDB.blnTran == false)
                {
                    objDB.BeginTran();
                    isTransLocally = true;
                }

                bool wfResult = false;
                bool stepResult = true;
                bool transResult = true;
                JalraVex.MelranexWorkflow.Workflow objThisWF = (JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"];
                
                // OPMODEWF "N" inserts and "E" updates. Any other mode leaves wfResult false, so
                // nothing else is saved and the transaction is rolled back.
                switch (Session["OPMODEWF"].ToString())
                {
                    case "N":
                        wfResult = ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).SaveWorkflow(JalraVex.SaveMode.Insert, ref objThisWF);
                        break;
                    case "E":
                        wfResult = ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).SaveWorkflow(JalraVex.SaveMode.Update, ref objThisWF);
                        break;
                }
                // SaveWorkflow gets the workflow by reference, and whatever object it leaves there
                // becomes the session workflow, whose WFID the step loop then copies into each
                // step.
                Session["OBJWF"] = objThisWF;
                if (wfResult)
                {
                    // Steps are saved in list order, each carrying the workflow's ID: TRANSTYPE
                    // "N" inserts, "E" updates, and any other type, such as the "X" that the move
                    // and delete code replaces, is not saved, although its transitions are still
                    // processed. A failed step save ends the step loop.
                    foreach (JalraVex.MelranexWorkflow.WFSteps objThisStep in ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).Steps)
                    {
                        JalraVex.MelranexWorkflow.WFSteps objStep = objThisStep;
                        objStep.WFID = ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).WFID;
                        if (objStep.TRANSTYPE == "N")
                        {
                            stepResult = objStep.SaveSteps(JalraVex.SaveMode.Insert, ref objStep);
                        }
                        else if (objStep.TRANSTYPE == "E")
                        {
                            stepResult = objStep.SaveSteps(JalraVex.SaveMode.Update, ref objStep);
                        }
                        if (!stepResult)
                        {
                            break;
                        }

                        // Each transition takes the STEPID of its step as it stands after
                        // SaveSteps; "N", "E" and "D" map to insert, update and delete. A failure
                        // ends this step's transition loop.
                        foreach (JalraVex.MelranexWorkflow.WFStepTransitions objThisTrans in objStep.STEPTRANSITIONS)
                        {
                            JalraVex.MelranexWorkflow.WFStepTransitions objTrans = objThisTrans;
                            objTrans.STEPID = objStep.STEPID;
                            if (objTrans.TRANSTYPE == "N")
                            {
                                transResult = objTrans.SaveTransitions(JalraVex.SaveMode.Insert,ref objTrans);
                            }
                            else if (objTrans.TRANSTYPE == "E")
                            {
                                transResult = objTrans.SaveTransitions(JalraVex.SaveMode.Update, ref objTrans);
                            }
                            else if (objTrans.TRANSTYPE == "D")
                            {
                                transResult = objTrans.SaveTransitions(JalraVex.SaveMode.Delete, ref objTrans);
                            }
                            if (!transResult)
                            {
                                break;
                            }
                        }

                        // Transitions removed from this step are then deleted one by one, stopping
                        // at the first failure.
                        foreach (JalraVex.MelranexWorkflow.WFStepTransitions objThisTran in objThisStep.DELETEDSTEPTRANSITIONS)
                        {
                            JalraVex.MelranexWorkflow.WFStepTransitions objTran = objThisTran;
                            transResult = objTran.SaveTransitions(JalraVex.SaveMode.Delete, ref objTran);
                            if (!transResult)
                            {
                                break;
                            }
                        }
                    }

                    // Steps removed from the grid are deleted after the step loop, as long as the
                    // workflow itself was saved.
                    foreach (JalraVex.MelranexWorkflow.WFSteps objThisDeleteStep in ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).DeletedSteps)
                    {
                        JalraVex.MelranexWorkflow.WFSteps objDeleteStep = objThisDeleteStep;
                        stepResult = objDeleteStep.SaveSteps(JalraVex.SaveMode.Delete, ref objDeleteStep);
                        if (!stepResult)
                        {
                            break;
                        }
                    }
                }

                if (wfResult && stepResult && transResult)
                {
                    if (isTransLocally && objDB.blnTran)
                    {
                        objDB.CommitTran();
                        return true;
                    }
                }
                else
                {
                    if (isTransLocally && objDB.blnTran)
                    {
                        objDB.RollbackTran();
                        return false;
                    }
                }

                return false;
            }
            catch (Exception ex)
            {
                // On an exception a transaction begun here is rolled back and the error shown; the
                // finally block closes and disposes the connection on every path.
                if (isTransLocally && objDB.blnTran)
                {
                    objDB.RollbackTran();
                }
               Common.Error_Display(ex);
                return false;
            }
            finally
            {
                objDB.closeConnection();
                objDB.Dispose();
            }
        }
        /// <summary>
        /// Needs exactly one selected row and the grid list in session. The focused step is marked
        /// "D" and queued in DeletedSteps, and the rows after it take consecutive order numbers
        /// starting at its number. With orders 1,2,3,4 and row index 1 deleted, the last two rows
        /// become 2 and 3. Grid row indexes are used as list indexes, so grid order must match list
        /// order.
        /// </summary>
        private void DeleteStep()
        {
            try
            {
                if (GrdStep.Selection.Count == 1 && Session["GridStepData"] != null)
                {
                    int rowPos = GrdStep.FocusedRowIndex;
                    List<JalraVex.MelranexWorkflow.WFSteps> objWFStepGridData = (List<JalraVex.MelranexWorkflow.WFSteps>)Session["GridStepData"];

                    JalraVex.MelranexWorkflow.WFSteps objStep = objWFStepGridData.Find(m =>
                    m.STEPID == GrdStep.GetRowValues(rowPos, "STEPID").ToString()
                    );
                    objStep.TRANSTYPE = "D";
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).DeletedSteps.Add(objStep);
                    int OrderNo = objStep.ORDERNO;

                    for (int k = GrdStep.FocusedRowIndex + 1; k <= GrdStep.VisibleRowCount - 1; k++)
                    {
                        JalraVex.MelranexWorkflow.WFSteps objStepUpdate = objWFStepGridData[k];
                        objStepUpdate.ORDERNO = Convert.ToInt16(OrderNo);
                        // Rows of type "X" become "E" so Commit updates their new order number;
                        // "N" rows stay inserts.
                        objStepUpdate.TRANSTYPE = (objStepUpdate.TRANSTYPE == "X" ? "E" : objStepUpdate.TRANSTYPE);
                        OrderNo = OrderNo + 1;
                    }
                    // The reduced list becomes the workflow's step list, and FillStep rebinds the
                    // grid from it.
                    objWFStepGridData.Remove(objStep);
                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).Steps = objWFStepGridData;
                    this.FillStep();
                }
            }
            catch (Exception ex)
            {
               Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Page method consulted before a delete. It returns "CODE1" when any step has a transition
        /// that moves to this step, "CODE2" when WFINSTANCEMASTER has rows at this step with
        /// COMPLETED=0 and CANCELLED=0, and "CODE3" otherwise. It returns "" when no grid list is
        /// in session or on error; a stepid not in the list always reaches the catch, because both
        /// checks dereference the step found.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string ConfirmDeleteStep(string stepid)
        {
            try
            {
                if (HttpContext.Current.Session["GridStepData"] != null)
                {
                    List<JalraVex.MelranexWorkflow.WFSteps> objWFStepGridData = (List<JalraVex.MelranexWorkflow.WFSteps>)HttpContext.Current.Session["GridStepData"];
                    JalraVex.MelranexWorkflow.WFSteps objStep = objWFStepGridData.Find(m => m.STEPID == stepid
                   );
                   
                    foreach (JalraVex.MelranexWorkflow.WFSteps step in objWFStepGridData)
                    {
                        foreach (JalraVex.MelranexWorkflow.WFStepTransitions tran in step.STEPTRANSITIONS)
                        {
                            // The transition check runs first, so a step that is a transition
                            // target returns CODE1 without opening a connection.
                            if (tran.MOVESTOSTEP == objStep.STEPID)
                            {
                                return "CODE1";
                            }
                        }
                    }
                                       
                    
                    DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    if (Convert.ToInt16(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM WFINSTANCEMASTER WHERE CURRENTSTEP='" + Convert.ToString(objStep.STEPID).Replace("'", "''") + "' AND COMPLETED=0 AND CANCELLED=0", false)) > 0)
                    {
                        objDB.closeConnection();
                        objDB.Dispose();
                        return "CODE2";
                    }
                    objDB.closeConnection();
                    objDB.Dispose();
                    return "CODE3";
                }
                return "";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
        }
        /// <summary>
        /// Swaps the ORDERNO values and list positions of the focused step and the one above it;
        /// focus on row 0, or a negative index, does nothing. With [A(1), B(2)] and focus on B, the
        /// list becomes [B(1), A(2)], and the selection and focus move to row 0, so a repeated move
        /// follows the same step.
        /// </summary>
        private void StepMoveUp()
        {
            try
            {
                if (GrdStep.Selection.Count == 1 && Session["GridStepData"] != null)
                {
                    int rowPos = GrdStep.FocusedRowIndex;
                    if (rowPos <= 0)
                    {
                        return;
                    }
                    List<JalraVex.MelranexWorkflow.WFSteps> objWFStepGridData = (List<JalraVex.MelranexWorkflow.WFSteps>)Session["GridStepData"];
                    JalraVex.MelranexWorkflow.WFSteps objStep1 = objWFStepGridData[rowPos];
                    JalraVex.MelranexWorkflow.WFSteps objStep2 = objWFStepGridData[rowPos - 1];
                    Int16 step1orderno = objStep1.ORDERNO;
                    Int16 step2orderno = objStep2.ORDERNO;
                    objStep1.ORDERNO = step2orderno;
                    // Swapped steps of type "X" become "E" so Commit writes their new order
                    // numbers.
                    objStep1.TRANSTYPE = (objStep1.TRANSTYPE == "X" ? "E" : objStep1.TRANSTYPE);
                    objStep2.ORDERNO = step1orderno;
                    objStep2.TRANSTYPE = (objStep2.TRANSTYPE == "X" ? "E" : objStep2.TRANSTYPE);
                    objWFStepGridData[rowPos - 1] = objStep1;
                    objWFStepGridData[rowPos] = objStep2;

                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).Steps = objWFStepGridData;
                    this.FillStep();
                    GrdStep.Selection.UnselectAll();
                    GrdStep.Selection.SelectRow(rowPos - 1);
                    GrdStep.FocusedRowIndex = rowPos - 1;
                }
            }
            catch (Exception ex)
            {
               Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Mirror of StepMoveUp: it swaps with the next row, does nothing when the focused row is
        /// the last visible row, and then moves the selection and focus down one row.
        /// </summary>
        private void StepMoveDown()
        {
            try
            {
                if (GrdStep.Selection.Count == 1 && Session["GridStepData"] != null)
                {
                    int rowPos = GrdStep.FocusedRowIndex;
                    if (rowPos >= GrdStep.VisibleRowCount - 1)
                    {
                        return;
                    }
                    List<JalraVex.MelranexWorkflow.WFSteps> objWFStepGridData = (List<JalraVex.MelranexWorkflow.WFSteps>)Session["GridStepData"];
                    JalraVex.MelranexWorkflow.WFSteps objStep1 = objWFStepGridData[rowPos];
                    JalraVex.MelranexWorkflow.WFSteps objStep2 = objWFStepGridData[rowPos + 1];
                    Int16 step1orderno = objStep1.ORDERNO;
                    Int16 step2orderno = objStep2.ORDERNO;
                    objStep1.ORDERNO = step2orderno;
                    objStep1.TRANSTYPE = (objStep1.TRANSTYPE == "X" ? "E" : objStep1.TRANSTYPE);
                    objStep2.ORDERNO = step1orderno;
                    objStep2.TRANSTYPE = (objStep2.TRANSTYPE == "X" ? "E" : objStep2.TRANSTYPE);
                    objWFStepGridData[rowPos + 1] = objStep1;
                    objWFStepGridData[rowPos] = objStep2;

                    ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).Steps = objWFStepGridData;

                    this.FillStep();
                    GrdStep.Selection.UnselectAll();
                    GrdStep.Selection.SelectRow(rowPos + 1);
                    GrdStep.FocusedRowIndex = rowPos + 1;
                }
            }
            catch (Exception ex)
            {
               Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Binds the grid to the session workflow's Steps and stores the grid's data source under
        /// GridStepData, which DeleteStep and the move methods then edit in place. The edit and
        /// delete buttons are enabled only while at least one step exists.
        /// </summary>
        private void FillStep()
        {
            try
            {
                GrdStep.ControlStyle.BackColor = Color.White;
                GrdStep.SettingsText.EmptyDataRow = " ";
                GrdStep.DataSource = ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).Steps;
                Session["GridStepData"] = GrdStep.DataSource;
                this.GrdStep.DataBind();
                if (((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).Steps.Count == 0)
                {
                    btnEditStep.ClientEnabled = false;
                    btnDelStep.ClientEnabled = false;
                }
                else
                {
                    btnEditStep.ClientEnabled = true;
                    btnDelStep.ClientEnabled = true;
                }
            }
            catch (Exception ex)
            {
               Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Loads the steps of objWF from the database rather than from session, binds them, and
        /// sorts the grid by ORDERNO ascending. objWF must have been set earlier in the same
        /// request. The using block disposes the step helper once the list has been read.
        /// </summary>
        private void FillStepFromDB()
        {
            try
            {
                using (JalraVex.MelranexWorkflow.WFSteps objStep = new JalraVex.MelranexWorkflow.WFSteps())
                {
                    List<JalraVex.MelranexWorkflow.WFSteps> objSteps = new List<JalraVex.MelranexWorkflow.WFSteps>();
                    objSteps = objStep.GetWFSteps(objWF.WFID, null);
                    GrdStep.DataSource = objSteps;
                    Session["GridStepData"] = GrdStep.DataSource;
                    this.GrdStep.DataBind();
                    GrdStep.SortBy(GrdStep.Columns["ORDERNO"], DevExpress.Data.ColumnSortOrder.Ascending);
                    if (objSteps.Count == 0)
                    {
                        btnEditStep.ClientEnabled = false;
                        btnDelStep.ClientEnabled = false;
                    }
                    else
                    {
                        btnEditStep.ClientEnabled = true;
                        btnDelStep.ClientEnabled = true;
                    }
                }
            }
            catch (Exception ex)
            {
               Common.Error_Display(ex);
            }
        }
        protected void GrdStep_Init(object sender, EventArgs e)
        {

        }
        /// <summary>
        /// Each time the grid binds, it is handed the list kept in session; when no list is stored,
        /// the grid keeps whatever source it already has.
        /// </summary>
        protected void GrdStep_DataBinding(object sender, EventArgs e)
        {
            ASPxGridView grid = (ASPxGridView)sender;
            if (Session["GridStepData"] != null)
                grid.DataSource = Session["GridStepData"];
        }
        /// <summary>
        /// Binds every profile to the check box list under an added first item titled App_SelectAll
        /// with an empty ID, then ticks the items whose IDs appear in the workflow's
        /// AvailableProfiles, skipping index 0. The display text follows the stored order, so
        /// "P2,P1" gives the name of P2, a comma, then the name of P1. Unknown IDs are ignored, and
        /// null leaves the list and chkProfile.Text untouched.
        /// </summary>
        private void FillProfile_PermissionTab()
        {
            try
            {
                JalraVex.ProfileIndex.Profile objProfile = new JalraVex.ProfileIndex.Profile();
                DataTable dt_allProfiles = new DataTable();
                dt_allProfiles = objProfile.GetAllProfiles();
                ASPxCheckBoxList lstTest = (ASPxCheckBoxList)(chkProfile.FindControl("lstProfile"));
                DataRow dr = dt_allProfiles.NewRow();
                dr["PROFILENAME"] = Resources.Resource.App_SelectAll;
                dr["PROFILEID"] = "";
                dt_allProfiles.Rows.InsertAt(dr, 0);
                lstTest.ValueField = "PROFILEID";
                lstTest.TextField = "PROFILENAME";
                lstTest.DataSource = dt_allProfiles;
                lstTest.DataBind();
                objProfile.Dispose();
                dt_allProfiles.Dispose();
                if (((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).AvailableProfiles != null)
                {
                    string Text = "";

                    foreach (string wf in ((JalraVex.MelranexWorkflow.Workflow)Session["OBJWF"]).AvailableProfiles.Split(new string[] { "," }, StringSplitOptions.None).ToList())
                    {
                        for (int i = 1; i <= lstTest.Items.Count - 1; i++)
                        {
                            if (lstTest.Items[i].Value.ToString() == wf.Trim())
                            {
                                lstTest.Items[i].Selected = true;
                                if (Text == "")
                                {
                                    Text = lstTest.Items[i].Text;
                                    break;
                                }
                                else
                                {
                                    Text = Text + "," + lstTest.Items[i].Text;
                                    break;
                                }
                            }
                        }
                    }
                    chkProfile.Text = Text;
                }
            }
            catch (Exception ex)
            {
               Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Binds every profile to the trigger lookup with a blank first item whose ID is empty, so
        /// the lookup can show no selection.
        /// </summary>
        private void FillProfile_AutoTriggerTab()
        {
            try
            {
                JalraVex.ProfileIndex.Profile objProfile = new JalraVex.ProfileIndex.Profile();
                DataTable dt_allProfiles = new DataTable();
                dt_allProfiles = objProfile.GetAllProfiles();

                DataRow dr = dt_allProfiles.NewRow();
                dr["PROFILENAME"] = "";
                dr["PROFILEID"] = "";
                dt_allProfiles.Rows.InsertAt(dr, 0);

                lkpProfile.TextField = "PROFILENAME";
                lkpProfile.ValueField = "PROFILEID";
                lkpProfile.DataSource = dt_allProfiles;
                lkpProfile.DataBind();
                objProfile.Dispose();
                dt_allProfiles.Dispose();
            }
            catch (Exception ex)
            {
               Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Every update panel wired to this handler registers itself through
        /// Common.RegisterUpdatePanel when it unloads.
        /// </summary>
        protected void UP_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, this.Page);
        }
        /// <summary>
        /// Appends one row to ViewState["dtUser"], creating the table with six string columns when
        /// none is stored. The icon depends on the ID prefix: WR0005 and WR0006 have their own
        /// icons and other WR IDs share Aqua_Ball.png, while UR, GR and PR each have one icon. An
        /// ID with any other prefix adds no row, but the table is still stored. The prefix checks
        /// use the trimmed ID, while ATTACHMENTID keeps the ID as passed.
        /// </summary>
        private void AddUsers(string UserID, string UserName)
        {
            try
            {
                DataTable dtDoc = new DataTable();
                if (ViewState["dtUser"] == null)
                {
                    dtDoc.Columns.Add("ICON", System.Type.GetType("System.String"));
                    dtDoc.Columns.Add("ATTACHMENTNAME", System.Type.GetType("System.String"));
                    dtDoc.Columns.Add("FILENAMEPATH", System.Type.GetType("System.String"));
                    dtDoc.Columns.Add("ATTACHMENTID", System.Type.GetType("System.String"));
                    dtDoc.Columns.Add("SRNO", System.Type.GetType("System.String"));
                    dtDoc.Columns.Add("ISCHECKOUT", System.Type.GetType("System.String"));
                }
                else
                {
                    dtDoc = (DataTable)ViewState["dtUser"];
                }

                DataRow dr;
                if (UserID.Trim().StartsWith("WR"))
                {
                    dr = dtDoc.NewRow();
                    if (UserID.Trim() == "WR0005")
                    {
                        dr["ICON"] = "images\\WorkFlow\\wf-initiator.png";
                    }
                    else if (UserID.Trim() == "WR0006")
                    {
                        dr["ICON"] = "images\\WorkFlow\\list_users.png";
                    }
                    else
                    {
                        dr["ICON"] = "images\\WorkFlow\\Aqua_Ball.png";
                    }
                    dr["ATTACHMENTNAME"] = UserName;
                    dr["FILENAMEPATH"] = UserName;
                    dr["ATTACHMENTID"] = UserID;
                    dr["SRNO"] = "";
                    dr["ISCHECKOUT"] = "";
                    dtDoc.Rows.Add(dr);
                }
                else if (UserID.Trim().StartsWith("UR"))
                {
                    dr = dtDoc.NewRow();
                    dr["ICON"] = "images\\WorkFlow\\user.png";
                    dr["ATTACHMENTNAME"] = UserName;
                    dr["FILENAMEPATH"] = UserName;
                    dr["ATTACHMENTID"] = UserID;
                    dr["SRNO"] = "";
                    dr["ISCHECKOUT"] = "";
                    dtDoc.Rows.Add(dr);
                }
                else if (UserID.Trim().StartsWith("GR"))
                {
                    dr = dtDoc.NewRow();
                    dr["ICON"] = "images\\WorkFlow\\group.png";
                    dr["ATTACHMENTNAME"] = UserName;
                    dr["FILENAMEPATH"] = UserName;
                    dr["ATTACHMENTID"] = UserID;
                    dr["SRNO"] = "";
                    dr["ISCHECKOUT"] = "";
                    dtDoc.Rows.Add(dr);
                }
                else if (UserID.Trim().StartsWith("PR"))
                {
                    dr = dtDoc.NewRow();
                    dr["ICON"] = "images\\WorkFlow\\list_users.png";
                    dr["ATTACHMENTNAME"] = UserName;
                    dr["FILENAMEPATH"] = UserName;
                    dr["ATTACHMENTID"] = UserID;
                    dr["SRNO"] = "";
                    dr["ISCHECKOUT"] = "";
                    dtDoc.Rows.Add(dr);
                }
                // DataTable.Dispose does not remove rows, so the table stored in ViewState keeps
                // its contents after the call below.
                ViewState["dtUser"] = dtDoc;
                dtDoc.Dispose();
            }
            catch (Exception ex)
            {
               Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Removes every row whose ATTACHMENTID exactly equals FileID. After each RemoveAt the
        /// index steps back, so the row that shifted into that slot is checked too: [A,B,B,C] with
        /// B gives [A,C]. The result is stored as ViewState["dtUser"].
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
                        i--;
                    }
                }
                ViewState["dtUser"] = dtDoc;
            }
            catch (Exception e)
            {
               Common.Error_Display(e);
            }
        }
        /// <summary>
        /// Same removal as RemoveUser, but the result is stored as ViewState["dtDoc"] for the
        /// folder list.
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
                ViewState["dtDoc"] = dtDoc;
            }
            catch (Exception ex)
            {
               Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Appends one row to ViewState["dtDoc"], creating the six-column table when none is
        /// stored. For IDs starting with FL, or with IconID "LC", the icon is
        /// images\Folder\{extension}.png when that file exists under the page path, so "report.pdf"
        /// gives pdf.png; otherwise it is IconID when given, or others.png. All other IDs use
        /// IconID, or 1.png when none is given.
        /// </summary>
        private void AddDocs(string Filename, string FFID, string IconID = null, bool NextDocsAttachenet=false)
        {
            try
            {
                DataTable dtDoc = new DataTable();
                if (ViewState["dtDoc"] == null)
                {
                    dtDoc.Columns.Add("ICON", System.Type.GetType("System.String"));
                    dtDoc.Columns.Add("ATTACHMENTNAME", System.Type.GetType("System.String"));
                    dtDoc.Columns.Add("FILENAMEPATH", System.Type.GetType("System.String"));
                    dtDoc.Columns.Add("ATTACHMENTID", System.Type.GetType("System.String"));
                    dtDoc.Columns.Add("SRNO", System.Type.GetType("System.String"));
                    dtDoc.Columns.Add("ISCHECKOUT", System.Type.GetType("System.String"));
                }
                else
                {
                    dtDoc = (DataTable)ViewState["dtDoc"];
                }
                DataRow dr;

                string filesIconId = null;
                if (FFID.Trim().StartsWith("FL") || IconID == "LC")
                {
                    filesIconId = System.IO.Path.GetExtension(Filename).Replace(".", "");
                    if (System.IO.File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + filesIconId + ".png")))
                    {
                        filesIconId = String.Format("images\\Folder\\{0}.png",filesIconId);
                    }
                    else
                    {
                        filesIconId = IconID != null ? IconID : String.Format("images\\Folder\\others.png");
                    }
                }
                else
                {
                    if (IconID != null)
                    {
                        filesIconId = IconID == null ? "images\\Folder\\1.png" : IconID;
                    }
                    else
                    {
                        filesIconId = "images\\Folder\\1.png";
                    }
                }

                // A leading main-node name plus backslash is removed, so the stored path starts
                // below that node.
                if (Filename.StartsWith(clsAppSetting.ApplicationSetting.strMainNodeName + "\\"))
                {
                    Filename = Filename.Substring(clsAppSetting.ApplicationSetting.strMainNodeName.Length + 1);
                }

                // ISCHECKOUT records the check-out state: "COM" when the item is checked out by
                // the current user, "CO" when it is checked out by someone else, and "" when it is
                // not checked out. ATTACHMENTNAME holds only the last segment of the path.
                using (ClsCheckInOut objCheckInOut = new ClsCheckInOut())
                {
                    if (objCheckInOut.IsCheckOut(FFID))
                    {
                        if (objCheckInOut.IsCheckoutByMe(FFID))
                        {
                            dr = dtDoc.NewRow();
                            dr["ICON"] = filesIconId;
                            dr["ATTACHMENTNAME"] = System.IO.Path.GetFileName(Filename);
                            dr["FILENAMEPATH"] = Filename;
                            dr["ATTACHMENTID"] = FFID;
                            dr["SRNO"] = "";
                            dr["ISCHECKOUT"] = "COM";
                            dtDoc.Rows.Add(dr);
                        }
                        else
                        {
                            dr = dtDoc.NewRow();
                            dr["ICON"] = filesIconId;
                            dr["ATTACHMENTNAME"] = System.IO.Path.GetFileName(Filename);
                            dr["FILENAMEPATH"] = Filename;
                            dr["ATTACHMENTID"] = FFID;
                            dr["SRNO"] = "";
                            dr["ISCHECKOUT"] = "CO";
                            dtDoc.Rows.Add(dr);
                        }
                    }
                    else
                    {
                        dr = dtDoc.NewRow();
                        dr["ICON"] = filesIconId;
                        dr["ATTACHMENTNAME"] = System.IO.Path.GetFileName(Filename);
                        dr["FILENAMEPATH"] = Filename;
                        dr["ATTACHMENTID"] = FFID;
                        dr["SRNO"] = "";
                        dr["ISCHECKOUT"] = "";
                        dtDoc.Rows.Add(dr);
                    }
                }
                ViewState["dtDoc"] = dtDoc;
                dtDoc.Dispose();
            }
            catch (Exception ex)
            {
               Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Page method that clears the workflow, step and transition objects, both grid lists and
        /// the step and transition mode keys, returning "T", or "F" on error. OPMODEWF and OPFROMWF
        /// are left in place.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string ClearSessions()
        {
            try
            {
                HttpContext.Current.Session["OBJWF"] = null;
                HttpContext.Current.Session["OBJSTEP"] = null;
                HttpContext.Current.Session["OBJTRANS"] = null;
                HttpContext.Current.Session["GridStepData"] = null;
                HttpContext.Current.Session["GridTransData"] = null;
                HttpContext.Current.Session["OPMODESTEP"] = null;
                HttpContext.Current.Session["OPMODETRANS"] = null;
                return "T";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "F";
            }
        }
        /// <summary>
        /// Returns "T" when the name is already taken. In edit mode a name equal, ignoring case, to
        /// the session workflow's WFName returns "F" without a query, so a workflow can keep its
        /// own name. Otherwise WFMASTER is counted for an upper-cased match against the trimmed
        /// name, written as an N'' Unicode literal. Errors also return "T", so a failure reads as a
        /// duplicate.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string IsDuplicateWorkflow(string WFName)
        {
            try
            {
                if (HttpContext.Current.Session["OPMODEWF"].ToString() == "E" && WFName.Trim().ToUpper(Common.getculture()) == ((JalraVex.MelranexWorkflow.Workflow)HttpContext.Current.Session["OBJWF"]).WFName.ToUpper(Common.getculture()))
                {
                    return "F";
                }
                DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                if (Convert.ToInt16(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM WFMASTER WHERE UPPER(WFNAME) = N'" + WFName.Trim().ToUpper().Replace("'","''") + "'", false)) > 0)
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                    return "T";
                }
                objDB.closeConnection();
                objDB.Dispose();
                return "F";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "T";
            }
        }
        /// <summary>
        /// Returns "T" as soon as any step's PARTICIPANTS contains WR0005 as a substring, and "F"
        /// otherwise. A step with null PARTICIPANTS or a missing session workflow throws into the
        /// catch, which also returns "F".
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string HasInitiatorUser()
        {
            try
            {
                foreach (JalraVex.MelranexWorkflow.WFSteps objStep in ((JalraVex.MelranexWorkflow.Workflow)HttpContext.Current.Session["OBJWF"]).Steps)
                {
                    if (objStep.PARTICIPANTS.Contains(@"WR0005"))
                    {
                        return "T";
                    }
                }
                return "F";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "F";
            }
        }
        /// <summary>
        /// Returns the session workflow's WFID. When Session["OBJWF"] is empty, the cast yields
        /// null, reading WFID throws, and the catch returns "-1".
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string GetWorkflowID()
        {
            try
            {
                return ((JalraVex.MelranexWorkflow.Workflow)HttpContext.Current.Session["OBJWF"]).WFID;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "-1";
            }
        }
    }
}
