/*
 * Edits one transition of a workflow step. The workflow, its steps and the transition being edited
 * are all kept in session state. The first request reads the query string and stores the mode and
 * origin in session. It fills the two dropdowns and, when editing, loads the stored transition
 * into the controls. Later postbacks are routed by the event argument: adding recipients, removing
 * a recipient, or saving. PerformSave copies the controls into the session transition, validates
 * it and puts it into the step's transition list. The page then sends script to the parent window.
 * Two static web methods answer AJAX checks from the same session objects.
 */
namespace EvlaVia
{
    using DBOperation;
    using DevExpress.Web;
    using JalraVex;
    using JalraVex.MelranexWorkflow;
    using System;
    using System.Configuration;
    using System.Data;
    using System.Linq;
    using System.Web;
    using System.Web.Script.Serialization;
    using System.Web.Services;
    using System.Web.UI;
    using System.Web.UI.HtmlControls;
    using System.Web.UI.WebControls;

    /// <summary>
    /// Page fields are rebuilt on every request, so anything needed across postbacks is kept in
    /// Session ("OBJTRANS", "OBJSTEP", "OPMODETRANS", "OPFROMTRANS") or in ViewState ("dtUser"),
    /// not in the fields below.
    /// </summary>
    public class WFNewTransition : System.Web.UI.Page
    {
        /// <summary>
        /// Starts as "-1" but is overwritten on the first request: null when TRANSID is absent,
        /// otherwise the trimmed value. On postbacks it is back to "-1" and is not read.
        /// </summary>
        protected string TransID = "-1";
        protected string OpMode;
        protected string OpFrom;
        protected JalraVex.MelranexWorkflow.WFStepTransitions objWFStepTrans;
        /// <summary>
        /// Only created on the first request in edit mode, to look up display names of notification
        /// recipients; the finally block in Page_Load closes it when it is set.
        /// </summary>
        private DBOperation.clsSQLDBOperation objDB;
        protected HtmlForm form1;
        protected ScriptManager ScriptManager1;
        protected UpdatePanel UpdateTab;
        protected HiddenField hdnMadatoryIndex;
        protected ASPxLabel ASPxLabel1;
        protected ASPxTextBox txtActionName;
        protected ASPxCheckBox chkCompletesWF;
        protected ASPxLabel lbl2;
        protected ASPxComboBox ddlMovesToStep;
        protected ASPxComboBox ddlNextWorkflow;
        protected HtmlImage img;
        protected ASPxCheckBox chkOnlyAssign;
        protected UpdatePanel UpdatePanel2;
        protected ASPxLabel ASPxLabel2;
        protected ctlWFActions dvTransAction;
        protected ASPxLabel ASPxLabel9;
        protected ASPxCheckBox chkSelectIndex;
        protected ASPxButton btnSetIndex;
        protected ASPxCheckBox chkReqComments;
        protected ASPxCheckBox chkReqPwd;
        protected ASPxCheckBox chkDigitallySign;
        protected ASPxButton btnConfigure;
        protected ASPxCheckBox chkPreventAttachment;
        protected UpdatePanel UpdatePanel1;
        protected ASPxLabel ASPxLabel8;
        protected ASPxRadioButton rdTransOccursWhen0;
        protected ASPxRadioButton rdTransOccursWhen1;
        protected ASPxRadioButton rdTransOccursWhen2;
        protected ASPxSpinEdit spinParticipantCount;
        protected ASPxLabel ASPxLabel6;
        protected UpdatePanel upTo;
        protected ASPxLabel ASPxLabel7;
        protected ASPxLabel ASPxLabel3;
        protected UCAttachment AttachTo;
        protected ASPxButton btnEmail;
        protected HiddenField hdnEmail;
        protected ASPxLabel ASPxLabel4;
        protected ASPxTextBox txtSubject;
        protected ASPxCheckBox chkAttachDoc;
        protected ASPxCheckBox chkExtIncludeWf;
        protected ASPxLabel ASPxLabel5;
        protected ASPxMemo txtMessage;
        protected UpdatePanel UpdatePanel3;
        protected ASPxLabel ASPxLabel24;
        protected ASPxButton btnSave;
        protected ASPxButton btnCancel;
        protected ASPxPopupControl GeneralWindowNoRefresh;
        protected PopupControlContentControl PopupControlContentControl3;
        protected ASPxPopupControl WinDocBrowser;
        protected PopupControlContentControl PopupControlContentControl5;

        /// <summary>
        /// Both the formatting culture and the resource culture come from the LNCulture app
        /// setting. Passing false ignores user overrides of that culture. This runs before
        /// Page_Load, so resource strings and ToUpper calls that use the culture see it.
        /// </summary>
        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // Runs on every request, first load and postback alike, before any session object
                // is read.
                EvlaVia.Common.CheckUserLogin(false);

