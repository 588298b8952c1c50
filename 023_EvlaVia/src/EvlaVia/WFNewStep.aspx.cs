/*
 * Lets a user create or edit one step of the workflow held in Session["OBJWF"], inside a dialog
 * hosted by a parent window. The first request reads MODE, OPFROM and STEPID from the query
 * string. It puts a WFSteps object in Session["OBJSTEP"], either new or found in the workflow's
 * Steps by id, and fills the General, Automatic Transitions and Notification controls from it.
 * Later postbacks are routed by prefixes of the postback event argument: they add or remove users
 * and documents, reorder or delete transitions, rebuild the condition list, or emit the closing
 * script. User and document lists are built as DataTables in ViewState["dtUser"] and
 * ViewState["dtDoc"] and handed to the attachment controls. The callback panel validates the form,
 * then PerformSave writes the controls back into the session step and puts it into the workflow.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Management.Instrumentation;
using System.Text;
using System.Web;
using System.Web.UI.WebControls;
using GalbeRio;
using JalraVex.ProfileIndex;
using JalraVex.MelranexWorkflow;
using System.Web.UI;
using System.IO;
using JalraVex;
using DevExpress.Web;
using DevExpress.XtraPrinting;
using DevExpress.Web.ASPxTreeList;

namespace EvlaVia
{
    public partial class WFNewStep : System.Web.UI.Page
    {
        /// <summary>
        /// Connection helper for the first request's lookups; it is replaced by a new instance when
        /// the edit branch needs its own connection.
        /// </summary>
        private DBOperation.clsSQLDBOperation objDB;
        /// <summary>
        /// "N" means a new step and any other value is handled as an edit; it is set only on the
        /// first request, so later requests read the copy in Session["OPMODESTEP"].
        /// </summary>
        protected string OpMode;
        /// <summary>
        /// Defaults to "N"; the value "D" makes the save response call back into the parent's
        /// designer functions instead of closing the page.
        /// </summary>
        protected string OpFrom;
        /// <summary>
        /// Starts as "-1", but the first request overwrites it with the STEPID query value or with
        /// null when that value is absent.
        /// </summary>
        protected string StepID = "-1";
        /// <summary>
        /// Step being shown on the first request; the same object is put in Session["OBJSTEP"], and
        /// every later handler works through the session entry instead.
        /// </summary>
        protected WFSteps objWFSteps;

        /// <summary>
        /// Sets both culture and UI culture from the LNCulture app setting before controls read
        /// posted values, so numbers and times are parsed in that culture. Passing false ignores
        /// user overrides of the culture on the server.
        /// </summary>
        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        /// <summary>
        /// Checks the login first, then either sets up the page on the first request or dispatches
        /// a postback by its event argument. The else-if chain tests the argument in a fixed order,
        /// and only the first matching branch runs. The finally block registers HideProcessWindow
        /// even when a branch throws.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin();
                if (!IsPostBack)
                {
                    // MODE must be in the query string; if it is missing, ToString on null throws,
                    // the catch shows the error, and the rest of the setup is skipped.
                    OpMode = Request["MODE"].ToString().Trim();
                    OpFrom = string.IsNullOrEmpty(Request["OPFROM"]) ? "N" : Request["OPFROM"].ToString().Trim();
                    // With no STEPID the id is null, and the edit branch then searches for a step
                    // whose STEPID is null.
                    StepID = string.IsNullOrEmpty(Request["STEPID"]) ? null : Request["STEPID"].ToString().Trim();
                    // Mode and origin go into the session because the fields do not survive to
                    // later postbacks, PerformSave and the page methods.
                    Session["OPMODESTEP"] = OpMode;
                    Session["OPFROMSTEP"] = OpFrom;
                    // Clearing the grid data keeps the transition handlers from acting on another
                    // step's list before FillTranstions stores this step's list.
                    Session["GridTransData"] = null;

                    pageControlWF.ActiveTabPage = pageControlWF.TabPages.FindByName("General");

                    // The reference-document list browses files and shows every item, without the
                    // initiator or workflow-user filters.
                    AttachRefDocs.UserID = clsAppSetting.ApplicationSetting.UserID;
                    AttachRefDocs.AllowDelete = true;
                    AttachRefDocs.ShowLinkButton = true;
                    AttachRefDocs.UserControlMode = UCAttachment.BrowseMode.Files;
                    AttachRefDocs.IsTriggeredByUser = false;
                    AttachRefDocs.ShowOnlyInitiator = false;
                    AttachRefDocs.ShowWorkflowUser = false;

                    AttachParticipants.UserID = clsAppSetting.ApplicationSetting.UserID;
                    AttachParticipants.AllowDelete = true;
                    AttachParticipants.ShowLinkButton = true;
                    AttachParticipants.UserControlMode = UCAttachment.BrowseMode.Users;
                    AttachParticipants.ShowOnlyInitiator = true;
                    // Session["OBJWF"] must already hold the Workflow. If both its folder trigger
                    // and profile trigger are empty strings, the participant and before-due lists
                    // are marked as triggered by the user. Otherwise those two are marked false,
                    // while the after-due list is marked true in both branches.
                    if (((Workflow)Session["OBJWF"]).FolderTrigger == "" && ((Workflow)Session["OBJWF"]).ProfileTrigger == "")
                    {
                        AttachParticipants.IsTriggeredByUser = true;
                        AttachToBefore.IsTriggeredByUser = true;
                        AttachToAfter.IsTriggeredByUser = true;
                    }
                    else
                    {
                        AttachParticipants.IsTriggeredByUser = false;
                        AttachToBefore.IsTriggeredByUser = false;
                        AttachToAfter.IsTriggeredByUser = true;
                    }

                    AttachToBefore.UserID = clsAppSetting.ApplicationSetting.UserID;
                    AttachToBefore.AllowDelete = true;
                    AttachToBefore.ShowLinkButton = true;
                    AttachToBefore.UserControlMode = UCAttachment.BrowseMode.Users;
                    AttachToBefore.ShowOnlyInitiator = false;

                    AttachToAfter.UserID = clsAppSetting.ApplicationSetting.UserID;
                    AttachToAfter.AllowDelete = true;
                    AttachToAfter.ShowLinkButton = true;
                    AttachToAfter.UserControlMode = UCAttachment.BrowseMode.Users;
                    AttachToAfter.ShowOnlyInitiator = false;
                    // Sets a fixed pixel width for the drop-down grids of both transition lookups.
                    glkpAutoTransTo.GridView.Width = 250;
                    glkpAutoTransElse.GridView.Width = 250;
                    // This connection is opened only so the indexes can be loaded, and it is
                    // closed right after. Edit mode opens its own a few lines down.
                    objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    // FillIndexes also saves the index list in ViewState so that
                    // cmbIndex_DataBinding can rebind it on later postbacks without a query.
                    FillIndexes();
                    objDB.closeConnection();
                    // Filled in by the new or edit branch, then sent to the parent window as the
                    // dialog header.
                    string title = "";

                    //Create or Edit Mode
                    if (OpMode == "N")
                    {
                        // A new step gets only its workflow id here; STEPID, TRANSTYPE and ORDERNO
                        // are assigned in PerformSave when the step is saved.
                        objWFSteps = new WFSteps();
                        objWFSteps.WFID = ((Workflow)Session["OBJWF"]).WFID;
                        // Later postbacks and PerformSave change this session object instead of
                        // the local field.
                        Session["OBJSTEP"] = objWFSteps;
                        //New step added.Change the object in session
                        title = string.Format(Resources.Resource.CreateWF, Resources.Resource.StepName);
                        // Each time editor starts at midnight so that saving a new step stores
                        // "00:00" rather than an empty time.
                        tmDue.Text = String.Format("00:00");
                        tmNoAction.Text = String.Format("00:00");
                        tmBeforedue.Text = String.Format("00:00");
                        tmAfterdue.Text = String.Format("00:00");
                        // Automatic transition starts off with the first mode and the first flag
                        // preselected, and all five radio buttons follow the unchecked box and are
                        // disabled on the client.
                        chkEnableAutomaicTransition.Checked = false;
                        rdAutoTransMode1.Checked = true;
                        rdAutoTransMode2.Checked = false;
                        rdAutoTransFlg1.Checked = true;
                        rdAutoTransFlg2.Checked = false;
                        rdAutoTransFlg3.Checked = false;
                        rdAutoTransMode1.ClientEnabled = chkEnableAutomaicTransition.Checked;
                        rdAutoTransMode2.ClientEnabled = chkEnableAutomaicTransition.Checked;
                        rdAutoTransFlg1.ClientEnabled = chkEnableAutomaicTransition.Checked;
                        rdAutoTransFlg2.ClientEnabled = chkEnableAutomaicTransition.Checked;
                        rdAutoTransFlg3.ClientEnabled = chkEnableAutomaicTransition.Checked;
                    }
                    else
                    {
                        objWFSteps = new WFSteps();
                        // The step is looked up in the workflow by id. If no step matches, Find
                        // returns null, the reads that follow throw, and the catch reports the
                        // error.
                        objWFSteps = ((Workflow)Session["OBJWF"]).Steps.Find(m => m.STEPID == StepID);
                        Session["OBJSTEP"] = objWFSteps;
                        // The header text uses the step's current name for the edit title.
                        title = string.Format(Resources.Resource.WFEditStep, ((WFSteps)Session["OBJSTEP"]).STEPNAME);
                        txtStepName.Text = objWFSteps.STEPNAME;
                        txtInstructions.Text = objWFSteps.STEPINSTRUCTIONS;

                        #region [ General ]
                        // This connection serves every name lookup in the edit branch and is
                        // closed at the end of it.
                        objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                        objDB.OpenConnection();
                        // Clearing dtDoc makes AddDocs start a new table, so only this step's
                        // documents are listed.
                        ViewState["dtDoc"] = null;
                        string _propertyValue = "";
                        // REFDOCIDS is a comma list of file ids, and an empty string adds no rows.
                        // Splitting with StringSplitOptions.None keeps empty entries, so "A,,B"
                        // yields three ids.
                        if (objWFSteps.REFDOCIDS != "")
                        {
                            foreach (string x in objWFSteps.REFDOCIDS.Split(new[] { "," }, StringSplitOptions.None).ToList())
                            {
                                // The id is placed in the SQL text with each quote doubled, and
                                // NAMEPATH returns the path shown for it. A result of "-1" is
                                // skipped, so that id gets no row.
                                _propertyValue = (string)objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH(FILEID,'X') AS FILENAME FROM CONTAINER WHERE FILEID='" + x.Replace("'", "''") + "'");
                                if (_propertyValue != "-1")
                                {
                                    AddDocs(_propertyValue, x, null, false);
                                }
                            }
                            // The table built by AddDocs becomes the control's item source.
                            AttachRefDocs.AssignDatasource = (DataTable)ViewState["dtDoc"];
                            _ = AttachRefDocs.GetItemList;
                            _ = AttachRefDocs.ShowWorkflowUser;
                            _ = AttachRefDocs.IsTriggeredByUser;
                            _ = AttachRefDocs.ShowOnlyInitiator;
                            upRefDocs.Update();
                        }
                        // The user table is cleared before each of the three user lists, so
                        // participants, reminder recipients and overdue recipients each get their
                        // own table.
                        ViewState["dtUser"] = null;
                        if (objWFSteps.PARTICIPANTS != "")
                        {
                            // Each comma-separated id is decoded by its prefix: UR ids read
                            // FULLNAME from USERMASTER, GR ids read GROUPNAME from GROUPMASTER, WR
                            // ids use Common.GetWFUserGroupName and PR ids use
                            // Common.GetUserFromUserIndex. For example, "UR1,GR2" gives one user
                            // row and one group row.
                            foreach (string p in objWFSteps.PARTICIPANTS.Split(new[] { "," }, StringSplitOptions.None).ToList())
                            {
                                if (p.StartsWith("UR"))
                                {
                                    _propertyValue = (string)objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + p.Replace("'", "''") + "'");
                                }
                                else if (p.StartsWith("GR"))
                                {
                                    _propertyValue = (string)objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + p.Replace("'", "''") + "'");
                                }
                                else if (p.StartsWith("WR"))
                                {
                                    _propertyValue = Common.GetWFUserGroupName(p);
                                }
                                else if (p.StartsWith("PR"))
                                {
                                    _propertyValue = Common.GetUserFromUserIndex(p);
                                    // A PR id that resolves to an empty name is skipped, so it is
                                    // not listed and not saved again.
                                    if (_propertyValue == "")
                                    { continue; }
                                }
                                // An id with none of the four prefixes keeps the previous name,
                                // but AddUsers adds no row for it.
                                AddUsers(p, _propertyValue);
                            }
                            AttachParticipants.AssignDatasource = (DataTable)ViewState["dtUser"];
                            _ = AttachParticipants.GetItemList;
                            _ = AttachParticipants.ShowWorkflowUser;
                            _ = AttachParticipants.IsTriggeredByUser;
                            _ = AttachParticipants.ShowOnlyInitiator;
                            upParticipants.Update();
                        }
                        // General tab values. Convert.ToDateTime turns a stored time such as
                        // "09:30" into a DateTime with today's date, parsed in the thread culture.
                        chkEditParticipants.Checked = objWFSteps.ALLOWEDITPARTICIPANTS;
                        chkAllowEditDueDt.Checked = objWFSteps.ALLOWEDITDUEDATE;
                        spinDueBy.Value = objWFSteps.DUEBY;
                        tmDue.Value = Convert.ToDateTime(objWFSteps.DUETIME);
                        chkPreventDelegate.Checked = objWFSteps.PREVENTDELEGATE;
                        #endregion [ General ]

                        #region [ Automatic Transitions ]
                        // When auto transition is off, every related control is disabled on the
                        // client; the stored values are still loaded further down.
                        chkEnableAutomaicTransition.Checked = objWFSteps.ENABLEAUTOTRANSITION;
                        if (!chkEnableAutomaicTransition.Checked)
                        {
                            spinAutoTransDays.ClientEnabled = false;
                            tmNoAction.ClientEnabled = false;
                            cmbIndex.ClientEnabled = false;
                            cmbCondition.ClientEnabled = false;
                            txtIndexValue.ClientEnabled = false;
                            glkpAutoTransElse.ClientEnabled = false;
                            glkpAutoTransTo.ClientEnabled = false;
                            rdAutoTransMode1.ClientEnabled = false;
                            rdAutoTransMode2.ClientEnabled = false;
                            rdAutoTransFlg1.ClientEnabled = false;
                            rdAutoTransFlg2.ClientEnabled = false;
                            rdAutoTransFlg3.ClientEnabled = false;
                        }
                        else
                        {
                            // When auto transition is on, the first mode is selected whatever was
                            // stored, and the flag decides which group of fields is enabled.
                            rdAutoTransMode1.ClientEnabled = true;
                            rdAutoTransMode2.ClientEnabled = true;
                            rdAutoTransFlg1.ClientEnabled = true;
                            rdAutoTransFlg2.ClientEnabled = true;
                            rdAutoTransFlg3.ClientEnabled = true;
                            rdAutoTransMode1.Checked = true;
                            rdAutoTransMode2.Checked = false;
                            glkpAutoTransTo.ClientEnabled = true;
                            switch (objWFSteps.AUTOTRANSFLG)
                            {
                                // No-action flag: the days and time fields apply, the index
                                // condition fields are disabled, and the else target is cleared.
                                case AutomaticTransitionFlag.NoActionTaken:
                                    rdAutoTransFlg3.Checked = false;
                                    rdAutoTransFlg2.Checked = false;
                                    rdAutoTransFlg1.Checked = true;
                                    spinAutoTransDays.ClientEnabled = true;
                                    tmNoAction.ClientEnabled = true;
                                    cmbIndex.ClientEnabled = false;
                                    cmbCondition.ClientEnabled = false;
                                    txtIndexValue.ClientEnabled = false;
                                    glkpAutoTransElse.ClientEnabled = false;
                                    glkpAutoTransElse.Value = "";
                                    break;
                                // Index-criteria flag: the index, condition, value and else-target
                                // fields apply, and the no-action fields are disabled.
                                case AutomaticTransitionFlag.MatchIndexCriteria:
                                    rdAutoTransFlg1.Checked = false;
                                    rdAutoTransFlg3.Checked = false;
                                    rdAutoTransFlg2.Checked = true;
                                    spinAutoTransDays.ClientEnabled = false;
                                    tmNoAction.ClientEnabled = false;
                                    cmbIndex.ClientEnabled = true;
                                    cmbCondition.ClientEnabled = true;
                                    txtIndexValue.ClientEnabled = true;
                                    glkpAutoTransElse.ClientEnabled = true;
                                    break;
                                // Digital-signature flag: neither the no-action fields nor the
                                // index fields apply, and the else target is cleared.
                                case AutomaticTransitionFlag.Digitalsigned:
                                    rdAutoTransFlg2.Checked = false;
                                    rdAutoTransFlg1.Checked = false;
                                    rdAutoTransFlg3.Checked = true;
                                    spinAutoTransDays.ClientEnabled = false;
                                    tmNoAction.ClientEnabled = false;
                                    cmbIndex.ClientEnabled = false;
                                    cmbCondition.ClientEnabled = false;
                                    txtIndexValue.ClientEnabled = false;
                                    glkpAutoTransElse.ClientEnabled = false;
                                    glkpAutoTransElse.Value = "";
                                    break;
                            }
                        }
                        // Both lookups are filled from the step's transitions before their values
                        // are set, so the stored ids can match loaded rows.
                        FillTranstionsLookup();
                        FillTranstionsLookupElse();
                        glkpAutoTransTo.Value = objWFSteps.AUTOTRANSTO;
                        // A null or empty else target is shown as "", which selects the "Stay on
                        // this step" row added by FillTranstionsLookupElse.
                        if (objWFSteps.AUTOTRANSELSE == null || objWFSteps.AUTOTRANSELSE == "")
                        {
                            glkpAutoTransElse.Value = "";
                        }
                        else
                        {
                            glkpAutoTransElse.Value = objWFSteps.AUTOTRANSELSE;
                        }
                        spinAutoTransDays.Value = objWFSteps.AUTOTRANSDAYS;
                        tmNoAction.Value = Convert.ToDateTime(objWFSteps.NOACTIONDUETIME);

                        // The condition list depends on the chosen index's data type. TEXT,
                        // STATIC, EXTERNAL and USERGROUP give the text conditions, DATE and
                        // NUMERIC give the comparison set, and any other type, including the ""
                        // returned on error, leaves the list unfilled.
                        cmbIndex.Value = objWFSteps.AUTOTRANSINDEXES;
                        if (objWFSteps.AUTOTRANSINDEXES != "")
                        {
                            switch (GetPropertyType(objWFSteps.AUTOTRANSINDEXES).ToUpper(Common.getculture()))
                            {
                                case "TEXT":
                                case "STATIC":
                                case "EXTERNAL":
                                case "USERGROUP":
                                    FillCondition(IndexDataType.Text);
                                    break;
                                case "DATE":
                                    FillCondition(IndexDataType.DateTime);
                                    break;
                                case "NUMERIC":
                                    FillCondition(IndexDataType.Number);
                                    break;
                            }
                        }
                        // The comparison value is restored as plain text for every data type.
                        txtIndexValue.Text = objWFSteps.AUTOTRANSINDEXVAL;
                        #endregion [ Automatic Transitions ]

                        #region [ Notification ]
                        // Blocking notifications disables the reminder checkbox and both counters.
                        chkBlockNotification.Checked = objWFSteps.BLOCKNOTIFICATION;
                        if (chkBlockNotification.Checked)
                        {
                            chkSendReminder.ClientEnabled = false;
                            spinNoOfDays.ClientEnabled = false;
                            spinNoOfTimes.ClientEnabled = false;
                        }
                        else
                        {
                            chkSendReminder.ClientEnabled = true;
                        }
                        // Zero reminder times means reminders are off, which matches PerformSave
                        // storing 0 when the box is unchecked. A non-zero count re-enables both
                        // counters, even when block notification disabled them just above.
                        if (objWFSteps.DUEREMINDERNOOFTIMES == 0)
                        {
                            spinNoOfDays.Value = 0;
                            spinNoOfTimes.Value = 0;
                            chkSendReminder.Checked = false;
                            spinNoOfDays.ClientEnabled = false;
                            spinNoOfTimes.ClientEnabled = false;
                        }
                        else
                        {
                            spinNoOfDays.Value = objWFSteps.DUEREMINDERNOOFDAYS;
                            spinNoOfTimes.Value = objWFSteps.DUEREMINDERNOOFTIMES;
                            chkSendReminder.Checked = true;
                            spinNoOfDays.ClientEnabled = true;
                            spinNoOfTimes.ClientEnabled = true;
                        }
                        // Before-due reminder settings; the lead time is a day count and the time
                        // of day is parsed like the due time.
                        chkEnableNotification.Checked = objWFSteps.ENABLENOTIFICATION;
                        spinRemindBefore.Value = objWFSteps.REMINDBEFORE;
                        tmBeforedue.Value = Convert.ToDateTime(objWFSteps.BEFOREDUETIME);
                        txtRemiderSubject.Text = objWFSteps.REMINDERSUBJECT;
                        txtReminderMessage.Text = objWFSteps.REMINDERMESSAGE;

                        // Overdue notification settings, loaded the same way as the reminder
                        // settings.
                        chkEnableOVerdue.Checked = objWFSteps.ENABLEOVERDUENOTIFICATION;
                        spinODDays.Value = objWFSteps.OVERDUEACTIONDAYS;
                        tmAfterdue.Value = Convert.ToDateTime(objWFSteps.AFTERDUETIME);
                        txtODSubject.Text = objWFSteps.OVERDUESUBJECT;
                        txtODMessage.Text = objWFSteps.OVERDUEMESSAGE;

                        ViewState["dtUser"] = null;
                        // Reminder recipients are decoded by the same prefix rules as participants
                        // and bound to the before-due list.
                        if (objWFSteps.REMINDERTO != "")
                        {
                            foreach (string p in objWFSteps.REMINDERTO.Split(new[] { "," }, StringSplitOptions.None).ToList())
                            {
                                if (p.StartsWith("UR"))
                                {
                                    _propertyValue = (string)objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + p.Replace("'", "''") + "'");
                                }
                                else if (p.StartsWith("GR"))
                                {
                                    _propertyValue = (string)objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + p.Replace("'", "''") + "'");
                                }
                                else if (p.StartsWith("WR"))
                                {
                                    _propertyValue = Common.GetWFUserGroupName(p);
                                }
                                else if (p.StartsWith("PR"))
                                {
                                    _propertyValue = Common.GetUserFromUserIndex(p);
                                    if (_propertyValue == "")
                                    { continue; }
                                }
                                AddUsers(p, _propertyValue);
                            }
                            AttachToBefore.AssignDatasource = (DataTable)ViewState["dtUser"];
                            _ = AttachToBefore.GetItemList;
                            _ = AttachToBefore.ShowWorkflowUser;
                            _ = AttachToBefore.IsTriggeredByUser;
                            _ = AttachToBefore.ShowOnlyInitiator;
                            upBefore.Update();
                        }
                        ViewState["dtUser"] = null;
                        // Overdue recipients are decoded the same way and bound to the after-due
                        // list.
                        if (objWFSteps.OVERDUENOTIFYTO != "")
                        {
                            foreach (string p in objWFSteps.OVERDUENOTIFYTO.Split(new[] { "," }, StringSplitOptions.None).ToList())
                            {
                                if (p.StartsWith("UR"))
                                {
                                    _propertyValue = (string)objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + p.Replace("'", "''") + "'");
                                }
                                else if (p.StartsWith("GR"))
                                {
                                    _propertyValue = (string)objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + p.Replace("'", "''") + "'");
                                }
                                else if (p.StartsWith("WR"))
                                {
                                    _propertyValue = Common.GetWFUserGroupName(p);
                                }
                                else if (p.StartsWith("PR"))
                                {
                                    _propertyValue = Common.GetUserFromUserIndex(p);
                                    if (_propertyValue == "")
                                    { continue; }
                                }
                                AddUsers(p, _propertyValue);
                            }
                            AttachToAfter.AssignDatasource = (DataTable)ViewState["dtUser"];
                            _ = AttachToAfter.GetItemList;
                            _ = AttachToAfter.ShowWorkflowUser;
                            _ = AttachToAfter.IsTriggeredByUser;
                            _ = AttachToAfter.ShowOnlyInitiator;
                            upAfter.Update();
                        }
                        // Client-side enabling follows the two notification checkboxes, in the
                        // same way as ResetControlState does after a failed save.
                        spinODDays.ClientEnabled = chkEnableOVerdue.Checked;
                        tmAfterdue.ClientEnabled = chkEnableOVerdue.Checked;
                        txtODSubject.ClientEnabled = chkEnableOVerdue.Checked;
                        txtODMessage.ClientEnabled = chkEnableOVerdue.Checked;
                        spinRemindBefore.ClientEnabled = chkEnableNotification.Checked;
                        tmBeforedue.ClientEnabled = chkEnableNotification.Checked;
                        txtRemiderSubject.ClientEnabled = chkEnableNotification.Checked;
                        txtReminderMessage.ClientEnabled = chkEnableNotification.Checked;
                        #endregion [ Notification ]

                        // Closing here covers only the edit path's own connection.
                        objDB.closeConnection();
                    }

                    // Sets the dialog header in the parent window; JavaScriptStringEncode escapes
                    // the title for the single-quoted script literal.
                    ScriptManager.RegisterStartupScript(this, this.GetType(), "alert", "window.parent._GeneralWindowNewWorkflow.SetHeaderText('" + HttpUtility.JavaScriptStringEncode(title) + "');", true);
                    txtStepName.Focus();
                    // The transition grid is bound in both modes; a new step binds its own
                    // transition list, and an empty list leaves Edit and Delete disabled.
                    FillTranstions();
                    // Workflows built in the designer cannot add transitions from here, so the New
                    // button is greyed out and disabled.
                    if (((Workflow)Session["OBJWF"]).USEDESIGNER)
                    {
                        btnNewTrans.BackgroundImage.ImageUrl = "images/misc/plus-disabled.png";
                        btnNewTrans.ClientEnabled = false;
                    }
                }
                else if (Request[postEventArgumentID] == "INDEXCHANGED##")
                {
                    // After the user picks another index, the condition list is rebuilt for its
                    // data type by the same mapping as on first load. FillCondition then
                    // preselects a condition as it does on first load.
                    switch (GetPropertyType(cmbIndex.Value.ToString()).ToUpper(Common.getculture()))
                    {
                        case "TEXT":
                        case "STATIC":
                        case "EXTERNAL":
                        case "USERGROUP":
                            FillCondition(IndexDataType.Text);
                            break;
                        case "DATE":
                            FillCondition(IndexDataType.DateTime);
                            break;
                        case "NUMERIC":
                            FillCondition(IndexDataType.Number);
                            break;
                    }
                    // The index fields are enabled again because the partial refresh re-renders
                    // them.
                    cmbIndex.ClientEnabled = true;
                    cmbCondition.ClientEnabled = true;
                    txtIndexValue.ClientEnabled = true;

                    upIndex.Update();
                }
                else if (Request[postEventArgumentID].ToString().StartsWith("MOVESTEPUP"))
                {
                    // Moving a transition rebinds the grid, and UpdatePanel1 carries the new order
                    // back to the browser.
                    StepMoveUp();
                    UpdatePanel1.Update();
                }
                else if (Request[postEventArgumentID].ToString().StartsWith("MOVESTEPDOWN"))
                {
                    StepMoveDown();
                    UpdatePanel1.Update();
                }
                else if (Request[postEventArgumentID].Contains("AddUser"))
                {
                    // The argument has five parts split by "::": a tag, ids, names, mail values
                    // and the target list. For example, "AddUser::UR1,GR2::N1,N2::M1,M2::BEFORE"
                    // adds two rows to the before-due list. The table is cleared first, so it
                    // holds only the items in this argument.
                    ViewState["dtUser"] = null;
                    string[] selIDs = Request[postEventArgumentID].Split(new[] { "::" }, StringSplitOptions.None)[1].Split(new[] { "," }, StringSplitOptions.None);
                    string[] _names = Request[postEventArgumentID].Split(new[] { "::" }, StringSplitOptions.None)[2].Split(new[] { "," }, StringSplitOptions.None);
                    string[] _mails = Request[postEventArgumentID].Split(new[] { "::" }, StringSplitOptions.None)[3].Split(new[] { "," }, StringSplitOptions.None);
                    string CallFrom = Request[postEventArgumentID].Split(new[] { "::" }, StringSplitOptions.None)[4];
                    // Names are matched to ids by position, so the names part needs at least as
                    // many entries as the ids part; otherwise the index read throws and the catch
                    // reports it.
                    for (int i = 0; i < selIDs.Length; i++)
                    {
                        AddUsers(selIDs[i].Trim(), _names[i].Trim());
                    }
                    // The last part picks the list that receives the table; any other value builds
                    // the rows but binds them nowhere.
                    if (CallFrom == "STEPPARTICIPANTS")
                    {
                        AttachParticipants.AssignDatasource = (DataTable)ViewState["dtUser"];
                        _ = AttachParticipants.GetItemList;
                        _ = AttachParticipants.ShowWorkflowUser;
                        _ = AttachParticipants.IsTriggeredByUser;
                        _ = AttachParticipants.ShowOnlyInitiator;
                        upParticipants.Update();
                    }
                    else if (CallFrom == "BEFORE")
                    {
                        AttachToBefore.AssignDatasource = (DataTable)ViewState["dtUser"];
                        _ = AttachToBefore.GetItemList;
                        _ = AttachToBefore.ShowWorkflowUser;
                        _ = AttachToBefore.IsTriggeredByUser;
                        _ = AttachToBefore.ShowOnlyInitiator;
                        upBefore.Update();
                    }
                    else if (CallFrom == "AFTER")
                    {
                        AttachToAfter.AssignDatasource = (DataTable)ViewState["dtUser"];
                        _ = AttachToAfter.GetItemList;
                        _ = AttachToAfter.ShowWorkflowUser;
                        _ = AttachToAfter.IsTriggeredByUser;
                        _ = AttachToAfter.ShowOnlyInitiator;
                        upAfter.Update();
                    }
                }
                else if (Request[postEventArgumentID].Contains("RemoveItem"))
                {
                    // The argument splits on "##" into a tag, the target list and the id to
                    // remove. The target's current table is edited in place and stored back
                    // through ViewState.
                    ViewState["dtDoc"] = null;
                    ViewState["dtUser"] = null;
                    string target = Request[postEventArgumentID].Split(new[] { "##" }, StringSplitOptions.None)[1];
                    string itemId = Request[postEventArgumentID].Split(new[] { "##" }, StringSplitOptions.None)[2];
                    if (target.ToString() == "STEPPARTICIPANTS")
                    {
                        // For user lists, RemoveUser stores the edited table as dtUser, which is
                        // then rebound to the same control.
                        DataTable dtDoc = AttachParticipants.getItemSource;
                        RemoveUser(itemId, dtDoc);
                        AttachParticipants.AssignDatasource = (DataTable)ViewState["dtUser"];
                        _ = AttachParticipants.GetItemList;
                        _ = AttachParticipants.ShowWorkflowUser;
                        _ = AttachParticipants.IsTriggeredByUser;
                        _ = AttachParticipants.ShowOnlyInitiator;
                        upParticipants.Update();
                    }
                    else if (target.ToString() == "BEFORE")
                    {
                        DataTable dtDoc = AttachToBefore.getItemSource;
                        RemoveUser(itemId, dtDoc);
                        AttachToBefore.AssignDatasource = (DataTable)ViewState["dtUser"];
                        _ = AttachToBefore.GetItemList;
                        _ = AttachToBefore.ShowWorkflowUser;
                        _ = AttachToBefore.IsTriggeredByUser;
                        _ = AttachToBefore.ShowOnlyInitiator;
                        upBefore.Update();
                    }
                    else if (target.ToString() == "AFTER")
                    {
                        DataTable dtDoc = AttachToAfter.getItemSource;
                        RemoveUser(itemId, dtDoc);
                        AttachToAfter.AssignDatasource = (DataTable)ViewState["dtUser"];
                        _ = AttachToAfter.GetItemList;
                        _ = AttachToAfter.ShowWorkflowUser;
                        _ = AttachToAfter.IsTriggeredByUser;
                        _ = AttachToAfter.ShowOnlyInitiator;
                        upAfter.Update();
                    }
                    else if (target.ToString() == "REFDOCS")
                    {
                        // Documents go through RemoveDoc, which stores the table as dtDoc.
                        DataTable dtDoc = AttachRefDocs.getItemSource;
                        RemoveDoc(itemId, dtDoc);
                        AttachRefDocs.AssignDatasource = (DataTable)ViewState["dtDoc"];
                        upRefDocs.Update();
                    }
                }
                else if (Request[postEventArgumentID].Contains("AddDocs"))
                {
                    // Unlike AddUser, the control's current documents seed the table, so new
                    // documents are appended to the existing list.
                    ViewState["dtDoc"] = AttachRefDocs.getItemSource;
                    // The parts split by "::" are a tag, file ids, display names and icon ids, all
                    // matched by position.
                    string[] CheckList = Request[postEventArgumentID].Split(new[] { "::" }, StringSplitOptions.None)[1].Split(new[] { "," }, StringSplitOptions.None);
                    string[] Docsnames = Request[postEventArgumentID].Split(new[] { "::" }, StringSplitOptions.None)[2].Split(new[] { "," }, StringSplitOptions.None);
                    string[] IconIDs = Request[postEventArgumentID].Split(new[] { "::" }, StringSplitOptions.None)[3].Split(new[] { "," }, StringSplitOptions.None);
                    for (int i = 0; i < CheckList.Length; i++)
                    {
                        AddDocs(Docsnames[i].Trim(), CheckList[i].Trim(), IconIDs[i].Trim(), true);
                    }
                    AttachRefDocs.AssignDatasource = (DataTable)ViewState["dtDoc"];
                    // The table is cleared after binding so a later first use does not start from
                    // stale rows.
                    ViewState["dtDoc"] = null;
                    upRefDocs.Update();
                }
                else if (Request[postEventArgumentID].ToString().StartsWith("DELETETRANS"))
                {
                    // DeleteTrans edits the session transition list; UpdatePanel1 then shows the
                    // rebound grid.
                    DeleteTrans();
                    UpdatePanel1.Update();
                }
                else if (Request[postEventArgumentID].ToString().StartsWith("SAVETRANS"))
                {
                    // Sent after a transition is saved elsewhere, this only rebinds the grid from
                    // the session step.
                    FillTranstions();
                    UpdatePanel1.Update();
                }
                else if (Request[postEventArgumentID].ToString().StartsWith("SAVESTEP##"))
                {
                    // When opened from the designer ("D"), the saved step goes back as JSON to the
                    // parent's functions. Other origins just run CloseStepPage('T').
                    if (Session["OPFROMSTEP"].ToString() == "D")
                    {
                        var js = new System.Web.Script.Serialization.JavaScriptSerializer();
                        string newStepJSON = js.Serialize((WFSteps)Session["OBJSTEP"]);
                        StringBuilder scriptString = new StringBuilder();
                        // The script hides the dialog and refreshes the step, then refreshes each
                        // transition with TRANSTYPE "E" and removes each deleted one. For example,
                        // transitions T1 ("E") and T2 ("N") with T3 deleted give RefreshStep,
                        // RefreshTransition(T1), RemoveDeletedTransition(T3) and CleanEndWF.
                        scriptString.Append("parent._GeneralWindowNewWorkflow.Hide(); parent.RefreshStep(" + newStepJSON + ");");
                        foreach (var trans in ((WFSteps)Session["OBJSTEP"]).STEPTRANSITIONS)
                        {
                            newStepJSON = js.Serialize(trans);
                            if (trans.TRANSTYPE == "E")
                            {
                                scriptString.Append("parent.RefreshTransition(" + newStepJSON + ");");
                            }
                        }
                        foreach (var trans in ((WFSteps)Session["OBJSTEP"]).DELETEDSTEPTRANSITIONS)
                        {
                            newStepJSON = js.Serialize(trans);
                            scriptString.Append("parent.RemoveDeletedTransition(" + newStepJSON + ");");
                        }
                        scriptString.Append("parent.CleanEndWF();");
                        ScriptManager.RegisterStartupScript(this, this.GetType(), "", scriptString.ToString(), true);
                    }
                    else
                    {
                        ScriptManager.RegisterStartupScript(this, this.GetType(), "", "CloseStepPage('T');", true);
                    }
                }
            }
            catch (Exception ex)
            {
                // Any exception in the handler is shown through the shared error display instead
                // of failing the request.
                Common.Error_Display(ex);
            }
            finally
            {
                // Registered in the finally block, so the client's processing window is hidden
                // after every request, including failed ones.
                ScriptManager.RegisterStartupScript(this, this.GetType(), "HideProcessWindow", "HideProcessWindow();", true);
            }
        }
        /// <summary>
        /// Copies every control into Session["OBJSTEP"], then validates and stores it, and returns
        /// true only when the step is placed in the workflow. The participant name list has each
        /// "♠" replaced with ","; reminder units are fixed to days, and the mode is fixed to
        /// NextTransition.
        /// </summary>
        private bool PerformSave()
        {
            try
            {
                ((WFSteps)Session["OBJSTEP"]).STEPNAME = txtStepName.Text.Trim();
                ((WFSteps)Session["OBJSTEP"]).STEPINSTRUCTIONS = txtInstructions.Text.Trim();

                ((WFSteps)Session["OBJSTEP"]).REFDOCIDS = AttachRefDocs.GetItemList;
                ((WFSteps)Session["OBJSTEP"]).REFDOCNAMES = AttachRefDocs.GetItemNameList;

                ((WFSteps)Session["OBJSTEP"]).PARTICIPANTS = AttachParticipants.GetItemList;
                ((WFSteps)Session["OBJSTEP"]).PARTICIPANTSLIST = AttachParticipants.GetItemNameList.Replace("♠", ",");
                ((WFSteps)Session["OBJSTEP"]).ALLOWEDITPARTICIPANTS = chkEditParticipants.Checked;
                ((WFSteps)Session["OBJSTEP"]).ALLOWEDITDUEDATE = chkAllowEditDueDt.Checked;
                ((WFSteps)Session["OBJSTEP"]).DUEBY = Convert.ToInt16(spinDueBy.Value);
                ((WFSteps)Session["OBJSTEP"]).DUETIME = tmDue.Text;
                ((WFSteps)Session["OBJSTEP"]).AFTERDUETIME = tmAfterdue.Text;
                ((WFSteps)Session["OBJSTEP"]).BEFOREDUETIME = tmBeforedue.Text;
                ((WFSteps)Session["OBJSTEP"]).NOACTIONDUETIME = tmNoAction.Text;

                ((WFSteps)Session["OBJSTEP"]).ENABLENOTIFICATION = chkEnableNotification.Checked;
                ((WFSteps)Session["OBJSTEP"]).REMINDERTO = AttachToBefore.GetItemList;
                ((WFSteps)Session["OBJSTEP"]).REMINDERSUBJECT = txtRemiderSubject.Text.Trim();
                ((WFSteps)Session["OBJSTEP"]).REMINDERMESSAGE = txtReminderMessage.Text.Trim();
                
                ((WFSteps)Session["OBJSTEP"]).REMINDBEFORE = Convert.ToInt16(spinRemindBefore.Value);
                ((WFSteps)Session["OBJSTEP"]).REMINDUNIT = ReminderUnit.Days;

                ((WFSteps)Session["OBJSTEP"]).PREVENTDELEGATE = chkPreventDelegate.Checked;
                ((WFSteps)Session["OBJSTEP"]).ENABLEAUTOTRANSITION = chkEnableAutomaicTransition.Checked;
                ((WFSteps)Session["OBJSTEP"]).BLOCKNOTIFICATION = chkBlockNotification.Checked;
                // Reminder counts are kept only when Send Reminder is checked; otherwise both are
                // stored as 0, which the edit load reads as reminders off.
                if (chkSendReminder.Checked)
                {
                    ((WFSteps)Session["OBJSTEP"]).DUEREMINDERNOOFDAYS = Convert.ToInt16(spinNoOfDays.Value);
                    ((WFSteps)Session["OBJSTEP"]).DUEREMINDERNOOFTIMES = Convert.ToInt16(spinNoOfTimes.Value);
                }
                else
                {
                    ((WFSteps)Session["OBJSTEP"]).DUEREMINDERNOOFDAYS = 0;
                    ((WFSteps)Session["OBJSTEP"]).DUEREMINDERNOOFTIMES = 0;
                }
                // The flag comes from the checked radio button; if none is checked, the step keeps
                // its previous flag.
                if (rdAutoTransFlg1.Checked)
                {
                    ((WFSteps)Session["OBJSTEP"]).AUTOTRANSFLG = AutomaticTransitionFlag.NoActionTaken;
                }
                else if (rdAutoTransFlg2.Checked)
                {
                    ((WFSteps)Session["OBJSTEP"]).AUTOTRANSFLG = AutomaticTransitionFlag.MatchIndexCriteria;
                }
                else if (rdAutoTransFlg3.Checked)
                {
                    ((WFSteps)Session["OBJSTEP"]).AUTOTRANSFLG = AutomaticTransitionFlag.Digitalsigned;
                }
                ((WFSteps)Session["OBJSTEP"]).AUTOTRANSDAYS = Convert.ToInt16(spinAutoTransDays.Value);
                ((WFSteps)Session["OBJSTEP"]).AUTOTRANSINDEXES = cmbIndex.Value == null ? "" : cmbIndex.Value.ToString();
                ((WFSteps)Session["OBJSTEP"]).AUTOTRANSINDEXVAL = txtIndexValue.Text.Trim();
                // With no condition selected, EqualTo is stored.
                if (cmbCondition.Value == null)
                {
                    ((WFSteps)Session["OBJSTEP"]).AUTOTRANSINDEXCONDITION = AutomaticTransitionCondition.EqualTo;
                }
                else
                {
                    // The posted ID is one of the row IDs built in FillCondition. For example, the
                    // Contains row has ID 5, which is stored as Contains. An ID outside 0–6 leaves
                    // the previous condition unchanged.
                    switch (Convert.ToInt16(cmbCondition.Value))
                    {
                        case 0:
                            ((WFSteps)Session["OBJSTEP"]).AUTOTRANSINDEXCONDITION = AutomaticTransitionCondition.EqualTo;
                            break;
                        case 1:
                            ((WFSteps)Session["OBJSTEP"]).AUTOTRANSINDEXCONDITION = AutomaticTransitionCondition.GreaterThan;
                            break;
                        case 2:
                            ((WFSteps)Session["OBJSTEP"]).AUTOTRANSINDEXCONDITION = AutomaticTransitionCondition.LessThan;
                            break;
                        case 3:
                            ((WFSteps)Session["OBJSTEP"]).AUTOTRANSINDEXCONDITION = AutomaticTransitionCondition.GreaterThanEqualTo;
                            break;
                        case 4:
                            ((WFSteps)Session["OBJSTEP"]).AUTOTRANSINDEXCONDITION = AutomaticTransitionCondition.LessThanEqualTo;
                            break;
                        case 5:
                            ((WFSteps)Session["OBJSTEP"]).AUTOTRANSINDEXCONDITION = AutomaticTransitionCondition.Contains;
                            break;
                        case 6:
                            ((WFSteps)Session["OBJSTEP"]).AUTOTRANSINDEXCONDITION = AutomaticTransitionCondition.NotEqualTo;
                            break;
                    }
                }

                ((WFSteps)Session["OBJSTEP"]).AUTOTRANSMODE = AutomaticTransitionMode.NextTransition;
                ((WFSteps)Session["OBJSTEP"]).AUTOTRANSTO = glkpAutoTransTo.Value == null ? "" : glkpAutoTransTo.Value.ToString();
                // The else target is kept only for the Condition flag; no selection is kept as "".
                if (rdAutoTransFlg2.Checked)
                {
                    ((WFSteps)Session["OBJSTEP"]).AUTOTRANSELSE = Convert.ToString(glkpAutoTransElse.Value);
                }
                else
                {
                    ((WFSteps)Session["OBJSTEP"]).AUTOTRANSELSE = "";
                }
                ((WFSteps)Session["OBJSTEP"]).OVERDUEACTIONDAYS = Convert.ToInt16(spinODDays.Value);
                ((WFSteps)Session["OBJSTEP"]).OVERDUENOTIFYTO = AttachToAfter.GetItemList;
                ((WFSteps)Session["OBJSTEP"]).OVERDUESUBJECT = txtODSubject.Text.Trim();
                ((WFSteps)Session["OBJSTEP"]).OVERDUEMESSAGE = txtODMessage.Text.Trim();
                ((WFSteps)Session["OBJSTEP"]).ENABLEOVERDUENOTIFICATION = chkEnableOVerdue.Checked;

                // Transitions that fire after a number of participants are checked only after all
                // fields are copied, because ValidateParticipantCount receives the updated step.
                foreach (WFStepTransitions trans in ((WFSteps)Session["OBJSTEP"]).STEPTRANSITIONS)
                {
                    if (trans.TRANSOCCURSWHEN == TransOccursWhen.XParticipants)
                    {
                        // A ref argument must be a variable, so the cast session value is first
                        // put in a local.
                        WFSteps _tempStep = (WFSteps)Session["OBJSTEP"];
                        if (trans.ValidateParticipantCount(ref _tempStep) == false)
                        {
                            // The alert names the failing transition, tab index 0 sends the user
                            // to the General tab, and the step is not added or replaced in the
                            // workflow.
                            cmdNext.JSProperties.Add("cp_ALERT", string.Format(Resources.messages.SW25A, trans.ACTIONNAME));
                            cmdNext.JSProperties.Add("cp_TABINDEX", "0");
                            return false;
                        }
                    }
                }
                // New step: it gets an id from GetMaxtStepID and type "N", and its order number is
                // one past the current step count. For example, with three steps it gets 4, and it
                // is appended to the list.
                if (Session["OPMODESTEP"].ToString() == "N")
                {
                    ((WFSteps)Session["OBJSTEP"]).STEPID = ((WFSteps)Session["OBJSTEP"]).GetMaxtStepID();
                    ((WFSteps)Session["OBJSTEP"]).TRANSTYPE = "N";
                    ((WFSteps)Session["OBJSTEP"]).ORDERNO = Convert.ToInt16(((Workflow)Session["OBJWF"]).Steps.Count + 1);
                    ((Workflow)Session["OBJWF"]).Steps.Add(((WFSteps)Session["OBJSTEP"]));
                }
                else
                {
                    // Edit: a step of type "X" becomes "E", as transitions do when they are
                    // changed. The old entry with the same STEPID is removed and the step is
                    // appended, so its position in Steps moves to the end while ORDERNO is
                    // unchanged.
                    if (((WFSteps)Session["OBJSTEP"]).TRANSTYPE == "X")
                    {
                        ((WFSteps)Session["OBJSTEP"]).TRANSTYPE = "E";
                    }
                    ((Workflow)Session["OBJWF"]).Steps.Remove(((Workflow)Session["OBJWF"]).Steps.Find(m => m.STEPID == ((WFSteps)Session["OBJSTEP"]).STEPID));
                    ((Workflow)Session["OBJWF"]).Steps.Add(((WFSteps)Session["OBJSTEP"]));
                }
                return true;
            }
            catch (Exception ex)
            {
                // Errors are displayed and reported as a failed save, so the callback does not
                // send SUCCESS.
                Common.Error_Display(ex);
                return false;
            }
        }
        /// <summary>
        /// Marks the focused transition "D" and records it for the designer. It then renumbers the
        /// rows below the focused one, starting at the deleted row's ORDERNO. For example,
        /// deleting order 2 of 1,2,3,4 gives the rows 3,4 the numbers 2,3 before the deleted
        /// row is removed, so the remaining rows read 1,2,3.
        /// </summary>
        private void DeleteTrans()
        {
            try
            {
                // Acts only when exactly one row is selected and the grid data is in the session.
                if (GrdTrans.Selection.Count == 1 && Session["GridTransData"] != null)
                {
                    int rowPos = GrdTrans.FocusedRowIndex;
                    List<WFStepTransitions> _GT_Data = (List<WFStepTransitions>)Session["GridTransData"];
                    // The focused row's TRANSID identifies the transition object in the session
                    // list.
                    WFStepTransitions objWFTrans = _GT_Data.Find(m => m.TRANSID == GrdTrans.GetRowValues(rowPos, "TRANSID").ToString());
                    objWFTrans.TRANSTYPE = "D";
                    ((WFSteps)Session["OBJSTEP"]).DELETEDSTEPTRANSITIONS.Add(objWFTrans);
                    int _count = objWFTrans.ORDERNO;

                    // Walks the visible rows after the focused one and gives each the next number,
                    // starting at the deleted row's number.
                    for (int i = GrdTrans.FocusedRowIndex + 1; i <= GrdTrans.VisibleRowCount - 1; i++)
                    {
                        WFStepTransitions objWFTrans_1 = _GT_Data.Find(m => m.TRANSID == GrdTrans.GetRowValues(i, "TRANSID").ToString());
                        objWFTrans_1.ORDERNO = Convert.ToInt16(_count);
                        // Renumbered transitions of type "X" become "E"; other types are kept.
                        objWFTrans_1.TRANSTYPE = objWFTrans_1.TRANSTYPE == "X" ? "E" : objWFTrans_1.TRANSTYPE;
                        _count++;
                    }
                    _GT_Data.Remove(objWFTrans);
                    ((WFSteps)Session["OBJSTEP"]).STEPTRANSITIONS = _GT_Data;
                    // Rebinding stores the shortened list back in Session["GridTransData"] and
                    // updates the button states.
                    FillTranstions();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Page method the client calls before deleting a transition. It returns "CODE1" when some
        /// step's automatic transition targets this transition and "CODE2" when none does. It
        /// returns "" when there is no grid data or an error occurs, which includes an unknown id
        /// once any step is checked.
        /// </summary>
        [System.Web.Services.WebMethod(EnableSession = true)]
        public static string ConfirmDeleteTrans(string transid)
        {
            try
            {
                if (HttpContext.Current.Session["GridTransData"] != null)
                {
                    List<WFStepTransitions> _GT_Data = (List<WFStepTransitions>)HttpContext.Current.Session["GridTransData"];
                    WFStepTransitions objWFTrans = _GT_Data.Find(m => m.TRANSID == transid);
                    foreach (WFSteps step in ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps)
                    {
                        if (step.AUTOTRANSTO == objWFTrans.TRANSID)
                        {
                            return "CODE1";
                        }
                    }
                    return "CODE2";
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
        /// Swaps the focused transition with the one above it, both in ORDERNO and in list
        /// position. For example, A(1), B(2) with B focused becomes B(1), A(2), and the focus moves
        /// to index 0. The focused grid index is used directly as the list index.
        /// </summary>
        private void StepMoveUp()
        {
            try
            {
                if (GrdTrans.Selection.Count == 1 && Session["GridTransData"] != null)
                {
                    int rowPos = GrdTrans.FocusedRowIndex;
                    // No move for the top row or when no row is focused (index -1).
                    if (rowPos <= 0)
                    { return; }

                    List<WFStepTransitions> _GT_Data = (List<WFStepTransitions>)Session["GridTransData"];
                    WFStepTransitions objWFTrans = _GT_Data[rowPos];
                    WFStepTransitions objWFTrans_1 = _GT_Data[rowPos - 1];
                    short temp = objWFTrans.ORDERNO;
                    short temp1 = objWFTrans_1.ORDERNO;

                    objWFTrans.ORDERNO = temp1;
                    // Both moved transitions of type "X" become "E".
                    objWFTrans.TRANSTYPE = objWFTrans.TRANSTYPE == "X" ? "E" : objWFTrans.TRANSTYPE;
                    objWFTrans_1.ORDERNO = temp;
                    objWFTrans_1.TRANSTYPE = objWFTrans_1.TRANSTYPE == "X" ? "E" : objWFTrans_1.TRANSTYPE;

                    _GT_Data[rowPos - 1] = objWFTrans;
                    _GT_Data[rowPos] = objWFTrans_1;
                    ((WFSteps)Session["OBJSTEP"]).STEPTRANSITIONS = _GT_Data;
                    FillTranstions();
                    // Selection and focus follow the moved row, so repeated clicks keep moving the
                    // same transition.
                    GrdTrans.Selection.UnselectAll();
                    GrdTrans.Selection.SelectRow(rowPos - 1);
                    GrdTrans.FocusedRowIndex = rowPos - 1;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Mirror of StepMoveUp: the focused transition swaps ORDERNO and list position with the
        /// next one, and the focus moves down by one.
        /// </summary>
        private void StepMoveDown()
        {
            try
            {
                if (GrdTrans.Selection.Count == 1 && Session["GridTransData"] != null)
                {
                    int rowPos = GrdTrans.FocusedRowIndex;
                    // No move for the last visible row.
                    if (rowPos >= GrdTrans.VisibleRowCount - 1)
                    { return; }

                    List<WFStepTransitions> _GT_Data = (List<WFStepTransitions>)Session["GridTransData"];
                    WFStepTransitions objWFTrans = _GT_Data[rowPos];
                    WFStepTransitions objWFTrans_1 = _GT_Data[rowPos + 1];
                    short temp = objWFTrans.ORDERNO;
                    short temp1 = objWFTrans_1.ORDERNO;

                    objWFTrans.ORDERNO = temp1;
                    objWFTrans.TRANSTYPE = objWFTrans.TRANSTYPE == "X" ? "E" : objWFTrans.TRANSTYPE;
                    objWFTrans_1.ORDERNO = temp;
                    objWFTrans_1.TRANSTYPE = objWFTrans_1.TRANSTYPE == "X" ? "E" : objWFTrans_1.TRANSTYPE;

                    _GT_Data[rowPos + 1] = objWFTrans;
                    _GT_Data[rowPos] = objWFTrans_1;
                    ((WFSteps)Session["OBJSTEP"]).STEPTRANSITIONS = _GT_Data;
                    FillTranstions();
                    GrdTrans.Selection.UnselectAll();
                    GrdTrans.Selection.SelectRow(rowPos + 1);
                    GrdTrans.FocusedRowIndex = rowPos + 1;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Selects the condition set FillCondition offers: Text gets the text conditions, and
        /// DateTime and Number share the comparison conditions.
        /// </summary>
        public enum IndexDataType
        {
            Text,
            DateTime,
            Number
        }
        /// <summary>
        /// Builds the condition list for an index type and selects a default. Row IDs are the codes
        /// PerformSave maps to conditions: text gets Contains 5, Is 0 and IsNot 6, and other types
        /// get =, &gt;, &lt;, &gt;=, &lt;= as 0–4.
        /// </summary>
        private void FillCondition(IndexDataType idxType)
        {
            try
            {
                var table = new System.Data.DataTable();
                table.Columns.Add("ID");
                table.Columns.Add("CONDITIONNAME");
                switch (idxType)
                {
                    case IndexDataType.Text:
                        DataRow _dr = table.NewRow();
                        _dr["ID"] = 5;
                        _dr["CONDITIONNAME"] = Resources.Resource.Criteria_Contains;
                        table.Rows.Add(_dr);
                        _dr = table.NewRow();
                        _dr["ID"] = 0;
                        _dr["CONDITIONNAME"] = Resources.Resource.Criteria_Is;
                        table.Rows.Add(_dr);
                        _dr = table.NewRow();
                        _dr["ID"] = 6;
                        _dr["CONDITIONNAME"] = Resources.Resource.Criteria_IsNot;
                        table.Rows.Add(_dr);
                        break;
                    default:
                        _dr = table.NewRow();
                        _dr["ID"] = 0;
                        _dr["CONDITIONNAME"] = "=";
                        table.Rows.Add(_dr);
                        _dr = table.NewRow();
                        _dr["ID"] = 1;
                        _dr["CONDITIONNAME"] = ">";
                        table.Rows.Add(_dr);
                        _dr = table.NewRow();
                        _dr["ID"] = 2;
                        _dr["CONDITIONNAME"] = "<";
                        table.Rows.Add(_dr);
                        _dr = table.NewRow();
                        _dr["ID"] = 3;
                        _dr["CONDITIONNAME"] = ">=";
                        table.Rows.Add(_dr);
                        _dr = table.NewRow();
                        _dr["ID"] = 4;
                        _dr["CONDITIONNAME"] = "<=";
                        table.Rows.Add(_dr);
                        break;
                }
                cmbCondition.TextField = "CONDITIONNAME";
                cmbCondition.ValueField = "ID";
                cmbCondition.DataSource = table;
                cmbCondition.DataBind();
                // A new step, or an edited step with no stored index, starts at ID 0. Otherwise
                // the stored condition's numeric enum value is selected.
                if ((string)Session["OPMODESTEP"] == "N")
                {
                    cmbCondition.Value = "0";
                }
                else if ((string)Session["OPMODESTEP"] == "E" && ((WFSteps)Session["OBJSTEP"]).AUTOTRANSINDEXES.ToString() == "")
                {
                    cmbCondition.Value = "0";
                }
                else
                {
                    int id = Convert.ToInt16(((WFSteps)Session["OBJSTEP"]).AUTOTRANSINDEXCONDITION);
                    cmbCondition.Value = id.ToString();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Looks up an index's DATATYPE on its own connection, so it also works after the page's
        /// connection is closed. The inner finally closes that connection even when the query
        /// throws, and the outer catch reports the error and returns "", which callers treat as no
        /// known type.
        /// </summary>
        private string GetPropertyType(string PropID)
        {
            try
            {
                DBOperation.clsSQLDBOperation objPropDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                try
                {
                    objPropDB.OpenConnection();
                    return objPropDB.cmdExecuteScalar("SELECT DATATYPE FROM PROPERTIES WHERE PROPERTYID='" + PropID.Replace("'", "''") + "'").ToString();
                }
                finally
                {
                    objPropDB.closeConnection();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
        }
        /// <summary>
        /// Loads all indexes for the index combo, with PROPERTYNAME as the text and PROPERTYID as
        /// the value. The table is kept in ViewState for cmbIndex_DataBinding.
        /// </summary>
        private void FillIndexes()
        {
            try
            {
                Profile obj = new Profile();
                DataTable dtCat = new DataTable();
                dtCat = obj.GetAllIndexes();
                cmbIndex.TextField = "PROPERTYNAME";
                cmbIndex.ValueField = "PROPERTYID";
                cmbIndex.DataSource = dtCat;
                ViewState["cmbIndex"] = cmbIndex.DataSource;
                cmbIndex.DataBind();
                obj.Dispose();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Binds the grid to the session step's transition list and stores the same list in
        /// Session["GridTransData"]. DeleteTrans, the move handlers, ConfirmDeleteTrans and
        /// GrdTrans_DataBinding all read that entry.
        /// </summary>
        private void FillTranstions()
        {
            try
            {
                GrdTrans.ControlStyle.BackColor = System.Drawing.Color.White;
                // A single space replaces the grid's empty-data message.
                GrdTrans.SettingsText.EmptyDataRow = " ";
                GrdTrans.DataSource = ((WFSteps)Session["OBJSTEP"]).STEPTRANSITIONS;
                Session["GridTransData"] = GrdTrans.DataSource;
                GrdTrans.DataBind();
                // With no transitions, Edit and Delete are disabled on the client.
                if (((WFSteps)Session["OBJSTEP"]).STEPTRANSITIONS.Count == 0)
                {
                    btnEditTrans.ClientEnabled = false;
                    btnDelTrans.ClientEnabled = false;
                }
                else
                {
                    btnEditTrans.ClientEnabled = true;
                    btnDelTrans.ClientEnabled = true;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Supplies the session list again when the grid rebinds on its own during a later request.
        /// </summary>
        protected void GrdTrans_DataBinding(object sender, EventArgs e)
        {

            ASPxGridView gridData = (ASPxGridView)sender;
            if (Session["GridTransData"] != null)
            {
                gridData.DataSource = Session["GridTransData"];
            }
        }
        /// <summary>
        /// Appends a row for one user, group or list to ViewState["dtUser"]. The six string columns
        /// are created on first use, in the same layout AddDocs uses, so the attachment controls
        /// can bind either table. For example, "UR12" with name "N" gives a user icon, name and
        /// path "N", and id "UR12".
        /// </summary>
        private void AddUsers(string UserID, string UserName)
        {
            try
            {
                DataTable dt = new DataTable();
                if (ViewState["dtUser"] == null)
                {
                    dt.Columns.Add("ICON", Type.GetType("System.String"));
                    dt.Columns.Add("ATTACHMENTNAME", Type.GetType("System.String"));
                    dt.Columns.Add("FILENAMEPATH", Type.GetType("System.String"));
                    dt.Columns.Add("ATTACHMENTID", Type.GetType("System.String"));
                    dt.Columns.Add("SRNO", Type.GetType("System.String"));
                    dt.Columns.Add("ISCHECKOUT", Type.GetType("System.String"));
                }
                else
                {
                    dt = (DataTable)ViewState["dtUser"];
                }

                DataRow dRow;
                // The prefix is tested on the trimmed id, but the id is stored as passed.
                if (UserID.Trim().StartsWith("WR"))
                {
                    dRow = dt.NewRow();
                    // WR ids pick an icon by value: WR0005 gets the wf-initiator image, WR0006
                    // gets the list-users image, and any other WR id gets the ball image.
                    if (UserID.Trim() == "WR0005")
                    {
                        dRow["ICON"] = @"images\WorkFlow\wf-initiator.png";
                    }
                    else if (UserID.Trim() == "WR0006")
                    {
                        dRow["ICON"] = @"images\WorkFlow\list_users.png";
                    }
                    else
                    {
                        dRow["ICON"] = @"images\WorkFlow\Aqua_Ball.png";
                    }
                    dRow["ATTACHMENTNAME"] = UserName;
                    dRow["FILENAMEPATH"] = UserName;
                    dRow["ATTACHMENTID"] = UserID;
                    dRow["SRNO"] = "";
                    dRow["ISCHECKOUT"] = "";
                    dt.Rows.Add(dRow);
                }
                else if (UserID.Trim().StartsWith("UR"))
                {
                    dRow = dt.NewRow();
                    dRow["ICON"] = @"images\WorkFlow\user.png";
                    dRow["ATTACHMENTNAME"] = UserName;
                    dRow["FILENAMEPATH"] = UserName;
                    dRow["ATTACHMENTID"] = UserID;
                    dRow["SRNO"] = "";
                    dRow["ISCHECKOUT"] = "";
                    dt.Rows.Add(dRow);
                }
                else if (UserID.Trim().StartsWith("GR"))
                {
                    dRow = dt.NewRow();
                    dRow["ICON"] = @"images\WorkFlow\group.png";
                    dRow["ATTACHMENTNAME"] = UserName;
                    dRow["FILENAMEPATH"] = UserName;
                    dRow["ATTACHMENTID"] = UserID;
                    dRow["SRNO"] = "";
                    dRow["ISCHECKOUT"] = "";
                    dt.Rows.Add(dRow);
                }
                else if (UserID.Trim().StartsWith("PR"))
                {
                    // PR ids share the list-users icon with WR0006.
                    dRow = dt.NewRow();
                    dRow["ICON"] = @"images\WorkFlow\list_users.png";
                    dRow["ATTACHMENTNAME"] = UserName;
                    dRow["FILENAMEPATH"] = UserName;
                    dRow["ATTACHMENTID"] = UserID;
                    dRow["SRNO"] = "";
                    dRow["ISCHECKOUT"] = "";
                    dt.Rows.Add(dRow);
                }
                // An id with none of the four prefixes adds no row, but the table is still stored,
                // with its columns created if this was the first call.
                ViewState["dtUser"] = dt;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Removes rows whose ATTACHMENTID equals the id, including adjacent duplicates.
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
                        // Stepping back re-checks the row that moved into slot i. For example,
                        // removing A from [A, A, B] checks index 0 twice and leaves [B].
                        i--;
                    }
                }
                // The edited table, which is the control's own item source, becomes dtUser so the
                // caller can rebind it.
                ViewState["dtUser"] = dtDoc;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Removes every row whose ATTACHMENTID equals the id, as RemoveUser does, but stores the
        /// result as dtDoc.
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
        /// Appends one document row to ViewState["dtDoc"], choosing an icon, shortening the path
        /// and recording the check-out state.
        /// </summary>
        private void AddDocs(string Filename, string FFID, string IconID = null, bool NextDocsAttachenet = false)
        {
            try
            {
                DataTable dt = new DataTable();
                if (ViewState["dtDoc"] == null)
                {
                    dt.Columns.Add("ICON", Type.GetType("System.String"));
                    dt.Columns.Add("ATTACHMENTNAME", Type.GetType("System.String"));
                    dt.Columns.Add("FILENAMEPATH", Type.GetType("System.String"));
                    dt.Columns.Add("ATTACHMENTID", Type.GetType("System.String"));
                    dt.Columns.Add("SRNO", Type.GetType("System.String"));
                    dt.Columns.Add("ISCHECKOUT", Type.GetType("System.String"));
                }
                else
                {
                    dt = (DataTable)ViewState["dtDoc"];
                }

                DataRow dRow;
                string _ExIcon = null;
                // File ids starting with FL, or items with icon id "LC", look for an icon named
                // after the extension. For example, "a.pdf" becomes "pdf" and uses
                // images\Folder\pdf.png if that file exists on the server. Otherwise they use the
                // given icon id or others.png.
                if (FFID.Trim().StartsWith("FL") || IconID == "LC")
                {
                    _ExIcon = Path.GetExtension(Filename).Replace(".", "");
                    if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + _ExIcon + ".png")))
                    {
                        _ExIcon = $"images\\Folder\\{_ExIcon}.png";
                    }
                    else
                    {
                        _ExIcon = IconID != null ? IconID : $"images\\Folder\\others.png";
                    }
                }
                else
                {
                    // Other items use the given icon id, or the default folder icon when none is
                    // given.
                    if (IconID != null)
                    {
                        _ExIcon = IconID == null ? "images\\Folder\\1.png" : IconID;
                    }
                    else
                    {
                        _ExIcon = "images\\Folder\\1.png";
                    }
                }
                // A leading main-node name and backslash is cut off. For example, with main node
                // "Root", "Root\A\b.txt" becomes "A\b.txt" and the name shown is "b.txt".
                if (Filename.StartsWith(clsAppSetting.ApplicationSetting.strMainNodeName + "\\"))
                    Filename = Filename.Substring(clsAppSetting.ApplicationSetting.strMainNodeName.Length + 1);
                using (ClsCheckInOut objInOut = new ClsCheckInOut())
                {
                    // ISCHECKOUT is "COM" when the current user has the item checked out, "CO"
                    // when someone else does, and "" when it is not checked out.
                    if (objInOut.IsCheckOut(FFID))
                    {
                        if (objInOut.IsCheckoutByMe(FFID))
                        {
                            dRow = dt.NewRow();
                            dRow["ICON"] = _ExIcon;
                            dRow["ATTACHMENTNAME"] = Path.GetFileName(Filename);
                            dRow["FILENAMEPATH"] = Filename;
                            dRow["ATTACHMENTID"] = FFID;
                            dRow["SRNO"] = "";
                            dRow["ISCHECKOUT"] = "COM";
                            dt.Rows.Add(dRow);
                        }
                        else
                        {
                            dRow = dt.NewRow();
                            dRow["ICON"] = _ExIcon;
                            dRow["ATTACHMENTNAME"] = Path.GetFileName(Filename);
                            dRow["FILENAMEPATH"] = Filename;
                            dRow["ATTACHMENTID"] = FFID;
                            dRow["SRNO"] = "";
                            dRow["ISCHECKOUT"] = "CO";
                            dt.Rows.Add(dRow);
                        }
                    }
                    else
                    {
                        dRow = dt.NewRow();
                        dRow["ICON"] = _ExIcon;
                        dRow["ATTACHMENTNAME"] = Path.GetFileName(Filename);
                        dRow["FILENAMEPATH"] = Filename;
                        dRow["ATTACHMENTID"] = FFID;
                        dRow["SRNO"] = "";
                        dRow["ISCHECKOUT"] = "";
                        dt.Rows.Add(dRow);
                    }
                }
                ViewState["dtDoc"] = dt;
                dt.Dispose();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        private void HideLoadingPanel()
        {
            // Registers a client script that hides the _lpWF loading panel.
            ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "_lpWF.Hide();", true);
        }

        #region [ Lookup ]
        /// <summary>
        /// Restores the saved lookup table when the lookup rebinds on a later request.
        /// </summary>
        protected void glkpAutoTransTo_DataBinding(object sender, EventArgs e)
        {
            if (ViewState["gridlookupdata_TransTo"] != null)
            {
                glkpAutoTransTo.DataSource = (DataTable)ViewState["gridlookupdata_TransTo"];
            }
        }
        /// <summary>
        /// Same as the To lookup, using the else-target table.
        /// </summary>
        protected void glkpAutoTransElse_DataBinding(object sender, EventArgs e)
        {
            if (ViewState["gridlookupdata_TransElse"] != null)
            {
                glkpAutoTransElse.DataSource = (DataTable)ViewState["gridlookupdata_TransElse"];
            }
        }
        /// <summary>
        /// Lists the step's transitions for the automatic-transition target, with one row per
        /// transition: its id, action name and next step. The id column is hidden but stays the
        /// lookup's value, and the table is saved in ViewState for rebinding.
        /// </summary>
        private void FillTranstionsLookup()
        {
            try
            {
                DataTable dataTable = new DataTable();
                dataTable.Columns.Add("TRANSID");
                dataTable.Columns.Add("ACTIONNAME");
                dataTable.Columns.Add("STEP");
                DataRow dr;
                foreach (WFStepTransitions step in ((WFSteps)Session["OBJSTEP"]).STEPTRANSITIONS)
                {
                    dr = dataTable.NewRow();
                    dr["TRANSID"] = step.TRANSID;
                    dr["ACTIONNAME"] = step.ACTIONNAME;
                    dr["STEP"] = step.NEXTSTEP;
                    dataTable.Rows.Add(dr);
                }

                glkpAutoTransTo.DataSource = dataTable;
                ViewState["gridlookupdata_TransTo"] = glkpAutoTransTo.DataSource;
                glkpAutoTransTo.DataBind();
                glkpAutoTransTo.Columns["TRANSID"].Visible = false;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Same list as the To lookup with an extra first row whose TRANSID is "". An empty stored
        /// else target therefore selects "Stay on this step".
        /// </summary>
        private void FillTranstionsLookupElse()
        {
            try
            {
                DataTable dataTable = new DataTable();
                dataTable.Columns.Add("TRANSID");
                dataTable.Columns.Add("ACTIONNAME");
                dataTable.Columns.Add("STEP");

                DataRow dr = dataTable.NewRow();
                dr["TRANSID"] = "";
                dr["ACTIONNAME"] = "Stay on this step";
                dr["STEP"] = "None";
                dataTable.Rows.InsertAt(dr, 0);
                foreach (WFStepTransitions step in ((WFSteps)Session["OBJSTEP"]).STEPTRANSITIONS)
                {
                    dr = dataTable.NewRow();
                    dr["TRANSID"] = step.TRANSID;
                    dr["ACTIONNAME"] = step.ACTIONNAME;
                    dr["STEP"] = step.NEXTSTEP;
                    dataTable.Rows.Add(dr);
                }

                glkpAutoTransElse.DataSource = dataTable;
                ViewState["gridlookupdata_TransElse"] = glkpAutoTransElse.DataSource;
                glkpAutoTransElse.DataBind();
                glkpAutoTransElse.Columns["TRANSID"].Visible = false;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        #endregion [ Lookup ]
        /// <summary>
        /// Re-applies the client enabled states from the current checkbox and radio values before a
        /// failed save returns, so the controls match the user's choices after the callback.
        /// </summary>
        private void ResetControlState()
        {
            try
            {
                rdAutoTransMode1.ClientEnabled = chkEnableAutomaicTransition.Checked;
                rdAutoTransMode2.ClientEnabled = chkEnableAutomaicTransition.Checked;
                rdAutoTransFlg1.ClientEnabled = chkEnableAutomaicTransition.Checked;
                rdAutoTransFlg2.ClientEnabled = chkEnableAutomaicTransition.Checked;
                rdAutoTransFlg3.ClientEnabled = chkEnableAutomaicTransition.Checked;

                // The same three flag cases as on first load: no action, index criteria and
                // digital signature. The else target is cleared for the first and third.
                if (rdAutoTransFlg1.Checked)
                {
                    spinAutoTransDays.ClientEnabled = true;
                    tmNoAction.ClientEnabled = true;
                    cmbIndex.ClientEnabled = false;
                    cmbCondition.ClientEnabled = false;
                    txtIndexValue.ClientEnabled = false;
                    glkpAutoTransElse.ClientEnabled = false;
                    glkpAutoTransElse.Value = "";
                }
                else if (rdAutoTransFlg2.Checked)
                {
                    spinAutoTransDays.ClientEnabled = false;
                    tmNoAction.ClientEnabled = false;
                    cmbIndex.ClientEnabled = true;
                    cmbCondition.ClientEnabled = true;
                    txtIndexValue.ClientEnabled = true;
                    glkpAutoTransElse.ClientEnabled = true;
                }
                else if (rdAutoTransFlg3.Checked)
                {
                    spinAutoTransDays.ClientEnabled = false;
                    tmNoAction.ClientEnabled = false;
                    cmbIndex.ClientEnabled = false;
                    cmbCondition.ClientEnabled = false;
                    txtIndexValue.ClientEnabled = false;
                    glkpAutoTransElse.ClientEnabled = false;
                    glkpAutoTransElse.Value = "";
                }
                // The To lookup is enabled regardless of the checkbox.
                glkpAutoTransTo.ClientEnabled = true;
                spinODDays.ClientEnabled = chkEnableOVerdue.Checked;
                tmAfterdue.ClientEnabled = chkEnableOVerdue.Checked;
                txtODSubject.ClientEnabled = chkEnableOVerdue.Checked;
                txtODMessage.ClientEnabled = chkEnableOVerdue.Checked;
                spinRemindBefore.ClientEnabled = chkEnableNotification.Checked;
                tmBeforedue.ClientEnabled = chkEnableNotification.Checked;
                txtRemiderSubject.ClientEnabled = chkEnableNotification.Checked;
                txtReminderMessage.ClientEnabled = chkEnableNotification.Checked;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        protected void UP_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, this.Page);
        }

        /// <summary>
        /// Restores the index list saved by FillIndexes when the combo rebinds on a later request.
        /// </summary>
        protected void cmbIndex_DataBinding(object sender, EventArgs e)
        {
            if (ViewState["cmbIndex"] != null)
            {
                cmbIndex.DataSource = (System.Data.DataTable)ViewState["cmbIndex"];
            }
        }

        /// <summary>
        /// Page method that returns "T" when the name is already used by a step in the workflow and
        /// "F" otherwise. Names are trimmed and compared in upper case in the app culture. For
        /// example, typing "approve" when "APPROVE" exists gives "T". Errors also return "T".
        /// </summary>
        [System.Web.Services.WebMethod(EnableSession = true)]
        public static string IsDuplicateStep(string StepName)
        {
            try
            {
                // In edit mode the step's own saved name counts as free. For example, editing
                // "Review" and typing " review " returns "F".
                if (HttpContext.Current.Session["OPMODESTEP"].ToString() == "E")
                {
                    if (StepName.Trim().ToUpper(Common.getculture()) == ((WFSteps)HttpContext.Current.Session["OBJSTEP"]).STEPNAME.ToUpper(Common.getculture()))
                    {
                        return "F";
                    }
                }
                if (((Workflow)HttpContext.Current.Session["OBJWF"]).Steps.Find(m => m.STEPNAME.ToUpper(Common.getculture()) == StepName.Trim().ToUpper(Common.getculture())) == null)
                {
                    return "F";
                }
                return "T";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "T";
            }
        }

        /// <summary>
        /// Save entry point. The checks run in order, and the first failure resets the control
        /// states, posts its message with the tab to open (0 General, 2 Automatic Transitions, 3
        /// Notification) and returns. Only when all checks pass does PerformSave run, and SUCCESS
        /// is posted when it returns true.
        /// </summary>
        protected void ASPxCallbackPanel1_Callback(object sender, DevExpress.Web.CallbackEventArgsBase e)
        {
            try
            {
                // When participants cannot be edited later, at least one participant is required
                // now.
                if (chkEditParticipants.Checked == false)
                {
                    if (AttachParticipants.ItemCount == 0)
                    {
                        cmdNext.JSProperties.Add("cp_ALERT", Resources.messages.SW6);
                        cmdNext.JSProperties.Add("cp_TABINDEX", "0");
                        ResetControlState();
                        return;
                    }
                }
                else
                {
                    // An edited step that may have editable, empty participants is checked for
                    // incoming automatic moves. The ids of all transitions that move to this step
                    // are collected, and the save fails if any step auto-transitions through one
                    // of them.
                    if (((string)Session["OPMODESTEP"] == "E") && AttachParticipants.ItemCount == 0)
                    {
                        List<string> TransList = new List<string>();
                        foreach (WFSteps wstep in ((Workflow)Session["OBJWF"]).Steps)
                        {
                            foreach (WFStepTransitions wtrans in wstep.STEPTRANSITIONS)
                            {
                                if (wtrans.MOVESTOSTEP == ((WFSteps)Session["OBJSTEP"]).STEPID)
                                {
                                    TransList.Add(wtrans.TRANSID);
                                }
                            }
                        }

                        dynamic st = ((Workflow)Session["OBJWF"]).Steps
                                                .AsEnumerable()
                                                .Where(u => TransList.Contains(u.AUTOTRANSTO) & u.ENABLEAUTOTRANSITION & u.AUTOTRANSMODE == AutomaticTransitionMode.NextTransition)
                                                .Select(u => u.STEPID);
                        if (st != null)
                        {
                            // The first matching step fails the save, so the loop never reaches a
                            // second element.
                            foreach (var p in st)
                            {
                                Convert.ToString(p);
                                ResetControlState();
                                cmdNext.JSProperties.Add("cp_ALERT", Resources.messages.SW47);
                                cmdNext.JSProperties.Add("cp_TABINDEX", "0");
                                return;
                            }
                        }
                    }
                }

                // With automatic transition on in the first mode, the steps targeted by the chosen
                // To and Else transitions are collected. Any target step with no participants
                // fails the save with the Automatic Transitions tab opened and the To lookup
                // focused.
                if (chkEnableAutomaicTransition.Checked == true && rdAutoTransMode1.Checked == true)
                {
                    List<string> StepList = new List<string>();
                    foreach (WFSteps wstep in ((Workflow)Session["OBJWF"]).Steps)
                    {
                        foreach (WFStepTransitions wtrans in wstep.STEPTRANSITIONS)
                        {
                            // A lookup with no selection is read as an empty string.
                            if ((wtrans.TRANSID == Convert.ToString(glkpAutoTransTo.Value)) || (wtrans.TRANSID == Convert.ToString(glkpAutoTransElse.Value)))
                            {
                                StepList.Add(wtrans.MOVESTOSTEP);
                            }
                        }
                    }

                    dynamic st = ((Workflow)Session["OBJWF"]).Steps
                                                .AsEnumerable()
                                                .Where(u => StepList.Contains(u.STEPID) & (u.PARTICIPANTS == null || u.PARTICIPANTS == ""))
                                                .Select(u => u.STEPID);
                    if (st != null)
                    {
                        foreach (var p in st)
                        {
                            Convert.ToString(p);
                            ResetControlState();
                            cmdNext.JSProperties.Add("cp_ALERT", Resources.messages.SW46);
                            cmdNext.JSProperties.Add("cp_TABINDEX", "2");
                            glkpAutoTransTo.Focus();
                            return;
                        }
                    }
                }
                // Enabled reminders need at least one recipient in the before-due list.
                if (chkEnableNotification.Checked == true)
                {
                    if (AttachToBefore.ItemCount == 0)
                    {
                        ResetControlState();
                        cmdNext.JSProperties.Add("cp_ALERT", Resources.messages.SW11);
                        cmdNext.JSProperties.Add("cp_TABINDEX", "3");
                        return;
                    }
                }
                // Enabled overdue notices need at least one recipient in the after-due list; they
                // use the same message and tab as reminders.
                if (chkEnableOVerdue.Checked == true)
                {
                    if (AttachToAfter.ItemCount == 0)
                    {
                        ResetControlState();
                        cmdNext.JSProperties.Add("cp_ALERT", Resources.messages.SW11);
                        cmdNext.JSProperties.Add("cp_TABINDEX", "3");
                        return;
                    }
                }
                // A failed PerformSave has already posted its own alert or shown its error, so
                // nothing more is added here.
                if (PerformSave())
                {
                    cmdNext.JSProperties.Add("cp_ALERT", "SUCCESS");
                    cmdNext.JSProperties.Add("cp_TABINDEX", "0");
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

       
    }
}