                if (!this.IsPostBack)
                {
                    // MODE has no fallback. If it is missing, ToString throws and the outer catch
                    // reports the error. "N" means new; any other value takes the edit path below.
                    this.OpMode = this.Request["MODE"].ToString().Trim();
                    // An absent TRANSID becomes null. In edit mode the Find below then matches
                    // only a transition whose TRANSID is null.
                    this.TransID = (string.IsNullOrEmpty(this.Request["TRANSID"]) ? null : this.Request["TRANSID"].ToString().Trim());
                    this.OpFrom = (string.IsNullOrEmpty(this.Request["OPFROM"]) ? "N" : this.Request["OPFROM"].ToString().Trim());
                    string strCompletes = (string.IsNullOrEmpty(this.Request["COMPLETES"]) ? "N" : this.Request["COMPLETES"].ToString().Trim());
                    string strStepId = (string.IsNullOrEmpty(this.Request["STEPID"]) ? "" : this.Request["STEPID"].ToString().Trim());
                    // Mode and origin go into session because the save postback and the static web
                    // methods need them after these fields are reset.
                    Session["OPMODETRANS"] = this.OpMode;
                    Session["OPFROMTRANS"] = this.OpFrom;
                    // With origin "D", OBJSTEP is replaced by the step whose STEPID matches
                    // STEPID. This happens only if that step holds a transition with the requested
                    // TransID; otherwise OBJSTEP keeps whatever value it had.
                    if (OpFrom == "D")
                    {
                        foreach (WFSteps objStep in ((Workflow)Session["OBJWF"]).Steps)
                        {
                            if (objStep.STEPID == strStepId)
                            {
                                foreach (WFStepTransitions objTransitions in objStep.STEPTRANSITIONS)
                                {
                                    if (objTransitions.TRANSID == TransID)
                                    {
                                        Session["OBJSTEP"] = objStep;
                                        // Leaves the transition loop only. The outer break that
                                        // follows stops the step search after the first matching
                                        // STEPID, whether or not a transition matched.
                                        break;
                                    }
                                }
                                break;
                            }
                        }
                    }
                    // FillStep reads Session["OBJSTEP"], so this call must come after the step
                    // lookup above. FillStep binds ddlMovesToStep, and that must happen before its
                    // Value is set further down.
                    FillStep();
                    FillWF();
                    this.AttachTo.UserID = clsAppSetting.ApplicationSetting.UserID;
                    this.AttachTo.AllowDelete = true;
                    this.AttachTo.ShowLinkButton = true;
                    this.AttachTo.UserControlMode = UCAttachment.BrowseMode.Users;
                    this.AttachTo.ShowOnlyInitiator = false;
                    // A trigger value of null is not equal to "", so a workflow with a null folder
                    // or profile trigger counts as not triggered by the user.
                    if (((Workflow)Session["OBJWF"]).FolderTrigger == "" && ((Workflow)Session["OBJWF"]).ProfileTrigger == "")
                    {
                        this.AttachTo.IsTriggeredByUser = true;
                    }
                    else
                    {
                        this.AttachTo.IsTriggeredByUser = false;
                    }

                    string strCaption = "";
                    if (this.OpMode == "N")
                    {
                        objWFStepTrans = new JalraVex.MelranexWorkflow.WFStepTransitions();
                        Session["OBJTRANS"] = objWFStepTrans;
                        // With origin "D", both completion choices are fixed by the caller.
                        // COMPLETES=Y ticks the completes box. Otherwise the destination is the
                        // step in Session["OBJSTEP_DST"], preselected and locked. In both cases
                        // the completes box is locked.
                        if (OpFrom == "D")
                        {
                            if (strCompletes == "Y")
                            {
                                chkCompletesWF.Checked = true;
                            }
                            else
                            {
                                ddlMovesToStep.Value = ((WFSteps)Session["OBJSTEP_DST"]).STEPID;
                                ddlMovesToStep.ClientEnabled = false;
                            }
                            chkCompletesWF.ClientEnabled = false;
                        }
                        // A new transition starts with no mandatory index, so the block near the
                        // end leaves the index checkbox unticked and the button disabled.
                        this.hdnMadatoryIndex.Value = "";
                        strCaption = string.Format(Resources.Resource.CreateWF, string.Format(Resources.Resource.StepTransition, ((WFSteps)Session["OBJSTEP"]).STEPNAME));
                    }
                    else
                    {
                        objWFStepTrans = new JalraVex.MelranexWorkflow.WFStepTransitions();
                        // The transition is looked up by TransID in the current step's list. The
                        // result is stored in session, and PerformSave writes the edited values
                        // into it on save.
                        objWFStepTrans = ((WFSteps)Session["OBJSTEP"]).STEPTRANSITIONS.Find(m => m.TRANSID == this.TransID);
                        strCaption = string.Format(Resources.Resource.EditWF, string.Format(Resources.Resource.StepTransition, ((WFSteps)Session["OBJSTEP"]).STEPNAME));
                        Session["OBJTRANS"] = objWFStepTrans;

                        // The connection is opened only here, for name lookups of stored
                        // recipients. It is closed in the finally block even if a lookup throws.
                        objDB = new DBOperation.clsSQLDBOperation(EvlaVia.Common.GetConnStr());
                        objDB.OpenConnection();
                        txtActionName.Text = objWFStepTrans.ACTIONNAME;
                        chkCompletesWF.Checked = objWFStepTrans.COMPLETESWF;
                        ddlMovesToStep.Value = objWFStepTrans.MOVESTOSTEP;
                        ddlNextWorkflow.Value = objWFStepTrans.STARTNEXTWF;
                        hdnMadatoryIndex.Value = objWFStepTrans.MANDATORYINDEX;
                        // The destination dropdown can only be used when the transition does not
                        // complete the workflow.
                        ddlMovesToStep.ClientEnabled = !objWFStepTrans.COMPLETESWF;
                        // Completing the workflow swaps the destination dropdown for the
                        // next-workflow dropdown and changes the label to match. It also forces
                        // prevent-attachment on and locks it, and forces only-assign off and locks
                        // it. The other branch reverses each of these.
                        if (objWFStepTrans.COMPLETESWF)
                        {
                            chkPreventAttachment.Checked = true;
                            img.Attributes["class"] = "imgVisible";
                            chkPreventAttachment.ClientEnabled = false;
                            ddlMovesToStep.ClientVisible = false;
                            lbl2.Text = Resources.Resource.WFStartWorkflow;
                            ddlNextWorkflow.ClientVisible = true;
                            chkOnlyAssign.Checked = false;
                            chkOnlyAssign.ClientEnabled = false;
                        }
                        else
                        {
                            chkPreventAttachment.ClientEnabled = true;
                            chkPreventAttachment.Checked = false;
                            img.Attributes["class"] = "imgHidden";
                            ddlMovesToStep.ClientVisible = true;
                            lbl2.Text = Resources.Resource.WFMovesToStep;
                            ddlNextWorkflow.ClientVisible = false;
                            chkOnlyAssign.Checked = false;
                            chkOnlyAssign.ClientEnabled = true;
                        }
                        chkReqComments.Checked = objWFStepTrans.REQCOMMENTS;
                        // Clearing the table makes AddUsers build a fresh one, so the list holds
                        // only the recipients stored on this transition.
                        ViewState["dtUser"] = null;
                        string strName = "";
                        // ADDNOTIFYTO is a comma-separated list of IDs, and each prefix picks
                        // where the display name comes from. For example, "UR12,GR3" runs one
                        // USERMASTER lookup and one GROUPMASTER lookup, then adds two rows. An
                        // entry with another prefix leaves strName unchanged, and AddUsers adds no
                        // row for it.
                        if (objWFStepTrans.ADDNOTIFYTO != null && objWFStepTrans.ADDNOTIFYTO != "")
                        {
                            foreach (string strData in objWFStepTrans.ADDNOTIFYTO.Split(new string[] { "," }, StringSplitOptions.None).ToList())
                            {
                                if (strData.StartsWith("UR"))
                                {
                                    // Single quotes in the ID are doubled before it is placed
                                    // inside the SQL string literal.
                                    strName = (string)objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + strData.Replace("'", "''") + "'", false);
                                }
                                else if (strData.StartsWith("GR"))
                                {
                                    strName = (string)objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + strData.Replace("'", "''") + "'", false);
                                }
                                else if (strData.StartsWith("WR"))
                                {
                                    strName = EvlaVia.Common.GetWFUserGroupName(strData, -1);
                                }
                                else if (strData.StartsWith("PR"))
                                {
                                    strName = EvlaVia.Common.GetUserFromUserIndex(strData);
                                    // A PR entry whose name resolves to an empty string is
                                    // skipped, so it gets no row in the list.
                                    if (strName == "")
                                    {
                                        continue;
                                    }
                                }

                                AddUsers(strData, strName);
                            }

                            // The rebuilt recipient table is bound to the "to" attachment control,
                            // and its update panel is refreshed so the list is redrawn.
                            AttachTo.AssignDatasource = (DataTable)ViewState["dtUser"];
                            string itemList = AttachTo.GetItemList;
                            bool showWorkflowUser = AttachTo.ShowWorkflowUser;
                            bool isTriggeredByUser = AttachTo.IsTriggeredByUser;
                            bool showOnlyInitiator = AttachTo.ShowOnlyInitiator;
                            upTo.Update();
                        }
                        txtSubject.Text = objWFStepTrans.SUBJECT;
                        txtMessage.Text = objWFStepTrans.MESSAGE;
                        chkAttachDoc.Checked = objWFStepTrans.ATTACHWFDOC;
                        chkExtIncludeWf.Checked = objWFStepTrans.EXTINCLUDEWFDETAILS;
                        txtMessage.Text = objWFStepTrans.MESSAGE;
                        chkReqPwd.Checked = objWFStepTrans.REQPASSWORD;
                        chkPreventAttachment.Checked = objWFStepTrans.PREVENTATTACHDOC;
                        // Each of the three occurrence modes maps to one radio button. Any other
                        // stored value leaves all three unticked.
                        switch (objWFStepTrans.TRANSOCCURSWHEN)
                        {
                            case JalraVex.TransOccursWhen.All:
                                this.rdTransOccursWhen0.Checked = true;
                                break;
                            case JalraVex.TransOccursWhen.Any:
                                this.rdTransOccursWhen1.Checked = true;
                                break;
                            case JalraVex.TransOccursWhen.AnyNumber:
                                this.rdTransOccursWhen2.Checked = true;
                                break;
                        }
                        this.spinParticipantCount.Value = objWFStepTrans.PARTICIPANTCOUNT;
                        chkOnlyAssign.Checked = objWFStepTrans.ASSIGNTOPREVPARTICIPANT;
                        chkDigitallySign.Checked = objWFStepTrans.DIGITALLYSIGN;
                        btnConfigure.ClientEnabled = objWFStepTrans.DIGITALLYSIGN;
                        btnEmail.ToolTip = objWFStepTrans.ADDNOTIFYTONONMEMBER;
                        hdnEmail.Value = objWFStepTrans.ADDNOTIFYTONONMEMBER;
                        // The actions control is seeded from the session transition. SetFlag
                        // passes no second value. SetIndex passes the index IDs and the index
                        // values separately. Every other action passes the same stored value as
                        // both arguments.
                        dvTransAction.SetActionValue(ctlWFActions.ActionType.SetFlag, ((WFStepTransitions)Session["OBJTRANS"]).TRANSFLAGID, null);
                        dvTransAction.SetActionValue(ctlWFActions.ActionType.CopyFile, ((WFStepTransitions)Session["OBJTRANS"]).TRANSCOPYLOC, ((WFStepTransitions)Session["OBJTRANS"]).TRANSCOPYLOC);
                        dvTransAction.SetActionValue(ctlWFActions.ActionType.MoveFile, ((WFStepTransitions)Session["OBJTRANS"]).TRANSMOVELOC, ((WFStepTransitions)Session["OBJTRANS"]).TRANSMOVELOC);
                        dvTransAction.SetActionValue(ctlWFActions.ActionType.SetExportTo, ((WFStepTransitions)Session["OBJTRANS"]).TRANSEXPORT, ((WFStepTransitions)Session["OBJTRANS"]).TRANSEXPORT);
                        dvTransAction.SetActionValue(ctlWFActions.ActionType.SetDocNotes, ((WFStepTransitions)Session["OBJTRANS"]).TRANSDOCNOTES, ((WFStepTransitions)Session["OBJTRANS"]).TRANSDOCNOTES);
                        dvTransAction.SetActionValue(ctlWFActions.ActionType.SetDescription, ((WFStepTransitions)Session["OBJTRANS"]).TransDesc, ((WFStepTransitions)Session["OBJTRANS"]).TransDesc);
                        dvTransAction.SetActionValue(ctlWFActions.ActionType.SetIndex, ((WFStepTransitions)Session["OBJTRANS"]).TRANSINDEXIDS, ((WFStepTransitions)Session["OBJTRANS"]).TRANSINDEXVALUES);
                        dvTransAction.SetActionValue(ctlWFActions.ActionType.SetSection, ((WFStepTransitions)Session["OBJTRANS"]).TransSectionID, ((WFStepTransitions)Session["OBJTRANS"]).TransSectionID);
                        dvTransAction.SetActionValue(ctlWFActions.ActionType.SetSecurity, ((WFStepTransitions)Session["OBJTRANS"]).TransSecTempID, ((WFStepTransitions)Session["OBJTRANS"]).TransSecTempID);
                        dvTransAction.SetActionValue(ctlWFActions.ActionType.SetLink, ((WFStepTransitions)Session["OBJTRANS"]).TransLinkLoc, ((WFStepTransitions)Session["OBJTRANS"]).TransLinkLoc);
                        dvTransAction.SetActionValue(ctlWFActions.ActionType.SetRelation, ((WFStepTransitions)Session["OBJTRANS"]).TransRelateTo, ((WFStepTransitions)Session["OBJTRANS"]).TransRelateTo);
                        dvTransAction.SetActionValue(ctlWFActions.ActionType.RenameFile, ((WFStepTransitions)Session["OBJTRANS"]).TransRenameFile, ((WFStepTransitions)Session["OBJTRANS"]).TransRenameFile);
                        dvTransAction.SetActionValue(ctlWFActions.ActionType.EmailTemplate, ((WFStepTransitions)Session["OBJTRANS"]).TransEmailTemplate, ((WFStepTransitions)Session["OBJTRANS"]).TransEmailTemplate);
                        dvTransAction.SetActionValue(ctlWFActions.ActionType.ConvertToPdf, ((WFStepTransitions)Session["OBJTRANS"]).TRANSCONVERTTOPDF, ((WFStepTransitions)Session["OBJTRANS"]).TRANSCONVERTTOPDF);
                    }
                    // The mandatory index state is derived from the hidden field. An empty value
                    // unticks the checkbox and disables the button; any text ticks it and enables
                    // the button.
                    if (this.hdnMadatoryIndex.Value == "")
                    {
                        this.chkSelectIndex.Checked = false;
                        this.btnSetIndex.ClientEnabled = false;
                    }
                    else
                    {
                        this.chkSelectIndex.Checked = true;
                        this.btnSetIndex.ClientEnabled = true;
                    }
                    // Sets the header of the parent popup to "create" or "edit" plus the step
                    // name. JavaScriptStringEncode escapes the caption so it cannot break out of
                    // the single-quoted script literal.
                    ScriptManager.RegisterClientScriptBlock(this, base.GetType(), "alert", "window.parent._GeneralWindowWFNewStep.SetHeaderText('" + HttpUtility.JavaScriptStringEncode(strCaption) + "');", true);
                }
                else
                {
                    // postEventArgumentID is the page's __EVENTARGUMENT key. The argument is
                    // matched by substring, in this order: AddUser, RemoveItem, SAVETRANS. The
                    // first match wins.
                    if (Request[postEventArgumentID].Contains("AddUser"))
                    {
                        // The table is rebuilt from only the entries in this postback. Entries
                        // that were in the list before are not carried over.
                        ViewState["dtUser"] = null;

                        // Expected format is "AddUser::ids::names::types::target", split on "::",
                        // with comma-separated IDs and names matched by position. For example,
                        // "AddUser::UR1,GR2::Name1,Name2::U,G::TO" calls AddUsers("UR1","Name1")
                        // and then AddUsers("GR2","Name2"). There must be at least as many names
                        // as IDs, or the indexing throws.
                        string[] strIDs = this.Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[1].Split(',');
                        string[] strNames = this.Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[2].Split(',');
                        string[] strTypes = this.Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[3].Split(',');
                        string strBeginype = this.Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[4];

                        for (int i = 0; i < strIDs.Length; i++)
                        {
                            AddUsers(strIDs[i].Trim(), strNames[i].Trim());
                        }

                        // Only the "TO" target is bound to a control. For any other target the
                        // table is built in ViewState but not shown.
                        if (strBeginype == "TO")
                        {
                            AttachTo.AssignDatasource = (DataTable)ViewState["dtUser"];
                            string itemList = AttachTo.GetItemList;
                            bool showWorkflowUser = AttachTo.ShowWorkflowUser;
                            bool isTriggeredByUser = AttachTo.IsTriggeredByUser;
                            bool showOnlyInitiator = AttachTo.ShowOnlyInitiator;
                            upTo.Update();
                        }
                    }
                    else if (Request[postEventArgumentID].Contains("RemoveItem"))
                    {
                        // Both tables are cleared. The recipient table is then rebuilt by
                        // RemoveUser from the control's current item source.
                        ViewState["dtDoc"] = null;
                        ViewState["dtUser"] = null;

                        // Expected format is "RemoveItem##target##id". For example,
                        // "RemoveItem##TO##GR2" removes every row whose ATTACHMENTID is GR2 from
                        // the "to" list.
                        string strMode = (Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None)[1]);
                        string strFileID = (Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None)[2]);

                        if (strMode.ToString() == "TO")
                        {
                            DataTable dtData = AttachTo.getItemSource;
                            RemoveUser(strFileID, dtData);
                            AttachTo.AssignDatasource = (DataTable)ViewState["dtUser"];
                            string itemList = AttachTo.GetItemList;
                            bool showWorkflowUser = AttachTo.ShowWorkflowUser;
                            bool isTriggeredByUser = AttachTo.IsTriggeredByUser;
                            bool showOnlyInitiator = AttachTo.ShowOnlyInitiator;
                            upTo.Update();
                        }
                    }
                    else if (Request[postEventArgumentID].Contains("SAVETRANS"))
                    {
                        // A subject and a message are required only when at least one recipient is
                        // listed. Each failure shows an alert and returns before anything is
                        // saved.
                        if (this.AttachTo.ItemCount > 0)
                        {
                            if (this.txtSubject.Text.Trim() == "")
                            {
                                ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + Resources.messages.SW20 + "\");", true);
                                return;
                            }
                            if (this.txtMessage.Text.Trim() == "")
                            {
                                ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + Resources.messages.SW21 + "\");", true);
                                return;
                            }
                        }
                        // Copy, move and link actions are compared for equality with the
                        // LocationDeleted text. Any one of them blocks the save with the same
                        // alert.
                        if (this.dvTransAction.GetActionValue(ctlWFActions.ActionType.CopyFile)[0] == Resources.Resource.LocationDeleted)
                        {
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + Resources.messages.SW32 + "\");", true);
                            return;
                        }
                        if (this.dvTransAction.GetActionValue(ctlWFActions.ActionType.MoveFile)[0] == Resources.Resource.LocationDeleted)
                        {
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + Resources.messages.SW32 + "\");", true);
                            return;
                        }
                        if (this.dvTransAction.GetActionValue(ctlWFActions.ActionType.SetLink)[0] == Resources.Resource.LocationDeleted)
                        {
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + Resources.messages.SW32 + "\");", true);
                            return;
                        }
                        // The relation value is matched by substring rather than equality, so the
                        // LocationDeleted text anywhere inside it blocks the save.
                        if (this.dvTransAction.GetActionValue(ctlWFActions.ActionType.SetRelation)[0].Contains(Resources.Resource.LocationDeleted))
                        {
                            ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + Resources.messages.SW32 + "\");", true);
                            return;
                        }
                        // PerformSave shows its own alerts on failure. Nothing is sent to the
                        // parent unless it returns true.
                        if (PerformSave())
                        {
                            if (Session["OPFROMTRANS"].ToString() == "D")
                            {
                                //The objects in the session are not deep copied,we must be serializing to store it in a var. We cannot create pass it just as is since its .Net.
                                JavaScriptSerializer ser = new JavaScriptSerializer();
                                // The transition is serialized to JSON so the parent page receives
                                // a plain object literal. The parent calls CreateLink for a new
                                // transition and RefreshTransition for an edited one.
                                var jsonObj = ser.Serialize((WFStepTransitions)Session["OBJTRANS"]);
                                if (Session["OPMODETRANS"].ToString() == "N")
                                {
                                    ScriptManager.RegisterClientScriptBlock(this, base.GetType(), "", "parent._GeneralWindowWFNewStep.Hide(); parent.CreateLink(" + jsonObj + ");", true);
                                }
                                else
                                {
                                    ScriptManager.RegisterClientScriptBlock(this, base.GetType(), "", "parent._GeneralWindowWFNewStep.Hide(); parent.RefreshTransition(" + jsonObj + ");", true);
                                }
                            }
                            else
                            {
                                // Outside origin "D", the page calls CloseTransPage with 'T'.
                                ScriptManager.RegisterClientScriptBlock(this, base.GetType(), "", "CloseTransPage('T');", true);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Every exception in the load or postback paths ends here, and the finally block
                // below still runs.
                EvlaVia.Common.Error_Display(ex);
            }
            finally
            {
                // The process window is hidden on every request, even after an error or an early
                // return. objDB is set only on a first-load edit; on postbacks it is null.
                ScriptManager.RegisterClientScriptBlock(this, base.GetType(), "HideProcessWindow", "HideProcessWindow();", true);
                if (objDB != null)
                {
                    objDB.closeConnection();
                }
            }
        }

        /// <summary>
        /// Copies every control into Session["OBJTRANS"] and checks the occurrence settings against
        /// the step. On success it adds the transition to Session["OBJSTEP"].STEPTRANSITIONS or
        /// replaces it there. Returns false after an alert or a caught exception. On a failed
        /// check, only the occurrence mode and the participant count are rolled back; other fields
        /// keep the values just copied.
        /// </summary>
        private bool PerformSave()
        {
            try
            {
                ((WFStepTransitions)Session["OBJTRANS"]).STEPID = ((WFSteps)Session["OBJSTEP"]).STEPID;
                ((WFStepTransitions)Session["OBJTRANS"]).ACTIONNAME = this.txtActionName.Text.Trim();
                ((WFStepTransitions)Session["OBJTRANS"]).COMPLETESWF = this.chkCompletesWF.Checked;

                #region WF Liberty
                // A completing transition has no destination step. NEXTSTEP gets the CompletesWF
                // resource text, and an empty next-workflow choice (the blank first row from
                // FillWF) is stored as null. A moving transition takes the selected step ID and
                // name and clears the next workflow. A null step selection throws, and the catch
                // makes the method return false.
                if (chkCompletesWF.Checked)
                {
                    ((WFStepTransitions)Session["OBJTRANS"]).MOVESTOSTEP = null;
                    ((WFStepTransitions)Session["OBJTRANS"]).NEXTSTEP = Resources.Resource.CompletesWF;
                    if (ddlNextWorkflow.Value == null || ddlNextWorkflow.Value.ToString() == "")
                    {
                        ((WFStepTransitions)Session["OBJTRANS"]).STARTNEXTWF = null;
                    }
                    else
                    {
                        ((WFStepTransitions)Session["OBJTRANS"]).STARTNEXTWF = ddlNextWorkflow.Value.ToString();
                    }
                }
                else
                {
                    ((WFStepTransitions)Session["OBJTRANS"]).MOVESTOSTEP = ddlMovesToStep.Value.ToString();
                    ((WFStepTransitions)Session["OBJTRANS"]).NEXTSTEP = ddlMovesToStep.Text;
                    ((WFStepTransitions)Session["OBJTRANS"]).STARTNEXTWF = null;
                }
                #endregion

                ((WFStepTransitions)Session["OBJTRANS"]).MANDATORYINDEX = this.hdnMadatoryIndex.Value;
                ((WFStepTransitions)Session["OBJTRANS"]).ADDNOTIFYTONONMEMBER = this.hdnEmail.Value;
                ((WFStepTransitions)Session["OBJTRANS"]).ADDNOTIFYTO = this.AttachTo.GetItemList;
                ((WFStepTransitions)Session["OBJTRANS"]).SUBJECT = this.txtSubject.Text.Trim();
                ((WFStepTransitions)Session["OBJTRANS"]).MESSAGE = this.txtMessage.Text.Trim();
                ((WFStepTransitions)Session["OBJTRANS"]).ATTACHWFDOC = this.chkAttachDoc.Checked;
                ((WFStepTransitions)Session["OBJTRANS"]).EXTINCLUDEWFDETAILS = this.chkExtIncludeWf.Checked;
                ((WFStepTransitions)Session["OBJTRANS"]).REQPASSWORD = this.chkReqPwd.Checked;
                ((WFStepTransitions)Session["OBJTRANS"]).PREVENTATTACHDOC = this.chkPreventAttachment.Checked;
                ((WFStepTransitions)Session["OBJTRANS"]).RELATEATTACHEDDOC = true;
                ((WFStepTransitions)Session["OBJTRANS"]).REQCOMMENTS = this.chkReqComments.Checked;

                // Snapshot of the previous occurrence mode, taken before the radio buttons
                // overwrite it. The restore branches below treat 0, 1 and 2 as All, Any and
                // AnyNumber.
                short opnCmnt = Convert.ToInt16(((WFStepTransitions)Session["OBJTRANS"]).TRANSOCCURSWHEN);
                if (this.rdTransOccursWhen0.Checked)
                {
                    ((WFStepTransitions)Session["OBJTRANS"]).TRANSOCCURSWHEN = JalraVex.TransOccursWhen.All;
                }
                else if (this.rdTransOccursWhen1.Checked)
                {
                    ((WFStepTransitions)Session["OBJTRANS"]).TRANSOCCURSWHEN = JalraVex.TransOccursWhen.Any;
                }
                else if (this.rdTransOccursWhen2.Checked)
                {
                    ((WFStepTransitions)Session["OBJTRANS"]).TRANSOCCURSWHEN = JalraVex.TransOccursWhen.AnyNumber;
                }
                // Snapshot of the previous participant count, restored to both the spin editor and
                // the transition if a check fails.
                short pType = ((WFStepTransitions)Session["OBJTRANS"]).PARTICIPANTCOUNT;
                ((WFStepTransitions)Session["OBJTRANS"]).PARTICIPANTCOUNT = Convert.ToInt16(this.spinParticipantCount.Value);
                ((WFStepTransitions)Session["OBJTRANS"]).ASSIGNTOPREVPARTICIPANT = chkOnlyAssign.Checked;
                ((WFStepTransitions)Session["OBJTRANS"]).DIGITALLYSIGN = this.chkDigitallySign.Checked;
                // An unsigned transition has no signature placement, so location and visibility
                // are reset.
                if (!chkDigitallySign.Checked)
                {
                    ((WFStepTransitions)Session["OBJTRANS"]).SIGNATURELOCATION = SignatureLocation.None;
                    ((WFStepTransitions)Session["OBJTRANS"]).SIGNATUREVISIBILITY = false;
                }
                // An empty security selection is stored as null rather than an empty string.
                if (dvTransAction.GetActionValue(ctlWFActions.ActionType.SetSecurity)[0] == "")
                {
                    ((WFStepTransitions)Session["OBJTRANS"]).TransSecTempID = null;
                }
                else
                {
                    ((WFStepTransitions)Session["OBJTRANS"]).TransSecTempID = dvTransAction.GetActionValue(ctlWFActions.ActionType.SetSecurity)[0];
                }

                //Editing a workflow containing "Set Flag to" must keep the "Set Flag to" setting
                if (dvTransAction.GetActionValue(ctlWFActions.ActionType.SetFlag)[0] == "")
                {
                    ((WFStepTransitions)Session["OBJTRANS"]).TRANSFLAGID = 0;
                }
                else
                {
                    ((WFStepTransitions)Session["OBJTRANS"]).TRANSFLAGID = Convert.ToInt16(dvTransAction.GetActionValue(ctlWFActions.ActionType.SetFlag)[0]);
                }

                // Element 0 of the SetIndex value holds the index IDs and element 1 holds the
                // values. Both become null together when no index is set.
                if (dvTransAction.GetActionValue(ctlWFActions.ActionType.SetIndex)[0] == "")
                {
                    ((WFStepTransitions)Session["OBJTRANS"]).TRANSINDEXIDS = null;
                    ((WFStepTransitions)Session["OBJTRANS"]).TRANSINDEXVALUES = null;
                }
                else
                {
                    ((WFStepTransitions)Session["OBJTRANS"]).TRANSINDEXIDS = dvTransAction.GetActionValue(ctlWFActions.ActionType.SetIndex)[0];
                    ((WFStepTransitions)Session["OBJTRANS"]).TRANSINDEXVALUES = dvTransAction.GetActionValue(ctlWFActions.ActionType.SetIndex)[1];
                }


                ((WFStepTransitions)Session["OBJTRANS"]).TRANSCOPYLOC = dvTransAction.GetActionValue(ctlWFActions.ActionType.CopyFile)[0];
                ((WFStepTransitions)Session["OBJTRANS"]).TRANSMOVELOC = dvTransAction.GetActionValue(ctlWFActions.ActionType.MoveFile)[0];
                ((WFStepTransitions)Session["OBJTRANS"]).TRANSEXPORT = dvTransAction.GetActionValue(ctlWFActions.ActionType.SetExportTo)[0];
                ((WFStepTransitions)Session["OBJTRANS"]).TRANSDOCNOTES = dvTransAction.GetActionValue(ctlWFActions.ActionType.SetDocNotes)[0];
                ((WFStepTransitions)Session["OBJTRANS"]).TransDesc = dvTransAction.GetActionValue(ctlWFActions.ActionType.SetDescription)[0];
                ((WFStepTransitions)Session["OBJTRANS"]).TransLinkLoc = dvTransAction.GetActionValue(ctlWFActions.ActionType.SetLink)[0];
                ((WFStepTransitions)Session["OBJTRANS"]).TransRelateTo = dvTransAction.GetActionValue(ctlWFActions.ActionType.SetRelation)[0];
                ((WFStepTransitions)Session["OBJTRANS"]).TransSectionID = dvTransAction.GetActionValue(ctlWFActions.ActionType.SetSection)[0];
                ((WFStepTransitions)Session["OBJTRANS"]).TRANSCONVERTTOPDF = Convert.ToBoolean(dvTransAction.GetActionValue(ctlWFActions.ActionType.ConvertToPdf)[0]);

                // An empty email template is stored as null; the rename value below is stored as
                // given.
                if (dvTransAction.GetActionValue(ctlWFActions.ActionType.EmailTemplate)[0] == "")
                {
                    ((WFStepTransitions)Session["OBJTRANS"]).TransEmailTemplate = null;
                }
                else
                {
                    ((WFStepTransitions)Session["OBJTRANS"]).TransEmailTemplate = dvTransAction.GetActionValue(ctlWFActions.ActionType.EmailTemplate)[0];
                }
                ((WFStepTransitions)Session["OBJTRANS"]).TransRenameFile = dvTransAction.GetActionValue(ctlWFActions.ActionType.RenameFile)[0];

                // In AnyNumber mode the participant count is validated against the step. On
                // failure, the previous mode and count are put back in both the controls and the
                // session transition before the alert.
                if (this.rdTransOccursWhen2.Checked)
                {
                    WFSteps objTempStep = ((WFSteps)Session["OBJSTEP"]);
                    if (((WFStepTransitions)Session["OBJTRANS"]).ValidateParticipantCount(ref objTempStep) == false)
                    {
                        this.spinParticipantCount.Focus();

                        if (opnCmnt == 0)
                        {
                            this.rdTransOccursWhen0.Checked = true;
                        }
                        else if (opnCmnt == 1)
                        {
                            this.rdTransOccursWhen1.Checked = true;
                        }
                        else if (opnCmnt == 2)
                        {
                            this.rdTransOccursWhen2.Checked = true;
                        }

                        if (opnCmnt == 0)
                        {
                            ((WFStepTransitions)Session["OBJTRANS"]).TRANSOCCURSWHEN = JalraVex.TransOccursWhen.All;
                        }
                        else if (opnCmnt == 1)
                        {
                            ((WFStepTransitions)Session["OBJTRANS"]).TRANSOCCURSWHEN = JalraVex.TransOccursWhen.Any;
                        }
                        else if (opnCmnt == 2)
                        {
                            ((WFStepTransitions)Session["OBJTRANS"]).TRANSOCCURSWHEN = JalraVex.TransOccursWhen.AnyNumber;
                        }
                        this.spinParticipantCount.Value = pType;
                        ((WFStepTransitions)Session["OBJTRANS"]).PARTICIPANTCOUNT = pType;

                        ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + Resources.messages.SW25 + "\");", true);
                        return false;
                    }
                }

                // Other modes are validated with ValidateTransOccur. Only OPMODETRANS "E" passes
                // Edit; any other value, including "N", passes Add.
                if (!this.rdTransOccursWhen2.Checked)
                {
                    WFSteps objTempStep = ((WFSteps)Session["OBJSTEP"]);
                    if (((WFStepTransitions)Session["OBJTRANS"]).ValidateTransOccur(ref objTempStep, (Session["OPMODETRANS"].ToString() == "E") ? WFStepTransitions.OpenMode.Edit : WFStepTransitions.OpenMode.Add) == false)
                    {
                        string strWhen = "";
                        // The alert names the rule that failed. All uses the all-participants
                        // text. Otherwise the text includes the current spin value; for example, a
                        // value of 2 is formatted into WF_AnyXParticipants.
                        if (((WFStepTransitions)Session["OBJTRANS"]).TRANSOCCURSWHEN == JalraVex.TransOccursWhen.All)
                        {
                            strWhen = Resources.Resource.WF_AllParticipant;
                        }
                        else
                        {
                            strWhen = string.Format(Resources.Resource.WF_AnyXParticipants, this.spinParticipantCount.Value);
                        }

                        ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + string.Format(Resources.messages.SW22, strWhen) + "\");", true);

                        this.spinParticipantCount.Focus();
                        if (opnCmnt == 0)
                        {
                            this.rdTransOccursWhen0.Checked = true;
                        }
                        else if (opnCmnt == 1)
                        {
                            this.rdTransOccursWhen1.Checked = true;
                        }
                        else if (opnCmnt == 2)
                        {
                            this.rdTransOccursWhen2.Checked = true;
                        }

                        if (opnCmnt == 0)
                        {
                            ((WFStepTransitions)Session["OBJTRANS"]).TRANSOCCURSWHEN = JalraVex.TransOccursWhen.All;
                        }
                        else if (opnCmnt == 1)
                        {
                            ((WFStepTransitions)Session["OBJTRANS"]).TRANSOCCURSWHEN = JalraVex.TransOccursWhen.Any;
                        }
                        else if (opnCmnt == 2)
                        {
                            ((WFStepTransitions)Session["OBJTRANS"]).TRANSOCCURSWHEN = JalraVex.TransOccursWhen.AnyNumber;
                        }
                        this.spinParticipantCount.Value = pType;
                        ((WFStepTransitions)Session["OBJTRANS"]).PARTICIPANTCOUNT = pType;
                        return false;
                    }
                }
                // A new transition gets an ID from GetMaxTransitionID, type "N", and an order
                // number one past the current count. For example, 3 existing transitions give
                // ORDERNO 4. It is then appended to the step.
                if (Session["OPMODETRANS"].ToString() == "N")
                {
                    ((WFStepTransitions)Session["OBJTRANS"]).TRANSID = ((WFStepTransitions)Session["OBJTRANS"]).GetMaxTransitionID();
                    ((WFStepTransitions)Session["OBJTRANS"]).TRANSTYPE = "N";
                    ((WFStepTransitions)Session["OBJTRANS"]).ORDERNO = Convert.ToInt16(((WFSteps)Session["OBJSTEP"]).STEPTRANSITIONS.Count + 1);
                    ((WFSteps)Session["OBJSTEP"]).STEPTRANSITIONS.Add((WFStepTransitions)Session["OBJTRANS"]);
                }
                else
                {
                    // Type "X" becomes "E" when edited; other types are kept. The old entry is
                    // removed by TRANSID and the edited one appended, so it moves to the end of
                    // the list while its ORDERNO stays the same.
                    if (((WFStepTransitions)Session["OBJTRANS"]).TRANSTYPE == "X")
                    {
                        ((WFStepTransitions)Session["OBJTRANS"]).TRANSTYPE = "E";
                    }
                    ((WFSteps)Session["OBJSTEP"]).STEPTRANSITIONS.Remove(((WFSteps)Session["OBJSTEP"]).STEPTRANSITIONS.Find(m => m.TRANSID == ((WFStepTransitions)Session["OBJTRANS"]).TRANSID));
                    ((WFSteps)Session["OBJSTEP"]).STEPTRANSITIONS.Add((WFStepTransitions)Session["OBJTRANS"]);
                }

                return true;
            }
            catch (Exception ex)
            {
                EvlaVia.Common.Error_Display(ex);
                return false;
            }
        }

        /// <summary>
        /// Hooked to the update panels' Unload event; passes each panel and the page to the shared
        /// registration helper.
        /// </summary>
        protected void UP_Unload(object sender, EventArgs e)
        {
            EvlaVia.Common.RegisterUpdatePanel((UpdatePanel)sender, this.Page);
        }

        /// <summary>
        /// Checks if the transition name exists for the step in the cached Object
        /// This is used for ajax validation of the Transition name.
        /// </summary>
        /// <param name="ActionName"></param>
        /// <returns></returns> 
        [WebMethod(EnableSession = true)]
        public static string IsDuplicateTransition(string ActionName)
        {
            // Returns "T" for a duplicate name and "F" otherwise. Comparison is case-insensitive,
            // upper-casing with the application culture. The posted name is trimmed; stored names
            // are not.
            try
            {
                //In case the action name is same as the one that is being edited we don't need to check for duplicate
                if (HttpContext.Current.Session["OPMODETRANS"].ToString() == "E" && ActionName.Trim().ToUpper(EvlaVia.Common.getculture()) == ((WFStepTransitions)HttpContext.Current.Session["OBJTRANS"]).ACTIONNAME.ToUpper(EvlaVia.Common.getculture()))
                {
                    // In edit mode, a name equal to the transition's own current name is not a
                    // duplicate, because that name already sits in the step's list.
                    return "F";
                }
                if (((WFSteps)HttpContext.Current.Session["OBJSTEP"]).STEPTRANSITIONS.Find(m => m.ACTIONNAME.ToUpper(EvlaVia.Common.getculture()) == ActionName.Trim().ToUpper(EvlaVia.Common.getculture())) == null)
                {
                    return "F";
                }
                else
                {
                    return "T";
                }
            }
            catch (Exception ex)
            {
                EvlaVia.Common.Error_Display(ex);
                // Any exception reports the name as a duplicate ("T"), so a failed check does not
                // pass the name.
                return "T";
            }
        }

        /// <summary>
        /// Appends one row to the recipient table in ViewState["dtUser"], creating the table first
        /// if it is null. The six string columns follow the layout the attachment control binds to.
        /// ID and name fill ATTACHMENTID and both name columns. An ID without a UR, GR, WR or PR
        /// prefix adds no row, but the table is still stored.
        /// </summary>
        private void AddUsers(string UserID, string UserName)
        {
            try
            {
                DataTable dtCurrent = new DataTable();

                if (ViewState["dtUser"] == null)
                {
                    dtCurrent.Columns.Add("ICON", Type.GetType("System.String"));
                    dtCurrent.Columns.Add("ATTACHMENTNAME", Type.GetType("System.String"));
                    dtCurrent.Columns.Add("FILENAMEPATH", Type.GetType("System.String"));
                    dtCurrent.Columns.Add("ATTACHMENTID", Type.GetType("System.String"));
                    dtCurrent.Columns.Add("SRNO", Type.GetType("System.String"));
                    dtCurrent.Columns.Add("ISCHECKOUT", Type.GetType("System.String"));
                }
                else
                {
                    dtCurrent = (DataTable)ViewState["dtUser"];
                }

                if (UserID.Trim().StartsWith("WR"))
                {
                    DataRow dr = dtCurrent.NewRow();
                    // Two specific WR IDs get their own icons; every other WR ID gets the generic
                    // icon.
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
                    dtCurrent.Rows.Add(dr);
                }
                else if (UserID.Trim().StartsWith("UR"))
                {
                    DataRow dr = dtCurrent.NewRow();
                    dr["ICON"] = "images\\WorkFlow\\user.png";
                    dr["ATTACHMENTNAME"] = UserName;
                    dr["FILENAMEPATH"] = UserName;
                    dr["ATTACHMENTID"] = UserID;
                    dr["SRNO"] = "";
                    dr["ISCHECKOUT"] = "";
                    dtCurrent.Rows.Add(dr);
                }
                else if (UserID.Trim().StartsWith("GR"))
                {
                    DataRow dr = dtCurrent.NewRow();
                    dr["ICON"] = "images\\WorkFlow\\group.png";
                    dr["ATTACHMENTNAME"] = UserName;
                    dr["FILENAMEPATH"] = UserName;
                    dr["ATTACHMENTID"] = UserID;
                    dr["SRNO"] = "";
                    dr["ISCHECKOUT"] = "";
                    dtCurrent.Rows.Add(dr);
                }
                else if (UserID.Trim().StartsWith("PR"))
                {
                    DataRow dr = dtCurrent.NewRow();
                    dr["ICON"] = "images\\WorkFlow\\list_users.png";
                    dr["ATTACHMENTNAME"] = UserName;
                    dr["FILENAMEPATH"] = UserName;
                    dr["ATTACHMENTID"] = UserID;
                    dr["SRNO"] = "";
                    dr["ISCHECKOUT"] = "";
                    dtCurrent.Rows.Add(dr);
                }

                ViewState["dtUser"] = dtCurrent;
            }
            catch (Exception ex)
            {
                EvlaVia.Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Remove file from Datatable
        /// </summary>
        /// <param name="FileID"></param>
        /// <param name="dtDoc"></param>
        private void RemoveUser(string FileID, DataTable dtDoc)
        {
            try
            {
                // Removes every row whose ATTACHMENTID matches, not just the first. The index
                // steps back after each removal so the row that moves into slot i is checked too.
                // For example, with rows A,B,B and ID B, removal at i=1 is followed by another
                // check at i=1, which now holds the last B.
                for (int i = 0; i < dtDoc.Rows.Count; i++)
                {
                    if (dtDoc.Rows[i]["ATTACHMENTID"].ToString() == FileID)
                    {
                        dtDoc.Rows.RemoveAt(i);
                        i--;
                    }
                }

                // The control's own source table, after removal, becomes the recipient table that
                // the caller rebinds.
                ViewState["dtUser"] = dtDoc;
            }
            catch (Exception ex)
            {
                EvlaVia.Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Lists every step of the workflow except the current one, so a transition can never point
        /// back to its own step. The bound table is also kept in ViewState.
        /// </summary>
        private void FillStep()
        {
            try
            {
                DataTable dt = new DataTable();
                dt.Columns.Add("STEPID");
                dt.Columns.Add("STEPNAME");
                foreach (WFSteps objStep in ((Workflow)Session["OBJWF"]).Steps)
                {
                    if (objStep.STEPID != ((WFSteps)Session["OBJSTEP"]).STEPID)
                    {
                        DataRow dr = dt.NewRow();
                        dr["STEPID"] = objStep.STEPID;
                        dr["STEPNAME"] = objStep.STEPNAME;
                        dt.Rows.Add(dr);
                    }
                }

                ddlMovesToStep.TextField = "STEPNAME";
                ddlMovesToStep.ValueField = "STEPID";
                ddlMovesToStep.DataSource = dt;
                ViewState["ddlMovesToStep"] = ddlMovesToStep.DataSource;
                ddlMovesToStep.DataBind();
            }
            catch (Exception ex)
            {
                EvlaVia.Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Asks the workflow whether participants who acted on the current step relate to the
        /// target step, built from the posted step ID. Returns "T" or "F"; any exception returns
        /// "F".
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string ActedParticipated(string movestostepid)
        {
            try
            {
                if (((Workflow)HttpContext.Current.Session["OBJWF"]).ActedParticipated(((WFSteps)HttpContext.Current.Session["OBJSTEP"]), new WFSteps(movestostepid)) == false)
                {
                    return "F";
                }
                else
                {
                    return "T";
                }
            }
            catch (Exception ex)
            {
                EvlaVia.Common.Error_Display(ex);
                return "F";
            }
        }

        /// <summary>
        /// Binds the workflow list for the next-workflow dropdown, with a blank row inserted at
        /// index 0. Choosing that row gives an empty value, which PerformSave stores as a null
        /// STARTNEXTWF.
        /// </summary>
        private void FillWF()
        {
            try
            {
                DataTable dtData = new DataTable();
                dtData = ((Workflow)Session["OBJWF"]).GetWorkflowData(DataFillFormat.DropdownFormat);

                DataRow drTmp = dtData.NewRow();

                drTmp["WFID"] = "";
                drTmp["WFNAME"] = "";

                dtData.Rows.InsertAt(drTmp, 0);
                ddlNextWorkflow.TextField = "WFNAME";
                ddlNextWorkflow.ValueField = "WFID";
                ddlNextWorkflow.DataSource = dtData;
                ViewState["ddlNextWorkflow"] = ddlNextWorkflow.DataSource;

                ddlNextWorkflow.DataBind();
            }
            catch (Exception ex)
            {
                EvlaVia.Common.Error_Display(ex);
            }
        }
    }
}
