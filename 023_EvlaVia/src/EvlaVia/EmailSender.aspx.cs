/*
 * Backs a page that creates or edits a scheduled email job. On first load it reads MODE and ID
 * from the request and fills the profile list. In edit mode it also loads the stored job through
 * GetDetails and copies every setting into the form controls. Later postbacks are routed by the
 * text of the post-event argument (FILLINDEX##, NewFolder##, NewFile::, AddUser, Save## and
 * others) to helpers that edit the folder, recipient and attachment lists. Those lists persist
 * between requests as DataTables in ViewState, and the body persists in Session["EMAILBODY"]; each
 * helper reads a table, changes it and writes it back. A save runs SaveJob, and only when it
 * returns true are the old scheduled task deleted and a new one created.
 */
using System;
using System.Collections;
using System.Data;
using System.IO;
using System.Text.RegularExpressions;
using System.Web.UI;
using System.Windows.Forms;
using System.Linq;
using System.Collections.Generic;
using DBOperation;
using DevExpress.Web;
using JalraVex.ProfileIndex;
using obveFen;
using obveFen.EmailJobConfig;
using static obveFen.MainModule;
using System.Threading;
using System.Globalization;
using System.Configuration;

namespace EvlaVia
{
    public partial class EmailSender : System.Web.UI.Page
    {
        #region declarations
        /// <summary>
        /// Page-level connection, created and opened at the start of Page_Load and closed and
        /// disposed in its finally block. GetDetails, SaveJob and the two additional-property fill
        /// methods use it, and they are all called from inside Page_Load while it is open.
        /// </summary>
        clsSQLDBOperation objDB;
        private string Profileid;
        /// <summary>
        /// Folder grid source with FOLDERID and FOLDERNAME columns. It is built on first load and
        /// kept in ViewState["dtFoldersList"]. SaveJob reloads it from there, because a field set
        /// on first load is gone on the next request's page instance.
        /// </summary>
        DataTable dtFolders;
        DataTable dtIndexes;
        DataTable dtAsgnProp;
        DataSet dsStatic;
        /// <summary>
        /// Holds the schedule settings that CreateScheduler joins into one '?'-separated string.
        /// Page_Load fills it only after SaveJob returns true.
        /// </summary>
        public WindowsTaskScheduler ObjWindowScheduler { get; set; } = new WindowsTaskScheduler();

        /// <summary>
        /// Job name as loaded in edit mode. It is copied to ViewState["previousTaskname"] because
        /// the save arrives on a later postback and must delete the scheduled task registered under
        /// this name, even if the user has renamed the job.
        /// </summary>
        private string previousTaskname = "";
        /// <summary>
        /// Loaded job name, restored from ViewState in SaveJob. Comparing it with the text box lets
        /// the duplicate-name check tell a rename apart from saving under the same name.
        /// </summary>
        private string jName = "";

        /// <summary>
        /// Job settings object. GetDetails fills it in edit mode on first load, and SaveJob
        /// rebuilds it from the form. SaveJob also stores the JobId returned by the stored
        /// procedure in it, which Page_Load then hands to the scheduler.
        /// </summary>
        private EmailJobConfig emailjobconfig;
        private EmailFileOpenMode _Mode;
        /// <summary>
        /// Job ID parsed from the request on first load. ViewState["EmailJobID"] carries it to
        /// later postbacks, where this field is back to 0.
        /// </summary>
        public int EmailJobId;
        /// <summary>
        /// Written into SRNO of each attachment row. It starts at 0 on every request, and AddDocs
        /// increments it only after adding the dynamic-file placeholder row, so ordinary rows take
        /// whatever value it has at that moment.
        /// </summary>
        private int iconCounter = 0;
        #endregion

        #region gloabl variable
        /// <summary>
        /// Sets both the formatting culture and the UI culture of the request thread from the
        /// LNCulture app setting before the controls are built. Resource lookups such as
        /// Resources.messages and culture-sensitive conversions then follow that setting. Passing
        /// false tells CultureInfo not to apply user overrides from the machine's regional
        /// settings.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        /// <summary>
        /// Open mode for the current request. It is set from the MODE query value on first load and
        /// rebuilt from ViewState["OpenMode"] before a save, since the backing field is not kept
        /// between requests.
        /// </summary>
        public EmailFileOpenMode Mode
        {
            get { return _Mode; }
            set { _Mode = value; }
        }

        #endregion

        #region Page Events

        /// <summary>
        /// Single entry point for every request. On first load it sets up the form, and in edit
        /// mode it fills the form from the stored job. On a postback it inspects the
        /// __EVENTARGUMENT value and runs only the first branch whose marker matches. The order of
        /// the checks therefore matters when an argument contains more than one marker, for example
        /// the Save## branch is reached only if none of the earlier prefixes matched.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {

                // The login check runs before any database work, so the connection below is
                // created only once it returns.
                Common.CheckUserLogin(false);
                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                // Errors from either the first-load or the postback work are reported here through
                // Common.Error_Display. The outer finally still closes and disposes objDB
                // afterwards.
                try
                {
                    if (!IsPostBack)
                    {
                        // Cleared on every first load so a body left in the session by an earlier
                        // job does not show up in this form. Edit mode refills it from the stored
                        // job further down.
                        Session["EMAILBODY"] = null;

                        string StrVal = "";

                        // Only the exact trimmed value "ADD" selects add mode; any other value
                        // means edit. A missing MODE value makes Trim throw on null, and the catch
                        // below reports it before the form is set up.
                        if (Request["MODE"].Trim().ToString() == "ADD")
                            Mode = EmailFileOpenMode.ADD;
                        else
                            Mode = EmailFileOpenMode.EDIT;
                        // ID must parse as an Int32 even in add mode. Otherwise Convert.ToInt32
                        // throws and the rest of the first-load setup is skipped.
                        EmailJobId = Convert.ToInt32(Request["ID"].Trim());

                        // Stored as 0 for add and 1 for edit. The Save## branch turns it back into
                        // a mode by comparing its text with "0".
                        ViewState["OpenMode"] = (Request["MODE"].Trim() == "ADD" ? 0 : 1);
                        ViewState["EmailJobID"] = EmailJobId.ToString();
                        FillProfile();
                        if (StrVal != "")
                        {
                            cmbRuleProfile.Value = StrVal.Split(new string[] { "♠" }, StringSplitOptions.None)[0];
                            FillIndex(cmbRuleProfile.Value.ToString());
                        }
                        // The empty folder table goes into ViewState before binding, so AddFolder
                        // and DeleteFolder later edit this same object. ViewState keeps the
                        // reference until the page serializes it, so the rows added below in edit
                        // mode are persisted as well.
                        dtFolders = new DataTable();
                        dtFolders.Columns.Add("FOLDERID");
                        dtFolders.Columns.Add("FOLDERNAME");
                        ViewState["dtFoldersList"] = dtFolders;
                        gvFolders.DataSource = dtFolders;
                        gvFolders.DataBind();
                        dtIndexes = new DataTable();
                        // Recipient picker, running in Users browse mode with deletable rows and
                        // link buttons. Its rows come from ViewState["dtUser"].
                        AttachInitiators.UserID = clsAppSetting.ApplicationSetting.UserID;
                        AttachInitiators.AllowDelete = true;
                        AttachInitiators.ShowOnlyInitiator = false;
                        AttachInitiators.ShowWorkflowUser = false;
                        AttachInitiators.ShowLinkButton = true;
                        AttachInitiators.AllowDelete = true;
                        AttachInitiators.UserControlMode = UCAttachment.BrowseMode.Users;


                        // Attachment picker, running in Files browse mode. Its rows come from
                        // ViewState["dtDoc"].
                        AttachRefDocs.UserID = clsAppSetting.ApplicationSetting.UserID;
                        AttachRefDocs.AllowDelete = true;
                        AttachRefDocs.ShowLinkButton = true;
                        AttachRefDocs.UserControlMode = UCAttachment.BrowseMode.Files;
                        AttachRefDocs.IsTriggeredByUser = false;
                        AttachRefDocs.ShowOnlyInitiator = false;
                        AttachRefDocs.ShowWorkflowUser = false;

                        // Ensures emailjobconfig is not null in add mode. Edit mode replaces it
                        // with the object GetDetails builds.
                        emailjobconfig = new EmailJobConfig();

                        if (Mode == EmailFileOpenMode.ADD)
                        {
                            objDB.OpenConnection();
                            // In add mode the sender field starts with the TAGVAL stored under
                            // SMTPUSERNAME in SERVERSETTINGS, and the count spinner starts at 0.
                            txtFromEmail.Text = objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='SMTPUSERNAME'", false).ToString();
                            spCount.Value = 0;
                        }
                        if (Mode == EmailFileOpenMode.EDIT)
                        {
                            // Edit mode enables the schedule controls directly. Add mode enables
                            // them only through the FILLINDEX## postback, after a profile has been
                            // chosen.
                            cmbApplyTo.ClientEnabled = true;
                            cmbInterval.ClientEnabled = true;
                            cmbRuleBaseDate.ClientEnabled = true;
                            cmbRuleProfile.ClientEnabled = true;
                            tmTime.ClientEnabled = true;
                            cmbAmPm.ClientEnabled = true;
                            cmbSendEmail.ClientEnabled = true;
                            spCount.ClientEnabled = true;                            
                            btnNext.ClientEnabled = true;
                            btnNext.ClientEnabled = true;
                            DataSet dsJobConfig = new DataSet();

                            ArrayList alTaskParameters = new ArrayList();
                            ArrayList alTaskValues = new ArrayList();

                            alTaskParameters.Add("MODE"); alTaskValues.Add(1);
                            alTaskParameters.Add("JOBID"); alTaskValues.Add(EmailJobId);
                            // Reads the job, email and attachment tables through
                            // GET_EMAILCONFIGURATION. An exception there propagates to the catch
                            // below and leaves the form unfilled.
                            emailjobconfig = GetDetails(EmailJobId);

                            // Previous Name Task
                            previousTaskname = emailjobconfig.JobName;
                            // Kept so the save can delete the scheduled task registered under the
                            // old name.
                            ViewState["previousTaskname"] = previousTaskname;
                            txtJobName.Text = emailjobconfig.JobName;
                            // Lets SaveJob accept the job's own row in the duplicate-name count
                            // when the name is unchanged.
                            ViewState["jName"] = emailjobconfig.JobName;

                            List<string> FolderId = emailjobconfig.FolderId;
                            // Each stored folder entry is a backslash path, and the lookup uses
                            // only the part after the last backslash. For example, "A\B\C12" gives
                            // lenFolderPath 7 and CharlastChar 3, so Substring(4, 3) yields "C12".
                            // With no backslash LastIndexOf returns -1, so the whole trimmed entry
                            // is used.
                            for (int i = 0; i <= FolderId.Count - 1; i++)
                            {
                                // Each row is added before it is filled by index i. That lines up
                                // only because the table is empty when the loop starts.
                                DataRow dr = dtFolders.NewRow();
                                dtFolders.Rows.Add(dr);
                                dtFolders.Rows[i]["FOLDERID"] = FolderId[i].Trim();
                                int lenFolderPath = FolderId[i].Trim().Length;
                                int CharlastChar = FolderId[i].LastIndexOf("\\");
                                string FolderName = FolderId[i].Trim().Substring(CharlastChar + 1, lenFolderPath - CharlastChar - 1);
                                objDB.OpenConnection();
                                // The display name comes from the database function DBO.NAMEPATH,
                                // called with the folder ID and 'N'. Single quotes are doubled so
                                // the ID fits inside the SQL literal.
                                dtFolders.Rows[i]["FOLDERNAME"] = objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH('" + FolderName.Replace("'", "''") + "','N')", false);
                            }
                            gvFolders.DataSource = dtFolders;
                            gvFolders.DataBind();
                            // Stored enum values are used directly as combo indexes, so the item
                            // order in the markup must match the ApplyTo, EmailDuration and
                            // EmailInterval enums.
                            cmbApplyTo.SelectedIndex = (int)emailjobconfig.Applyto;
                            cmbRuleProfile.Value = emailjobconfig.ProfileId;
                            // FillIndex must run before the base-date value is set, because it
                            // rebuilds cmbRuleBaseDate's items for this profile. Setting the value
                            // first would target the old item list.
                            FillIndex(emailjobconfig.ProfileId);
                            cmbRuleBaseDate.Value = emailjobconfig.PropertyId;
                            cmbSendEmail.SelectedIndex = (int)emailjobconfig.SendEmailDuration;
                            spCount.Text = emailjobconfig.SendEmailTime.ToString();
                            cmbInterval.SelectedIndex = (int)emailjobconfig.SendEmailInterval;


                            objDB.OpenConnection();


                            #region
                            // USERGROUPIDS is a comma list. Only entries starting with UR (name
                            // taken from USERMASTER) or GR (name taken from GROUPMASTER) are
                            // restored, and entries with any other prefix are passed over here.
                            // Each AddUsers call appends one row to ViewState["dtUser"].
                            string[] UsershareId = emailjobconfig.UserGroupIDs.Split(',').ToList().ToArray<string>();
                            string UserGroupName;
                            foreach (string str in UsershareId)
                            {
                                if (str.StartsWith("UR"))
                                {
                                    UserGroupName = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + str.Replace("'", "''") + "'", false).ToString();
                                    AddUsers(str, UserGroupName);
                                }
                                else if (str.StartsWith("GR"))
                                {
                                    UserGroupName = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + str.Replace("'", "''") + "'", false).ToString();
                                    AddUsers(str, UserGroupName);
                                }
                            }
                            // Assigns the rebuilt recipient table to the control, reads back its
                            // item list and flags, and refreshes the panel so the restored
                            // recipients appear.
                            AttachInitiators.AssignDatasource = (DataTable)ViewState["dtUser"];
                            var Value = AttachInitiators.GetItemList;
                            var status = AttachInitiators.ShowWorkflowUser;
                            var status1 = AttachInitiators.IsTriggeredByUser;
                            var status2 = AttachInitiators.ShowOnlyInitiator;
                            upInitiators.Update();

                            #endregion

                            // EmailResendTime is stored as text with hours and minutes separated
                            // by ':'. Both parts are added to the date part of a default DateTime,
                            // so only the time of day matters. For example, "09:30" becomes 9 h 30
                            // min. A value with no ':' makes timeconcat[1] throw.
                            chkConsolidatedEmail.Checked = emailjobconfig.IsConsolidatedEmail;
                            DateTime tm = new DateTime();
                            string[] timeconcat = emailjobconfig.EmailResendTime.ToString().Split(':');
                            TimeSpan timeToAdd = new TimeSpan(Convert.ToInt16(timeconcat[0]), Convert.ToInt16(timeconcat[1]), 0);
                            tmTime.DateTime = tm.Date + timeToAdd;
                            // TimeFormat is used as the AM/PM combo index, so AM and PM must keep
                            // the order of the combo's items.
                            cmbAmPm.SelectedIndex = (int)emailjobconfig.TimeFormat;

                            // The first criterion's controls are enabled and filled only when the
                            // stored job has that criterion. Addisnotis true selects index 1 of
                            // the is/is-not combo, and false selects index 0.
                            ckbAdditional.Checked = emailjobconfig.Addcriteria;
                            ckbAdditional.ClientEnabled = true;
                            if (emailjobconfig.Addcriteria)
                            {
                                cmbValue.ClientEnabled = true;
                                cmbAdditionalProperty.ClientEnabled = true;
                                cmbIsNotIs.ClientEnabled = true;
                                cmbValue.Value = emailjobconfig.Addvalue.ToString();
                                cmbAdditionalProperty.Value = emailjobconfig.Addindexname;
                                cmbIsNotIs.SelectedIndex = emailjobconfig.Addisnotis == true ? 1 : 0;
                            }

                            // Same restore for the second criterion, using its own set of combos.
                            chkExtraAdditionalCriteria.Checked = emailjobconfig.AddExtracriteria;
                            chkExtraAdditionalCriteria.ClientEnabled = true;
                            if (emailjobconfig.AddExtracriteria)
                            {
                                cmbExtraValue.ClientEnabled = true;
                                cmbExtraAdditionalProperty.ClientEnabled = true;
                                cmbExtraIsNotIs.ClientEnabled = true;
                                cmbExtraValue.Value = emailjobconfig.AddExtravalue.ToString();
                                cmbExtraAdditionalProperty.Value = emailjobconfig.AddExtraindexname;
                                cmbExtraIsNotIs.SelectedIndex = emailjobconfig.AddExtraisnotis == true ? 1 : 0;
                            }
                            // QualifyExact true selects index 1 and false selects index 0. SaveJob
                            // maps these two indexes back to the same values.
                            cmbExactlyUpto.SelectedIndex = emailjobconfig.QualifyExact == true ? 1 : 0;
                            cmbExactlyUpto.ClientEnabled = true;

                            // Runjob doubles as the run combo index. Index 0 disables both day
                            // pickers, index 1 shows the weekday picker and restores Weekday, and
                            // any other value shows the month-day picker.
                            cmbRunat.SelectedIndex = emailjobconfig.Runjob;

                            cmbRunat.ClientEnabled = true;

                            if (cmbRunat.SelectedIndex == 0)
                            {
                                lblOn.ClientEnabled = false;
                                cmbWeekDay.ClientEnabled = false;
                                cmbMonthDay.ClientEnabled = false;
                            }
                            else if (cmbRunat.SelectedIndex == 1)
                            {
                                lblOn.Enabled = true;
                                cmbWeekDay.ClientEnabled = true;
                                cmbWeekDay.Visible = true;
                                cmbMonthDay.Visible = false;
                                cmbMonthDay.ClientEnabled = false;
                                cmbWeekDay.SelectedIndex = emailjobconfig.Weekday;
                            }
                            else
                            {
                                lblOn.ClientEnabled = true;
                                cmbWeekDay.ClientEnabled = false;
                                cmbWeekDay.Visible = false;
                                cmbMonthDay.Visible = true;
                                cmbMonthDay.ClientEnabled = true;
                                // Monthday is stored 1-based, because SaveJob writes SelectedIndex
                                // + 1, so 1 is subtracted here to get the combo index. For
                                // example, a stored day 15 selects index 14.
                                cmbMonthDay.SelectedIndex = (emailjobconfig.Monthday) - 1;
                            }
                            
                            txtFromEmail.Text = emailjobconfig.FromEmail.ToString();
                            txtFromName.Text = emailjobconfig.FromName.ToString();
                            txtTo.Text = emailjobconfig.EmailTo.ToString();
                            txtCc.Text = emailjobconfig.EmailCC.ToString();
                            txtBcc.Text = emailjobconfig.EmailBcc.ToString();
                            txtSubject.Text = emailjobconfig.Subject.ToString();

                            HTMLMessage.Html = emailjobconfig.EmailBody.ToString();
                            // The body is also placed in Session["EMAILBODY"]. SaveJob and the
                            // REFRESHBODY## branch read the body from there, not from the editor
                            // control.
                            Session["EMAILBODY"] = emailjobconfig.EmailBody.ToString();
                            // GetDetails fills listId and AttachmentFileNamePath in the same loop,
                            // so index i points at the same attachment in both lists. An ID
                            // containing DYNAMICFILEFOLDERID only ticks chkAttachFiles, and
                            // SaveJob adds that row again when saving with the box ticked. Every
                            // other ID becomes a row in ViewState["dtDoc"].
                            for (int i = 0; i <= emailjobconfig.AttachmentFileNamePath.Count - 1; i++)
                            {
                                if (emailjobconfig.listId[i].Contains("DYNAMICFILEFOLDERID"))
                                {
                                    chkAttachFiles.Checked = true;
                                }
                                else
                                {
                                    AddDocs(emailjobconfig.AttachmentFileNamePath[i], emailjobconfig.listId[i], "", true);
                                }
                                // Rebinds on every pass, so the control holds the full table after
                                // the last pass. With no attachments the control is not assigned
                                // here at all.
                                AttachRefDocs.AssignDatasource = (DataTable)ViewState["dtDoc"];
                                _ = AttachRefDocs.GetItemList;
                                _ = AttachRefDocs.ShowWorkflowUser;
                                _ = AttachRefDocs.IsTriggeredByUser;
                                _ = AttachRefDocs.ShowOnlyInitiator;
                                upRefDocs.Update();
                            }
                        }


                    }
                    else
                    {
                        // A RemoveItem argument has '##'-separated parts: [1] names the list
                        // (STEPPARTICIPANTS, BEFORE, AFTER or REFDOCS) and [2] is the ATTACHMENTID
                        // to drop. For example, "RemoveItem##REFDOCS##FL0012" removes the row
                        // whose ID is FL0012 from the attachment table.
                        if (Request[postEventArgumentID].Contains("RemoveItem"))
                        {
                            // The attachment table is refreshed from the control before branching,
                            // and dtUser is cleared. RemoveUser then stores a fresh table built
                            // from the control's current rows.
                            ViewState["dtDoc"] = AttachRefDocs.getItemSource;
                            ViewState["dtUser"] = null;
                            string Button_Id = Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None)[1];
                            string FileId = Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None)[2];
                            if (Button_Id.ToString() == "STEPPARTICIPANTS")
                            {
                                // Takes the recipient control's current rows, drops the matching
                                // ID, and rebinds from ViewState["dtUser"], which RemoveUser has
                                // just written.
                                DataTable dtDoc = AttachInitiators.getItemSource;
                                RemoveUser(FileId, dtDoc);
                                AttachInitiators.AssignDatasource = (DataTable)ViewState["dtUser"];
                                var Value = AttachInitiators.GetItemList;
                                var status = AttachInitiators.ShowWorkflowUser;
                                var status1 = AttachInitiators.IsTriggeredByUser;
                                var status2 = AttachInitiators.ShowOnlyInitiator;
                                upInitiators.Update();
                            }
                            else if(Button_Id.ToString() == "BEFORE")
                            {
                                // Removes the ID from the attachment control's rows. RemoveUser
                                // stores the result under dtUser, and that table is rebound to the
                                // attachment control.
                                DataTable dtDoc = AttachRefDocs.getItemSource;
                                RemoveUser(FileId, dtDoc);
                                AttachRefDocs.AssignDatasource = (DataTable)ViewState["dtUser"];
                                var Value = AttachRefDocs.GetItemList;
                                var status = AttachRefDocs.ShowWorkflowUser;
                                var status1 = AttachRefDocs.IsTriggeredByUser;
                                var status2 = AttachRefDocs.ShowOnlyInitiator;
                                upRefDocs.Update();
                            }
                            else if (Button_Id.ToString() == "AFTER")
                            {
                                // Same handling as the BEFORE branch: the result is stored under
                                // dtUser and bound to the attachment control.
                                DataTable dtDoc = AttachRefDocs.getItemSource;
                                RemoveUser(FileId, dtDoc);
                                AttachRefDocs.AssignDatasource = (DataTable)ViewState["dtUser"];
                                var Value = AttachRefDocs.GetItemList;
                                var status = AttachRefDocs.ShowWorkflowUser;
                                var status1 = AttachRefDocs.IsTriggeredByUser;
                                var status2 = AttachRefDocs.ShowOnlyInitiator;
                                upRefDocs.Update();
                            }
                            else if(Button_Id.ToString() == "REFDOCS")
                            {
                                // RemoveDoc writes the shortened table to ViewState["dtDoc"]. That
                                // table is rebound here, and it is also the list a later save
                                // reads.
                                DataTable dtDoc = AttachRefDocs.getItemSource;
                                RemoveDoc(FileId, dtDoc);
                                AttachRefDocs.AssignDatasource = (DataTable)ViewState["dtDoc"];
                                upRefDocs.Update();
                            }
                        }
                        else if (Request[postEventArgumentID].StartsWith("FILLINDEX##"))
                        {
                            // Sent when a profile is chosen. It loads that profile's properties
                            // into the base-date and criterion combos, then resets the schedule
                            // combos to their first entries and enables them. The run-at combo is
                            // left disabled at index 0.
                            FillIndex(Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None)[1]);
                            cmbRuleProfile.ClientEnabled = true;
                            cmbRuleBaseDate.ClientEnabled = true;
                            cmbRuleBaseDate.SelectedIndex = 0;
                            ckbAdditional.ClientEnabled = true;
                            ckbAdditional.ClientEnabled = true;
                            chkExtraAdditionalCriteria.ClientEnabled = true;
                            chkExtraAdditionalCriteria.ClientEnabled = true;
                            cmbExactlyUpto.ClientEnabled = true;
                            cmbExactlyUpto.SelectedIndex = 0;
                            spCount.ClientEnabled = true;
                            cmbInterval.ClientEnabled = true;
                            cmbInterval.SelectedIndex = 0;
                            cmbSendEmail.ClientEnabled = true;
                            cmbSendEmail.SelectedIndex = 0;
                            cmbRunat.ClientEnabled = false;
                            cmbRunat.SelectedIndex = 0;
                            tmTime.ClientEnabled = true;
                            cmbAmPm.ClientEnabled = true;
                            cmbAmPm.SelectedIndex = 0;
                            btnNext.ClientEnabled = true;
                        }
                        else if (Request[postEventArgumentID].StartsWith("NewFolder##"))
                        {
                            // The text after '##' has the form 'folderId#folderName': the part
                            // before the first '#' is the ID and the part after the last '#' is
                            // the name. AddFolder returns false for a folder already in the list
                            // or on an error, which shows message AES9. On success the apply-to
                            // combo is enabled.
                            var FolderPath = Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None)[1].ToString();
                            if (AddFolder(FolderPath.ToString().Split('#').First(), FolderPath.ToString().Split('#').Last()) == true)
                            {
                                cmbApplyTo.Enabled = true;
                                cmbApplyTo.ClientEnabled = true;
                            }
                            else
                                ScriptManager.RegisterStartupScript(this, typeof(Page), "Alert", "showerrormessage('" + Resources.messages.AES9 + "')", true);
                        }
                        else if (Request[postEventArgumentID].StartsWith("NewFile::"))
                        {
                            ViewState["dtDoc"] = AttachRefDocs.getItemSource;
                            // The argument has the form 'NewFile::ids::names', with both lists
                            // comma-separated and in the same order. The attachment table is
                            // seeded from the control first, so changes made on the client are
                            // kept. Each ID and name pair then becomes a row through AddDocs. The
                            // names list needs at least as many entries as the IDs list.
                            string[] FFID = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[1].Split(new string[] { ",", }, StringSplitOptions.None);
                            string[] FFName = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[2].Split(new string[] { ",", }, StringSplitOptions.None);
                            for (int i = 0; i < FFID.Length; i++)
                            {
                                AddDocs(FFName[i].Trim(), FFID[i].Trim(), "", true);
                            }
                            AttachRefDocs.AssignDatasource = (DataTable)ViewState["dtDoc"];
                            upRefDocs.Update();
                        }
                        else if (Request[postEventArgumentID].StartsWith("DeleteFolder##"))
                        {
                            // Removes the folder whose FOLDERID equals the text after '##' from
                            // the grid table.
                            DeleteFolder(Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None)[1]);
                        }
                        else if (Request[postEventArgumentID].StartsWith("VALIDATEDATEINDEX##"))
                        {
                            // Clears the base-date selection if the chosen property is not a Date
                            // property of the loaded profile.
                            ValidateIndex(Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None)[1]);
                        }
                        else if (Request[postEventArgumentID].StartsWith("BindAdditionalProperty##"))
                        {
                            // Fills the value list of the first criterion for the property ID
                            // after '##'.
                            FillAddtionalPropertyValues(Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None)[1]);
                        }
                        else if (Request[postEventArgumentID].StartsWith("BindExtraAdditionalProperty##"))
                        {
                            // Fills the value list of the second criterion for the property ID
                            // after '##'.
                            FillExtraAddtionalPropertyValues(Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None)[1]);
                        }
                        else if (Request[postEventArgumentID].StartsWith("REFRESHBODY##"))
                        {
                            // Redraws the editor from the session body. Session["EMAILBODY"] must
                            // be set by now, because ToString on a null value throws.
                            HTMLMessage.Html = Session["EMAILBODY"].ToString();
                            upEmailBody.Update();
                        }
                        else if (Request[postEventArgumentID].Contains("AddUser"))
                        {
                            // The argument is '::'-separated: [1] IDs, [2] names and [3] icons as
                            // comma lists, and [4] the list name. dtUser is cleared first, so the
                            // recipient table is rebuilt from this argument's IDs alone rather
                            // than added to the earlier rows. Only STEPPARTICIPANTS rebinds the
                            // recipient control.
                            ViewState["dtUser"] = null;
                            string[] UserGrpID = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[1].Split(new string[] { ",", }, StringSplitOptions.None);
                            string[] UserGrpName = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[2].Split(new string[] { ",", }, StringSplitOptions.None);
                            string[] UserGrpIcon = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[3].Split(new string[] { ",", }, StringSplitOptions.None);
                            string UserMenuName = Request[postEventArgumentID].Split(new string[] { "::" }, StringSplitOptions.None)[4];

                            for (int i = 0; i < UserGrpID.Length; i++)
                            {
                                AddUsers(UserGrpID[i].Trim(), UserGrpName[i].Trim());
                            }
                            if (UserMenuName == "STEPPARTICIPANTS")
                            {
                                AttachInitiators.AssignDatasource = (DataTable)ViewState["dtUser"];
                                var Value = AttachInitiators.GetItemList;
                                var status = AttachInitiators.ShowWorkflowUser;
                                var status1 = AttachInitiators.IsTriggeredByUser;
                                var status2 = AttachInitiators.ShowOnlyInitiator;
                                upInitiators.Update();
                            }

                        }
                        else if ((!Request[postEventArgumentID].Contains("NewFile##")) && (Request[postEventArgumentID].Contains("Save##")))
                        {
                            // Mode is rebuilt from ViewState because the value set on first load
                            // is lost on a postback. SaveJob replaces emailjobconfig, and the
                            // JobId it stores there, taken from the procedure's output, is what
                            // the scheduler receives.
                            Mode = (ViewState["OpenMode"].ToString() == "0" ? EmailFileOpenMode.ADD : EmailFileOpenMode.EDIT);
                            if (SaveJob(Mode, emailjobconfig) == true)
                            {
                                // Scheduler fields are read from the form after a successful save.
                                // MonthDay gets the raw combo index here, not the 1-based day that
                                // SaveJob stores.
                                ObjWindowScheduler.TaskName = txtJobName.Text.Trim();
                                ObjWindowScheduler.JobId = emailjobconfig.JobId;
                                ObjWindowScheduler.JobName = txtJobName.Text.Trim();
                                ObjWindowScheduler.RunJob = cmbRunat.SelectedIndex;
                                ObjWindowScheduler.TimeFormat = (DayTimeformat)cmbAmPm.SelectedIndex;
                                ObjWindowScheduler.WeekDay = cmbWeekDay.SelectedIndex;
                                ObjWindowScheduler.MonthDay = cmbMonthDay.SelectedIndex;
                                ObjWindowScheduler.SendEmailInterval = (EmailInterval)cmbInterval.SelectedIndex;
                                ObjWindowScheduler.EmailResendTime = tmTime.Text.Trim();
                                ObjWindowScheduler.blnCreateSchedule = true;
                                ObjWindowScheduler.OpenMode = Mode == EmailFileOpenMode.ADD ? true : false;
                                // In edit mode the task under the name loaded on first load is
                                // deleted before the new one is created, so renaming the job does
                                // not leave the old task registered.
                                if (Mode == EmailFileOpenMode.EDIT)
                                {
                                    DeleteScheduler(ViewState["previousTaskname"].ToString());
                                }
                                CreateScheduler();
                                // The client script that closes the window runs only after both
                                // scheduler calls have returned without throwing.
                                ScriptManager.RegisterStartupScript(this, this.GetType(), "", "window.Win_Close_Refresh();", true);
                            }
                        }
                    }
                }
                catch (Exception ex)
                {
                    Common.Error_Display(ex);
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                // Runs on every request, so the page-level connection never outlives Page_Load.
                if (!(objDB == null))
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
            }
        }
        /// <summary>
        /// Deletes every row whose ATTACHMENTID equals FileID and stores the table as
        /// ViewState["dtUser"]. The index steps back after each RemoveAt so the row that moves up
        /// is still checked. For example, with rows [A,B,B,C] and FileID B, i=1 removes the first
        /// B, i returns to 1 and removes the second B, leaving [A,C].
        /// </summary>
        void RemoveUser(string FileID, DataTable dtDoc)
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
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Same removal as RemoveUser, but the result is stored as ViewState["dtDoc"], the
        /// attachment list that SaveJob reads.
        /// </summary>
        void RemoveDoc(string FileID, DataTable dtDoc)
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
        /// Calls GET_EMAILCONFIGURATION with MODE 1 and the job ID, then maps three result tables.
        /// Row 0 of table 0 holds the schedule and criteria, row 0 of table 1 holds the email
        /// header and body, and table 2 holds one row per attachment. A missing table, row or
        /// column, or a value of the wrong type in a direct cast, throws, and the exception is
        /// rethrown to the caller.
        /// </summary>
        public EmailJobConfig GetDetails(int JobId)
        {
            var dsJobConfig = new DataSet();
            ArrayList alTaskParameters = new ArrayList();
            ArrayList alTaskValues = new ArrayList();
            EmailJobConfig objEmailConfig = new EmailJobConfig();

            try
            {
                alTaskParameters.Add("MODE"); alTaskValues.Add(1);
                alTaskParameters.Add("JOBID"); alTaskValues.Add(JobId);

                dsJobConfig = objDB.storeProcedureDataset("GET_EMAILCONFIGURATION", alTaskParameters, alTaskValues);

                //JOBCONFIG
                objEmailConfig.JobId = JobId;
                objEmailConfig.JobName = dsJobConfig.Tables[0].Rows[0]["JOBNAME"].ToString();
                // FOLDERLIST is split on commas without trimming, and Page_Load trims each entry
                // when it rebuilds the grid. An empty FOLDERLIST yields a list with one empty
                // entry.
                List<string> FolderList = dsJobConfig.Tables[0].Rows[0]["FOLDERLIST"].ToString().Split(',').ToList();
                objEmailConfig.FolderId = FolderList;
                // Unboxed straight to the enum, so the column must come back as an int.
                objEmailConfig.Applyto = (ApplyTo)dsJobConfig.Tables[0].Rows[0]["APPLYTO"];
                objEmailConfig.ProfileId = dsJobConfig.Tables[0].Rows[0]["RULEFORPROFILE"].ToString();
                objEmailConfig.PropertyId = dsJobConfig.Tables[0].Rows[0]["RULEFORINDEX"].ToString();
                // SENDEMAILDURATION is a bit: true maps to After and false maps to Before.
                if ((bool)dsJobConfig.Tables[0].Rows[0]["SENDEMAILDURATION"] == true)
                {
                    objEmailConfig.SendEmailDuration = EmailDuration.After;
                }
                else
                {
                    objEmailConfig.SendEmailDuration = EmailDuration.Before;
                }
                objEmailConfig.SendEmailTime = Convert.ToInt16(dsJobConfig.Tables[0].Rows[0]["SENDEMAILTIME"]);
                // SENDEMAILINTERVAL 0 maps to Days, 1 maps to Weeks, and any other value maps to
                // Months.
                if ((int)dsJobConfig.Tables[0].Rows[0]["SENDEMAILINTERVAL"] == 0)
                {
                    objEmailConfig.SendEmailInterval = EmailInterval.Days;
                }
                else if ((int)dsJobConfig.Tables[0].Rows[0]["SENDEMAILINTERVAL"] == 1)
                {
                    objEmailConfig.SendEmailInterval = EmailInterval.Weeks;
                }
                else
                {
                    objEmailConfig.SendEmailInterval = EmailInterval.Months;
                }

                // EMAILAMPM is a bit: true maps to PM and false maps to AM.
                if ((bool)dsJobConfig.Tables[0].Rows[0]["EMAILAMPM"] == true)
                {
                    objEmailConfig.TimeFormat = DayTimeformat.PM;
                }
                else
                {
                    objEmailConfig.TimeFormat = DayTimeformat.AM;
                }

                objEmailConfig.EmailResendTime = dsJobConfig.Tables[0].Rows[0]["EMAILRESENDTIME"].ToString();
                objEmailConfig.Lastrundate = dsJobConfig.Tables[0].Rows[0]["LASTRUNDATE"].ToString();
                objEmailConfig.Addcriteria = (bool)dsJobConfig.Tables[0].Rows[0]["ADDCRITERIA"];
                objEmailConfig.Addindexname = dsJobConfig.Tables[0].Rows[0]["ADDINDEXNAME"].ToString();
                objEmailConfig.Addisnotis = (bool)dsJobConfig.Tables[0].Rows[0]["ADDISNOTIS"];
                objEmailConfig.Addvalue = dsJobConfig.Tables[0].Rows[0]["ADDVALUE"].ToString();
                objEmailConfig.AddExtracriteria = (bool)dsJobConfig.Tables[0].Rows[0]["ADDEXTRACRITERIA"];
                objEmailConfig.AddExtraindexname = dsJobConfig.Tables[0].Rows[0]["ADDEXTRAINDEXNAME"].ToString();
                objEmailConfig.AddExtraisnotis = (bool)dsJobConfig.Tables[0].Rows[0]["ADDEXTRAISNOTIS"];
                objEmailConfig.AddExtravalue = dsJobConfig.Tables[0].Rows[0]["ADDEXTRAVALUE"].ToString();
                objEmailConfig.UserGroupIDs = dsJobConfig.Tables[0].Rows[0]["USERGROUPIDS"].ToString();
                objEmailConfig.IsConsolidatedEmail = (bool)dsJobConfig.Tables[0].Rows[0]["ISCONSOLIDATEEMAIL"];
                objEmailConfig.QualifyExact = (bool)dsJobConfig.Tables[0].Rows[0]["QUALIFYEXACT"];
                // Both values are parsed from their text form. SaveJob writes -99 for whichever of
                // the two does not apply to the run mode, so -99 can come back here and must
                // parse.
                objEmailConfig.Weekday = int.Parse(dsJobConfig.Tables[0].Rows[0]["WEEKDAY"].ToString());
                objEmailConfig.Monthday = int.Parse(dsJobConfig.Tables[0].Rows[0]["MONTHDAY"].ToString());
                objEmailConfig.Username = dsJobConfig.Tables[0].Rows[0]["USERNAME"].ToString();
                // Saved for SaveJob, which keeps this owner on an edit instead of replacing it
                // with the current user.
                ViewState["JobUserName"] = objEmailConfig.Username;

                objEmailConfig.Runjob = (int)dsJobConfig.Tables[0].Rows[0]["RUNJOB"];

                //EMAILCONFIG
                objEmailConfig.FromEmail = dsJobConfig.Tables[1].Rows[0]["FROMEMAIL"].ToString();
                objEmailConfig.FromName = dsJobConfig.Tables[1].Rows[0]["FROMNAME"].ToString();
                objEmailConfig.EmailTo = dsJobConfig.Tables[1].Rows[0]["EMAILTO"].ToString();
                objEmailConfig.EmailCC = dsJobConfig.Tables[1].Rows[0]["EMAILCC"].ToString();
                objEmailConfig.EmailBcc = dsJobConfig.Tables[1].Rows[0]["EMAILBCC"].ToString();
                objEmailConfig.Subject = dsJobConfig.Tables[1].Rows[0]["SUBJECT"].ToString();
                objEmailConfig.EmailBody = dsJobConfig.Tables[1].Rows[0]["EMAILBODY"].ToString();

                //ATTACHMENTS
                List<string> AttachmentFileNamePathList = new List<string>();
                objEmailConfig.listId = new List<string>();
                // Name paths and IDs are appended in the same loop, so both lists keep the same
                // length and order.
                for (int i=0; i<= dsJobConfig.Tables[2].Rows.Count-1; i++)
                {

                    AttachmentFileNamePathList.Add(dsJobConfig.Tables[2].Rows[i]["ATTACHMENTNAMEPATH"].ToString());
                    objEmailConfig.listId.Add(dsJobConfig.Tables[2].Rows[i]["ATTACHMENTID"].ToString());
                }
                objEmailConfig.AttachmentFileNamePath = AttachmentFileNamePathList;
                
                return objEmailConfig;
            }
            catch (Exception ex)
            {
                throw;
            }
            finally
            {
                // The dataset is disposed only after its values have been copied into the config
                // object.
                dsJobConfig.Dispose();
                alTaskParameters = null;
                alTaskValues = null;
            }
        }

        /// <summary>
        /// Checks the form in a fixed order and stops at the first failure, showing a client alert
        /// and returning false. It then builds the job from the form, the session body and the
        /// ViewState tables. The job is written with UPDATE_EMAILJOBTEMPLATECONFIG and each
        /// attachment with its own UPDATEATTACHMENTS call. A database exception is rethrown, so
        /// Page_Load reports it and makes no scheduler call.
        /// </summary>
        public bool SaveJob(EmailFileOpenMode mode, EmailJobConfig EmailJobConfig = null)
        {

            // Parallel lists, one entry per procedure parameter: name, value, direction flag, SQL
            // type and size. They are matched by position, so each parameter must add to all five
            // in the same order.
            ArrayList paramName = new ArrayList();
            ArrayList paramVal = new ArrayList();
            ArrayList dflag = new ArrayList();
            ArrayList resOutParam = new ArrayList();
            ArrayList dtypes = new ArrayList();
            ArrayList dSize = new ArrayList();
            try
            {
                int count;
                // Counts existing jobs with the upper-cased, quote-doubled name. If the result
                // does not parse, TryParse leaves count at 0.
                int.TryParse(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM EMAILJOBCONFIGURATION WHERE JOBNAME=N'" + txtJobName.Text.Trim().ToUpper().Replace("'", "''") + "'", false).ToString(), out count);
                if (ViewState["jName"] != null)
                {
                    jName = ViewState["jName"].ToString();
                }
                else
                {
                    jName = "";
                }
                // A name clash blocks the save unless the name equals the one loaded on first
                // load. For example, editing 'Daily' without renaming gives count 1, but the names
                // match, so the save goes on. In add mode jName is empty, so any match blocks the
                // save.
                if ((count > 0) & (jName != txtJobName.Text.Trim()))
                {
                    ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format(@"alert(""" + Resources.messages.AES14 + @"\n{0}"");", ""), true);
                    return false;
                }
                // At least one folder is required. The folder list is read from ViewState because
                // the field is empty on a postback.
                dtFolders = (DataTable)ViewState["dtFoldersList"];
                if (dtFolders.Rows.Count == 0)
                {
                    ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format(@"alert(""" + Resources.messages.AES15 + @"\n{0}"");", ""), true);
                    return false;
                }
                if (txtJobName.Text.Trim() == "")
                {
                    ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format(@"alert(""" + Resources.messages.AES1 + @"\n{0}"");", ""), true);
                    return false;
                }
                // When the first criterion is ticked, a value must be entered for it.
                if ((ckbAdditional.Checked == true) && (cmbValue.Text == ""))
                {
                    ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format(@"alert(""" + Resources.messages.AES19 + @"\n{0}"");", ""), true);
                    return false;
                }
                if (string.IsNullOrEmpty(txtFromEmail.Text))
                {
                    ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format(@"alert(""" + Resources.messages.AES2 + @"\n{0}"");", ""), true);
                    return false;
                }
                // The sender must be a single address, so commas and semicolons are refused before
                // the format check.
                if ((txtFromEmail.Text.Contains(",")) | (txtFromEmail.Text.Contains(";")))
                {
                    ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format(@"alert(""" + Resources.messages.AES18 + @"\n{0}"");", ""), true);
                    return false;
                }
                // validateEmail accepts comma lists and <<...>> placeholders, so the
                // single-address rule for the sender rests on the check above.
                if (validateEmail(txtFromEmail.Text.Trim()) == false)
                {
                    ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format(@"alert(""" + Resources.messages.AES13 + @"\n{0}"");", ""), true);
                    return false;
                }
                // A To address is required. The format check that follows accepts a comma list of
                // addresses and placeholders.
                if (string.IsNullOrEmpty(txtTo.Text))
                {
                    ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format(@"alert(""" + Resources.messages.AES12 + @"\n{0}"");", ""), true);
                    return false;
                }
                if (validateEmail(txtTo.Text.Trim()) == false)
                {
                    ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format(@"alert(""" + Resources.messages.AES12 + @"\n{0}"");", ""), true);
                    return false;
                }
                // Cc and Bcc are optional; they are checked only when not blank.
                if ((txtCc.Text.Trim() != "") && (validateEmail(txtCc.Text.Trim()) == false))
                {
                    ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format(@"alert(""" + Resources.messages.AES10 + @"\n{0}"");", ""), true);
                    return false;
                }
                if ((txtBcc.Text.Trim() != "") && (validateEmail(txtBcc.Text.Trim()) == false))
                {
                    ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format(@"alert(""" + Resources.messages.AES11 + @"\n{0}"");", ""), true);
                    return false;
                }
                // For a consolidated email, angle brackets are refused in the sender name and
                // address, the recipients and the subject.
                if ((chkConsolidatedEmail.Checked) && ((txtFromName.Text.Trim().ToString().Contains("<")) || (txtFromName.Text.Trim().ToString().Contains(">")) || (txtFromEmail.Text.Trim().ToString().Contains("<")) || (txtFromEmail.Text.Trim().ToString().Contains(">")) || (txtTo.Text.Trim().ToString().Contains("<")) || (txtTo.Text.Trim().ToString().Contains(">")) || (txtCc.Text.Trim().ToString().Contains("<")) || (txtCc.Text.Trim().ToString().Contains(">")) || (txtBcc.Text.Trim().ToString().Contains("<")) || (txtBcc.Text.Trim().ToString().Contains(">")) || (txtSubject.Text.Trim().ToString().Contains("<")) || (txtSubject.Text.Trim().ToString().Contains(">")) || (txtFromName.Text.Trim().ToString().Contains("<")) || (txtFromName.Text.Trim().ToString().Contains(">"))))
                {
                    ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format(@"alert(""" + Resources.messages.AES23 + @"\n{0}"");", ""), true);
                    return false;
                }
                if (mode == EmailFileOpenMode.EDIT)
                {
                    // In edit mode all stored attachment rows of the job are removed first. The
                    // loop after the main procedure writes the current list back.
                    objDB.cmdExecuteNonQuery("DELETE FROM EMAILJOBATTACHMENTS WHERE JOBID='" + Convert.ToInt32(ViewState["EmailJobID"].ToString()).ToString() + "'", null, null, null, null);
                }
                // With chkAttachFiles ticked, a DYNAMICFILEFOLDERID row is added unless the table
                // already holds a row whose FILENAMEPATH is '<<FileName>>' or
                // 'DYNAMICFILEFOLDERID'. AddDocs then runs its own check against '<<FILENAME>>',
                // the value it writes, so the placeholder is added only once.
                if (chkAttachFiles.Checked == true)
                {
                    bool exist = true;
                    DataTable dtDoc = (DataTable)ViewState["dtDoc"];
                    if(dtDoc != null)
                    {
                        for (int i = 0; i < dtDoc.Rows.Count; i++)
                        {
                            if ((dtDoc.Rows[i]["FILENAMEPATH"].ToString() == "<<FileName>>") || (dtDoc.Rows[i]["FILENAMEPATH"].ToString() == "DYNAMICFILEFOLDERID"))
                            {
                                exist = false;
                            }
                        }
                    }
                    if (exist == true)
                    {
                        AddDocs("<<Filename>>", "DYNAMICFILEFOLDERID");
                    }
                }
                // The config is rebuilt from scratch, so nothing loaded by GetDetails carries over
                // except through the form, Session and ViewState.
                emailjobconfig = new EmailJobConfig();
                if(Session["EMAILBODY"] != null)
                {
                    emailjobconfig.EmailBody = Session["EMAILBODY"].ToString();
                }
                else
                {
                    emailjobconfig.EmailBody = ""; 
                }
                
                // A consolidated email needs the HTML-encoded '< RepeatText >' marker in the body.
                // Without it the save stops with message AES99.
                if (emailjobconfig.EmailBody.Contains("&lt; RepeatText &gt;") == false)
                {
                    if(chkConsolidatedEmail.Checked)
                    {
                        ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format(@"alert(""" + Resources.messages.AES99 + @"\n{0}"");", ""), true);
                        return false;
                    }
                }
                emailjobconfig.JobName = txtJobName.Text.Trim();
                emailjobconfig.FolderId = new List<string>();
                dtFolders = (DataTable)ViewState["dtFoldersList"];
                // Folder IDs are taken in grid order, and the FOLDERLIST parameter below joins
                // them in that same order.
                for (int i = 0; i < dtFolders.Rows.Count; i++)
                {                
                        emailjobconfig.FolderId.Add(dtFolders.Rows[i]["FOLDERID"].ToString());
                }
                // The combo index is cast straight to the enum, so the combo items must follow the
                // enum order.
                emailjobconfig.Applyto = (ApplyTo)(cmbApplyTo.SelectedIndex);
                emailjobconfig.ProfileId = cmbRuleProfile.Value.ToString();
                emailjobconfig.PropertyId = cmbRuleBaseDate.Value.ToString();
                emailjobconfig.IsEnable = true;
                emailjobconfig.SendEmailDuration = (EmailDuration)cmbSendEmail.SelectedIndex;
                // Blank spinner text is saved as 0. Any other text must parse as an Int16.
                emailjobconfig.SendEmailTime = Convert.ToInt16(spCount.Text.ToString() == "" ? "0" : spCount.Text.ToString());
                emailjobconfig.SendEmailInterval = (EmailInterval)cmbInterval.SelectedIndex;
                emailjobconfig.EmailResendTime = tmTime.Text;
                emailjobconfig.TimeFormat = (DayTimeformat)cmbAmPm.SelectedIndex;
                emailjobconfig.Addcriteria = (ckbAdditional.Checked == true ? true : false);
                emailjobconfig.AddExtracriteria = (chkExtraAdditionalCriteria.Checked == true ? true : false);
                if (ckbAdditional.Checked)
                {
                    emailjobconfig.Addindexname = cmbAdditionalProperty.Value.ToString();
                    emailjobconfig.Addisnotis = (cmbIsNotIs.SelectedIndex == 0 ? false : true);
                    emailjobconfig.Addvalue = cmbValue.Text.Trim();
                }
                else
                {
                    // DBNull.Value.ToString() returns an empty string, so an unticked criterion is
                    // saved with empty text and false.
                    emailjobconfig.Addindexname = System.DBNull.Value.ToString();
                    emailjobconfig.Addisnotis = false;
                    emailjobconfig.Addvalue = System.DBNull.Value.ToString();
                }
                if (chkExtraAdditionalCriteria.Checked)
                {
                    emailjobconfig.AddExtraindexname = cmbExtraAdditionalProperty.Value.ToString();
                    emailjobconfig.AddExtraisnotis = (cmbExtraIsNotIs.SelectedIndex == 0 ? false : true);
                    emailjobconfig.AddExtravalue = cmbExtraValue.Text.Trim();
                }
                else
                {
                    emailjobconfig.AddExtraindexname = System.DBNull.Value.ToString();
                    emailjobconfig.AddExtraisnotis = false;
                    emailjobconfig.AddExtravalue = System.DBNull.Value.ToString();
                }
                emailjobconfig.QualifyExact = (cmbExactlyUpto.SelectedIndex == 0 ? false : true);
                emailjobconfig.Runjob = cmbRunat.SelectedIndex;
                // Run mode index 0 stores -99 in both day fields. Index 1, weekly, stores the
                // weekday index. Any other index, monthly, stores a 1-based day, so combo index 0
                // becomes day 1.
                if (cmbRunat.SelectedIndex == 0)
                {
                    emailjobconfig.Weekday = -99;
                    emailjobconfig.Monthday = -99;
                }
                else if (cmbRunat.SelectedIndex == 1) //Weekly
                {
                    emailjobconfig.Weekday = cmbWeekDay.SelectedIndex;
                    emailjobconfig.Monthday = -99;
                }
                else //Monthly
                {
                    emailjobconfig.Weekday = -99;
                    emailjobconfig.Monthday = cmbMonthDay.SelectedIndex + 1;
                }

                emailjobconfig.FromEmail = txtFromEmail.Text.Trim();
                emailjobconfig.FromName = txtFromName.Text.Trim();
                emailjobconfig.EmailTo = txtTo.Text.Trim();
                emailjobconfig.EmailCC = txtCc.Text.Trim();
                emailjobconfig.EmailBcc = txtBcc.Text.Trim();
                emailjobconfig.Subject = txtSubject.Text.Trim();
                if(Session["EMAILBODY"] != null)
                {
                    emailjobconfig.EmailBody = Session["EMAILBODY"].ToString();
                }
                else
                {
                    emailjobconfig.EmailBody = ""; 
                }
                emailjobconfig.AttachmentFileNamePath = new List<string>();
                // Reads the Mode property, not the mode argument. Page_Load sets both to the same
                // value before calling.
                if (Mode == EmailFileOpenMode.ADD)
                {
                    emailjobconfig.Lastrundate = System.DBNull.Value.ToString();
                }
                else
                {
                    // The last run date is read as text in SQL Server style 101 (mm/dd/yyyy). A
                    // result of "-1" is saved as an empty string, and the LASTRUNDATE parameter
                    // below then sends DBNull for it.
                    if (objDB.cmdExecuteScalar("SELECT CAST(CONVERT(NVARCHAR,LASTRUNDATE,101)AS NVARCHAR) FROM EMAILJOBCONFIGURATION WHERE JOBID= '" + ViewState["EmailJobID"].ToString() + "'", false).ToString() == "-1")
                        emailjobconfig.Lastrundate = System.DBNull.Value.ToString();
                    else
                    {
                        emailjobconfig.Lastrundate = objDB.cmdExecuteScalar("SELECT CAST(CONVERT(NVARCHAR,LASTRUNDATE,101)AS NVARCHAR) FROM EMAILJOBCONFIGURATION WHERE JOBID= '" + ViewState["EmailJobID"].ToString() + "'", false).ToString();
                    }
                }

                // Recipient IDs are taken from the control's item list, which GetDetails later
                // reads back as a comma list.
                emailjobconfig.UserGroupIDs = AttachInitiators.GetItemList;
                emailjobconfig.IsConsolidatedEmail = chkConsolidatedEmail.Checked;
                // The attachment table contributes only its ATTACHMENTID values. The loop after
                // the main procedure turns each ID into a name path.
                DataTable AttachWorkDocs = (DataTable)ViewState["dtDoc"];
                if (AttachWorkDocs != null)
                {
                    for (int i = 0; i <= AttachWorkDocs.Rows.Count - 1; i++)
                    {
                        emailjobconfig.AttachmentFileNamePath.Add(AttachWorkDocs.Rows[i]["ATTACHMENTID"].ToString());
                    }
                }

                // A new job is owned by the current user. An edited job keeps the USERNAME that
                // GetDetails saved in ViewState on first load.
                if (Mode == EmailFileOpenMode.ADD)
                {
                    emailjobconfig.JobOwner = clsAppSetting.ApplicationSetting.UserID.ToString();
                }
                else
                {
                    emailjobconfig.JobOwner = ViewState["JobUserName"].ToString();
                }
                paramName.Add("MODE");
                // MODE is 0 for add and 1 for edit.
                if (mode == EmailFileOpenMode.ADD) { paramVal.Add(0); } else { paramVal.Add(1); }
                dflag.Add(1);
                dtypes.Add(SqlDbType.Int);
                dSize.Add(4);

                paramName.Add("JOBID");
                // JOBID is the only parameter flagged 3. It is sent as DBNull in add mode, and the
                // procedure's first output value is read back as the job ID.
                if (mode == EmailFileOpenMode.ADD) { paramVal.Add(DBNull.Value); }
                else { paramVal.Add(Convert.ToInt32(ViewState["EmailJobID"].ToString())); }
                dflag.Add(3);
                dtypes.Add(SqlDbType.Int);
                dSize.Add(4);

                paramName.Add("ISENABLE");
                // ISENABLE is always true here, so both branches send the same value.
                if (mode == EmailFileOpenMode.EDIT) { paramVal.Add(emailjobconfig.IsEnable); } else { paramVal.Add(1); }
                dflag.Add(1);
                dtypes.Add(SqlDbType.Bit);
                dSize.Add(1);

                paramName.Add("JOBNAME");
                paramVal.Add(emailjobconfig.JobName);
                dflag.Add(1);
                dtypes.Add(SqlDbType.NVarChar);
                dSize.Add(50);

                paramName.Add("FOLDERLIST");
                // Joins the folder IDs with commas. For example, rows F1, F2 and F3 give
                // "F1,F2,F3", the form GetDetails splits on load.
                string strFolderList = "";
                for (int i = 0; i < dtFolders.Rows.Count; i++)
                {
                    if (i == 0)
                    {
                        strFolderList = dtFolders.Rows[i]["FOLDERID"].ToString();
                    }
                    else
                    {
                        strFolderList = strFolderList + "," + dtFolders.Rows[i]["FOLDERID"].ToString();
                    }
                }
                paramVal.Add(strFolderList);
                dflag.Add(1);
                dtypes.Add(SqlDbType.NVarChar);
                dSize.Add(4000);

                paramName.Add("APPLYTO");
                // Enum values are passed as boxed enums with SqlDbType.Int. SENDEMAILDURATION and
                // EMAILAMPM below are passed the same way but as Bit.
                paramVal.Add(emailjobconfig.Applyto);
                dflag.Add(1);
                dtypes.Add(SqlDbType.Int);
                dSize.Add(4);

                paramName.Add("RULEFORPROFILE");
                paramVal.Add(emailjobconfig.ProfileId);
                dflag.Add(1);
                dtypes.Add(SqlDbType.Char);
                dSize.Add(6);

                paramName.Add("RULEFORINDEX");
                paramVal.Add(emailjobconfig.PropertyId);
                dflag.Add(1);
                dtypes.Add(SqlDbType.Char);
                dSize.Add(6);

                paramName.Add("SENDEMAILDURATION");
                paramVal.Add(emailjobconfig.SendEmailDuration);
                dflag.Add(1);
                dtypes.Add(SqlDbType.Bit);
                dSize.Add(1);

                paramName.Add("SENDEMAILTIME");
                paramVal.Add(emailjobconfig.SendEmailTime);
                dflag.Add(1);
                dtypes.Add(SqlDbType.Int);
                dSize.Add(4);

                paramName.Add("SENDEMAILINTERVAL");
                paramVal.Add(emailjobconfig.SendEmailInterval);
                dflag.Add(1);
                dtypes.Add(SqlDbType.Int);
                dSize.Add(4);

                paramName.Add("EMAILRESENDTIME");
                paramVal.Add(emailjobconfig.EmailResendTime);
                dflag.Add(1);
                dtypes.Add(SqlDbType.NVarChar);
                dSize.Add(30);

                paramName.Add("EMAILAMPM");
                paramVal.Add(emailjobconfig.TimeFormat);
                dflag.Add(1);
                dtypes.Add(SqlDbType.Bit);
                dSize.Add(1);

                paramName.Add("FROMNAME");
                paramVal.Add(emailjobconfig.FromName);
                dflag.Add(1);
                dtypes.Add(SqlDbType.NVarChar);
                dSize.Add(50);

                paramName.Add("FROMEMAIL");
                paramVal.Add(emailjobconfig.FromEmail);
                dflag.Add(1);
                dtypes.Add(SqlDbType.NVarChar);
                dSize.Add(50);

                paramName.Add("EMAILTO");
                paramVal.Add(emailjobconfig.EmailTo);
                dflag.Add(1);
                dtypes.Add(SqlDbType.NVarChar);
                dSize.Add(1000);

                paramName.Add("EMAILCC");
                paramVal.Add(emailjobconfig.EmailCC);
                dflag.Add(1);
                dtypes.Add(SqlDbType.NVarChar);
                dSize.Add(1000);

                paramName.Add("EMAILBCC");
                paramVal.Add(emailjobconfig.EmailBcc);
                dflag.Add(1);
                dtypes.Add(SqlDbType.NVarChar);
                dSize.Add(1000);

                paramName.Add("SUBJECT");
                paramVal.Add(emailjobconfig.Subject);
                dflag.Add(1);
                dtypes.Add(SqlDbType.NVarChar);
                dSize.Add(1000);

                paramName.Add("EMAILBODY");
                // A blank body is sent as an empty string with size 10. Otherwise the size equals
                // the body's length.
                paramVal.Add(string.IsNullOrWhiteSpace(emailjobconfig.EmailBody) ? "" : emailjobconfig.EmailBody);
                dflag.Add(1);
                dtypes.Add(SqlDbType.NVarChar);
                if (string.IsNullOrWhiteSpace(emailjobconfig.EmailBody))
                    dSize.Add(10);
                else
                    dSize.Add(emailjobconfig.EmailBody.Length);

                paramName.Add("LASTRUNDATE");
                // Add mode always sends DBNull. Edit mode sends DBNull when the date read above
                // came back as "-1" or empty.
                if (mode == EmailFileOpenMode.ADD) { paramVal.Add(DBNull.Value); }
                else
                {
                    if (emailjobconfig.Lastrundate == "")
                    {
                        paramVal.Add(DBNull.Value);
                    }
                    else
                    {
                        paramVal.Add(emailjobconfig.Lastrundate);
                    }
                }
                dflag.Add(1);
                dtypes.Add(SqlDbType.NVarChar);
                dSize.Add(10);

                // The criterion parameters take one of three layouts. With both criteria, or only
                // the first, each criterion goes to its own parameters. Otherwise, with only the
                // second criterion or neither, the second criterion's values go into the ADD*
                // parameters and the first's into the ADDEXTRA* parameters, so a lone second
                // criterion is stored in the first slot.
                if (emailjobconfig.Addcriteria & emailjobconfig.AddExtracriteria)
                {
                    paramName.Add("ADDCRITERIA");
                    paramVal.Add(emailjobconfig.Addcriteria);
                    dflag.Add(1);
                    dtypes.Add(SqlDbType.Bit);
                    dSize.Add(1);

                    paramName.Add("ADDINDEXNAME");
                    paramVal.Add(emailjobconfig.Addindexname);
                    dflag.Add(1);
                    dtypes.Add(SqlDbType.Char);
                    dSize.Add(6);

                    paramName.Add("ADDISNOTIS");
                    paramVal.Add(emailjobconfig.Addisnotis);
                    dflag.Add(1);
                    dtypes.Add(SqlDbType.Bit);
                    dSize.Add(1);

                    paramName.Add("ADDVALUE");
                    paramVal.Add(emailjobconfig.Addvalue.ToString());
                    dflag.Add(1);
                    dtypes.Add(SqlDbType.NVarChar);
                    dSize.Add(256);

                    paramName.Add("ADDEXTRACRITERIA");
                    paramVal.Add(emailjobconfig.AddExtracriteria);
                    dflag.Add(1);
                    dtypes.Add(SqlDbType.Bit);
                    dSize.Add(1);

                    paramName.Add("ADDEXTRAINDEXNAME");
                    paramVal.Add(emailjobconfig.AddExtraindexname);
                    dflag.Add(1);
                    dtypes.Add(SqlDbType.Char);
                    dSize.Add(6);

                    paramName.Add("ADDEXTRAISNOTIS");
                    paramVal.Add(emailjobconfig.AddExtraisnotis);
                    dflag.Add(1);
                    dtypes.Add(SqlDbType.Bit);
                    dSize.Add(1);

                    paramName.Add("ADDEXTRAVALUE");
                    paramVal.Add(emailjobconfig.AddExtravalue.ToString());
                    dflag.Add(1);
                    dtypes.Add(SqlDbType.NVarChar);
                    dSize.Add(256);
                }
                else if (emailjobconfig.Addcriteria)
                {
                    paramName.Add("ADDCRITERIA");
                    paramVal.Add(emailjobconfig.Addcriteria);
                    dflag.Add(1);
                    dtypes.Add(SqlDbType.Bit);
                    dSize.Add(1);

                    paramName.Add("ADDINDEXNAME");
                    paramVal.Add(emailjobconfig.Addindexname);
                    dflag.Add(1);
                    dtypes.Add(SqlDbType.Char);
                    dSize.Add(6);

                    paramName.Add("ADDISNOTIS");
                    paramVal.Add(emailjobconfig.Addisnotis);
                    dflag.Add(1);
                    dtypes.Add(SqlDbType.Bit);
                    dSize.Add(1);

                    paramName.Add("ADDVALUE");
                    paramVal.Add(emailjobconfig.Addvalue.ToString());
                    dflag.Add(1);
                    dtypes.Add(SqlDbType.NVarChar);
                    dSize.Add(256);

                    paramName.Add("ADDEXTRACRITERIA");
                    paramVal.Add(emailjobconfig.AddExtracriteria);
                    dflag.Add(1);
                    dtypes.Add(SqlDbType.Bit);
                    dSize.Add(1);

                    paramName.Add("ADDEXTRAINDEXNAME");
                    paramVal.Add(emailjobconfig.AddExtraindexname);
                    dflag.Add(1);
                    dtypes.Add(SqlDbType.Char);
                    dSize.Add(6);

                    paramName.Add("ADDEXTRAISNOTIS");
                    paramVal.Add(emailjobconfig.AddExtraisnotis);
                    dflag.Add(1);
                    dtypes.Add(SqlDbType.Bit);
                    dSize.Add(1);

                    paramName.Add("ADDEXTRAVALUE");
                    paramVal.Add(emailjobconfig.AddExtravalue.ToString());
                    dflag.Add(1);
                    dtypes.Add(SqlDbType.NVarChar);
                    dSize.Add(256);
                }
                else
                {
                    paramName.Add("ADDCRITERIA");
                    paramVal.Add(emailjobconfig.AddExtracriteria);
                    dflag.Add(1);
                    dtypes.Add(SqlDbType.Bit);
                    dSize.Add(1);

                    paramName.Add("ADDINDEXNAME");
                    paramVal.Add(emailjobconfig.AddExtraindexname);
                    dflag.Add(1);
                    dtypes.Add(SqlDbType.Char);
                    dSize.Add(6);

                    paramName.Add("ADDISNOTIS");
                    paramVal.Add(emailjobconfig.AddExtraisnotis);
                    dflag.Add(1);
                    dtypes.Add(SqlDbType.Bit);
                    dSize.Add(1);

                    paramName.Add("ADDVALUE");
                    paramVal.Add(emailjobconfig.AddExtravalue.ToString());
                    dflag.Add(1);
                    dtypes.Add(SqlDbType.NVarChar);
                    dSize.Add(256);

                    paramName.Add("ADDEXTRACRITERIA");
                    paramVal.Add(emailjobconfig.Addcriteria);
                    dflag.Add(1);
                    dtypes.Add(SqlDbType.Bit);
                    dSize.Add(1);

                    paramName.Add("ADDEXTRAINDEXNAME");
                    paramVal.Add(emailjobconfig.Addindexname);
                    dflag.Add(1);
                    dtypes.Add(SqlDbType.Char);
                    dSize.Add(6);

                    paramName.Add("ADDEXTRAISNOTIS");
                    paramVal.Add(emailjobconfig.Addisnotis);
                    dflag.Add(1);
                    dtypes.Add(SqlDbType.Bit);
                    dSize.Add(1);

                    paramName.Add("ADDEXTRAVALUE");
                    paramVal.Add(emailjobconfig.Addvalue.ToString());
                    dflag.Add(1);
                    dtypes.Add(SqlDbType.NVarChar);
                    dSize.Add(256);
                }
                paramName.Add("QUALIFYEXACT");
                paramVal.Add(emailjobconfig.QualifyExact);
                dflag.Add(1);
                dtypes.Add(SqlDbType.Bit);
                dSize.Add(1);

                paramName.Add("RUNJOB");
                paramVal.Add(emailjobconfig.Runjob);
                dflag.Add(1);
                dtypes.Add(SqlDbType.Int);
                dSize.Add(4);

                if (string.IsNullOrEmpty(emailjobconfig.Weekday.ToString()))
                {
                    emailjobconfig.Weekday = 0;
                }
                paramName.Add("WEEKDAY");
                paramVal.Add(emailjobconfig.Weekday);
                dflag.Add(1);
                dtypes.Add(SqlDbType.Int);
                dSize.Add(4);

                if (string.IsNullOrEmpty(emailjobconfig.Monthday.ToString()))
                {
                    emailjobconfig.Monthday = -99;
                }
                paramName.Add("MONTHDAY");
                paramVal.Add(emailjobconfig.Monthday);
                dflag.Add(1);
                dtypes.Add(SqlDbType.Int);
                dSize.Add(4);

                paramName.Add("USERNAME");
                paramVal.Add(emailjobconfig.JobOwner);
                dflag.Add(1);
                dtypes.Add(SqlDbType.NVarChar);
                dSize.Add(100);

                paramName.Add("USERGROUPIDS");
                paramVal.Add(emailjobconfig.UserGroupIDs);
                dflag.Add(1);
                dtypes.Add(SqlDbType.VarChar);
                // The declared size equals the length of the recipient ID string.
                dSize.Add(emailjobconfig.UserGroupIDs.Length);

                paramName.Add("ISCONSOLIDATEEMAIL");
                paramVal.Add(emailjobconfig.IsConsolidatedEmail);
                dflag.Add(1);
                dtypes.Add(SqlDbType.Bit);
                dSize.Add(1);

                // Runs the insert or update. Its first output value becomes the job ID, which is
                // new in add mode, and both the attachment rows and the scheduler use it.
                objDB.storeProcedureNonQuery("UPDATE_EMAILJOBTEMPLATECONFIG", paramName, paramVal, dflag, ref resOutParam, dtypes, dSize);
                emailjobconfig.JobId = Convert.ToInt32(resOutParam[0]);

                // FLAG is 0 for the first attachment call and 1 for every later one. For example,
                // three attachments send 0, 1, 1.
                int flagattachment = 0;
                for (int i = 0; i <= emailjobconfig.AttachmentFileNamePath.Count - 1; i++)
                {
                    ArrayList ParameterName = new ArrayList();
                    ArrayList ParameterVal = new ArrayList();
                    ParameterName.Add("JOBID"); ParameterVal.Add(emailjobconfig.JobId);
                    ParameterName.Add("FLAG"); if (flagattachment == 0) { ParameterVal.Add(flagattachment); flagattachment = 1; } else { ParameterVal.Add(flagattachment); }
                    ParameterName.Add("ATTACHMENTID"); ParameterVal.Add(emailjobconfig.AttachmentFileNamePath[i].ToString());
                    ParameterName.Add("ATTACHMENTNAMEPATH");
                    // The dynamic-file entry is saved with DYNAMICFILEFOLDERID as its path. Any
                    // other ID gets a path from Common.GetPath, using the part after its last
                    // backslash and "N", cut to the text after the last '>'. For example, "A>B>C"
                    // becomes "C".
                    if(emailjobconfig.AttachmentFileNamePath[i] == "DYNAMICFILEFOLDERID")
                    {
                        ParameterVal.Add("DYNAMICFILEFOLDERID");
                    }
                    else
                    {
                        var Name = Common.GetPath(emailjobconfig.AttachmentFileNamePath[i].Split('\\').Last().ToString(), "N");
                       
                        Name = Name.Split(new char[] { '>' }).Last().ToString(); ParameterVal.Add(Name);
                    }
                    objDB.storeProcedureDataTable("UPDATEATTACHMENTS", ParameterName, ParameterVal, null);

                }
                return true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                paramName = null;
                paramVal = null;
            }
        }
        bool validateEmail(string EString)
        {
            try
            {
                var strArray = (EString.Split(',')).ToArray();
                for (int intCounter = 0; intCounter <= (strArray.Count()) - 1; intCounter++)
                {
                    if ((!((strArray[intCounter]).Trim().StartsWith("<<") & (strArray[intCounter]).Trim().EndsWith(">>"))) && (!(Regex.Match(strArray[intCounter].Trim().ToString(), "^([\\w-]+\\.)*?[\\w-]+@[\\w-]+\\.([\\w-]+\\.)*?[\\w]+$").Success)))
                        return false;
                }
                return true;
            }
            catch (Exception ex)
            {
                return false;
            }
        }

        /// <summary>
        /// Joins eleven scheduler fields with '?' in a fixed order: task name, job ID, job name,
        /// run mode, AM/PM, weekday, month day, interval, resend time, create flag and open mode.
        /// It sends them in one clsSocket call. Enums are sent as their names and booleans as True
        /// or False.
        /// </summary>
        public void CreateScheduler()
        {
            string Result = "";       
            Result = clsSocket.CREATEWINDOWSCHEDULER(ObjWindowScheduler.TaskName.ToString() + "?" + ObjWindowScheduler.JobId.ToString() + "?" + ObjWindowScheduler.JobName.ToString() + "?" +
                ObjWindowScheduler.RunJob.ToString() + "?" + ObjWindowScheduler.TimeFormat.ToString() + "?" + ObjWindowScheduler.WeekDay.ToString() + "?" + ObjWindowScheduler.MonthDay.ToString() + "?" + 
                ObjWindowScheduler.SendEmailInterval.ToString() + "?" + ObjWindowScheduler.EmailResendTime.ToString() +  "?" +
                ObjWindowScheduler.blnCreateSchedule.ToString() + "?" + ObjWindowScheduler.OpenMode.ToString());
        }
        /// <summary>
        /// Passes the task name through clsSocket. Page_Load calls this in edit mode with the name
        /// loaded on first load.
        /// </summary>
        public void DeleteScheduler(string JobName)
        {
            clsSocket.DELETEWINDOWSCHEDULER(JobName);
        }
        /// <summary>
        /// Appends one recipient row to ViewState["dtUser"], first creating the six-column table
        /// the attachment control binds to if none exists. The icon is chosen by ID prefix: WR
        /// (WR0005 and WR0006 each have their own image), UR, GR or PR. An ID with any other prefix
        /// adds no row, but the table is still saved. The name goes into both ATTACHMENTNAME and
        /// FILENAMEPATH.
        /// </summary>
        private void AddUsers(string UserID,string UserName)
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
                DataRow drdoc;


                if(UserID.Trim().StartsWith("WR"))
                {
                    drdoc = dtDoc.NewRow();
                    drdoc["ICON"] = (UserID.Trim() == "WR0005" ? "images\\WorkFlow\\wf-initiator.png" : (UserID.Trim() == "WR0006" ? "images\\WorkFlow\\list_users.png" : "images\\WorkFlow\\Aqua_Ball.png"));
                    drdoc["ATTACHMENTNAME"] = UserName;
                    drdoc["FILENAMEPATH"] = UserName;
                    drdoc["ATTACHMENTID"] = UserID;
                    drdoc["SRNO"] = "";
                    drdoc["ISCHECKOUT"] = "";
                    dtDoc.Rows.Add(drdoc);
                }
                else if(UserID.Trim().StartsWith("UR"))
                {
                    drdoc = dtDoc.NewRow();
                    drdoc["ICON"] = "images\\WorkFlow\\user.png";
                    drdoc["ATTACHMENTNAME"] = UserName;
                    drdoc["FILENAMEPATH"] = UserName;
                    drdoc["ATTACHMENTID"] = UserID;
                    drdoc["SRNO"] = "";
                    drdoc["ISCHECKOUT"] = "";
                    dtDoc.Rows.Add(drdoc);
                }
                else if (UserID.Trim().StartsWith("GR"))
                {
                    drdoc = dtDoc.NewRow();
                    drdoc["ICON"] = "images\\WorkFlow\\group.png";
                    drdoc["ATTACHMENTNAME"] = UserName;
                    drdoc["FILENAMEPATH"] = UserName;
                    drdoc["ATTACHMENTID"] = UserID;
                    drdoc["SRNO"] = "";
                    drdoc["ISCHECKOUT"] = "";
                    dtDoc.Rows.Add(drdoc);
                }
                else if (UserID.Trim().StartsWith("PR"))
                {
                    drdoc = dtDoc.NewRow();
                    drdoc["ICON"] = "images\\WorkFlow\\list_users.png";
                    drdoc["ATTACHMENTNAME"] = UserName;
                    drdoc["FILENAMEPATH"] = UserName;
                    drdoc["ATTACHMENTID"] = UserID;
                    drdoc["SRNO"] = "";
                    drdoc["ISCHECKOUT"] = "";
                    dtDoc.Rows.Add(drdoc);
                }

                ViewState["dtUser"] = dtDoc;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Appends an attachment row to ViewState["dtDoc"], creating the same six-column layout as
        /// AddUsers if needed. DYNAMICFILEFOLDERID adds a placeholder row once per table. Every
        /// other ID gets an icon and a path with the main-node prefix removed. ISCHECKOUT is set
        /// from ClsCheckInOut: "COM" when the current user has the file checked out, "CO" when it
        /// is checked out otherwise, and empty when it is not checked out.
        /// </summary>
        private void AddDocs(string Filename, string FFID, string IconID = null, bool NextDocsAttachenet = false)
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
                DataRow drdoc;

                string FileImages = null;
                if (FFID == "DYNAMICFILEFOLDERID")
                {
                    bool exist = false;
                    for (int i = 0; i <= dtDoc.Rows.Count - 1; i++)
                    {
                        if(dtDoc.Rows[i]["FILENAMEPATH"].ToString() == "<<FILENAME>>")
                        {
                            exist = true;
                        }
                    }
                    if(exist == false)
                    {
                        drdoc = dtDoc.NewRow();
                        drdoc["ATTACHMENTNAME"] = "<<Filename>>";
                        drdoc["FILENAMEPATH"] = "<<FILENAME>>";
                        drdoc["ATTACHMENTID"] = FFID;
                        drdoc["SRNO"] = iconCounter;
                        drdoc["ICON"] = 0;
                        dtDoc.Rows.Add(drdoc);
                        iconCounter += 1;
                    }
                }
                else
                {
                    // IDs starting with FL, or an IconID of "LC", use the file extension's image
                    // under images\Folder when that file exists. For example, "report.pdf" gives
                    // images\Folder\pdf.png. Otherwise the icon falls back to IconID, or to
                    // others.png when IconID is null.
                    if (FFID.Trim().StartsWith("FL") | (IconID == "LC"))
                    {
                        FileImages = System.IO.Path.GetExtension(Filename).Replace(".", "");
                        if (System.IO.File.Exists(System.Web.HttpContext.Current.Server.MapPath(string.Format("images\\Folder\\{0}.png", FileImages))))
                        {
                            FileImages = string.Format("images\\Folder\\{0}.png", FileImages);
                        }
                        else
                        {
                            FileImages = IconID != null ? IconID : string.Format("images\\Folder\\others.png");
                        }
                    }
                    else if (IconID != null)
                    {
                        FileImages = (IconID == null ? "images\\Folder\\1.png" : IconID);
                    }
                    else
                    {
                        FileImages = "images\\Folder\\1.png";
                    }

                    // Removes the main node name and its backslash from the front of the path. For
                    // example, with main node "Root", "Root\Docs\a.txt" becomes "Docs\a.txt".
                    if (Filename.StartsWith(clsAppSetting.ApplicationSetting.strMainNodeName + @"\"))
                    {
                        Filename = Filename.Substring(clsAppSetting.ApplicationSetting.strMainNodeName.Length + 1);
                    }
                    using (ClsCheckInOut objChk = new ClsCheckInOut())
                    {
                        if (objChk.IsCheckOut(FFID) == true)
                        {
                            if (objChk.IsCheckoutByMe(FFID) == true)
                            {
                                drdoc = dtDoc.NewRow();
                                drdoc["ICON"] = FileImages;
                                drdoc["ATTACHMENTNAME"] = Path.GetFileName(Filename);
                                drdoc["FILENAMEPATH"] = Filename;
                                drdoc["ATTACHMENTID"] = FFID;
                                drdoc["SRNO"] = iconCounter;
                                drdoc["ISCHECKOUT"] = "COM";
                                dtDoc.Rows.Add(drdoc);
                            }
                            else
                            {
                                drdoc = dtDoc.NewRow();
                                drdoc["ICON"] = FileImages;
                                drdoc["ATTACHMENTNAME"] = Path.GetFileName(Filename);
                                drdoc["FILENAMEPATH"] = Filename;
                                drdoc["ATTACHMENTID"] = FFID;
                                drdoc["SRNO"] = iconCounter;
                                drdoc["ISCHECKOUT"] = "CO";
                                dtDoc.Rows.Add(drdoc);
                            }
                        }
                        else
                        {
                            drdoc = dtDoc.NewRow();
                            drdoc["ICON"] = FileImages;
                            drdoc["ATTACHMENTNAME"] = Path.GetFileName(Filename);
                            drdoc["FILENAMEPATH"] = Filename;
                            drdoc["ATTACHMENTID"] = FFID;
                            drdoc["SRNO"] = iconCounter;
                            drdoc["ISCHECKOUT"] = "";
                            dtDoc.Rows.Add(drdoc);
                        }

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
        /// Binds every profile to the profile combo, showing PROFILENAME and using PROFILEID as the
        /// value that FillIndex receives.
        /// </summary>
        private void FillProfile()
        {
            try
            {
                Profile objProfile = new Profile();
                DataTable dtProfile = new DataTable();
                dtProfile = objProfile.GetAllProfiles();
                cmbRuleProfile.TextField = "PROFILENAME";
                cmbRuleProfile.ValueField = "PROFILEID";
                cmbRuleProfile.DataSource = dtProfile;
                cmbRuleProfile.DataBind();

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Opens and closes its own connection, separate from the page-level one. It loads the
        /// profile's properties in SEQUENCE order and stores them in ViewState and
        /// Session["dtIndexes"]. Only Date properties go to the base-date combo, while all
        /// properties go to both criterion combos. ValidateIndex and the fill methods later look
        /// properties up in the ViewState copy.
        /// </summary>
        private void FillIndex(string ProfileID)
        {
            try
            {
                DataTable dt = new DataTable();
                clsSQLDBOperation objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                dt = objDB.cmdDataTable("SELECT PR.PROPERTYID,PR.PROPERTYNAME,PR.DATATYPE FROM PROFILEPROPERTIES PP, PROPERTIES PR WHERE PP.PROPERTYID=PR.PROPERTYID AND PP.PROFILEID='" + ProfileID.Replace("'", "''") + "' ORDER BY SEQUENCE");

                ViewState["dtIndexes"] = dt;
                Session["dtIndexes"] = dt;
                cmbRuleBaseDate.Items.Clear();
                cmbAdditionalProperty.Items.Clear();
                cmbExtraAdditionalProperty.Items.Clear();
                for (int i = 0; i <= dt.Rows.Count - 1; i++)
                {
                    if (dt.Rows[i]["DATATYPE"].ToString() == "Date")
                    {
                        cmbRuleBaseDate.Items.Add(dt.Rows[i]["PROPERTYNAME"].ToString(), dt.Rows[i]["PROPERTYID"].ToString());
                    }
                    cmbAdditionalProperty.Items.Add(dt.Rows[i]["PROPERTYNAME"].ToString(), dt.Rows[i]["PROPERTYID"].ToString());
                    cmbExtraAdditionalProperty.Items.Add(dt.Rows[i]["PROPERTYNAME"].ToString(), dt.Rows[i]["PROPERTYID"].ToString());
                }
                cmbAdditionalProperty.TextField = "PROPERTYNAME";
                cmbAdditionalProperty.ValueField = "PROPERTYID";
                cmbExtraAdditionalProperty.TextField = "PROPERTYNAME";
                cmbExtraAdditionalProperty.ValueField = "PROPERTYID";

                // The list's selected index is saved before rebinding and restored afterwards, so
                // the position survives the new data. "File Folder Name" is added after binding so
                // it always sits last.
                int SelectedIndex;
                SelectedIndex = lstIndexes.SelectedIndex;
                lstIndexes.DataSource = dt;
                lstIndexes.TextField = "PROPERTYNAME";
                lstIndexes.ValueField = "PROPERTYID";
                lstIndexes.DataBind();
                lstIndexes.SelectedIndex = SelectedIndex;
                lstIndexes.Items.Add("File Folder Name", "File Folder Name");
                objDB.closeConnection();
                objDB.Dispose();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

        }
        /// <summary>
        /// Treats the folder as a duplicate when the part after the last backslash of any stored
        /// FOLDERID equals the new ID. For example, stored "X\F7" and new "F7" match, so it returns
        /// false. Otherwise it adds a row to the ViewState table itself and rebinds. An exception
        /// also returns false.
        /// </summary>
        private bool AddFolder(string FolderId, string FolderName)
        {
            try
            {
                DataTable dtDoc = (DataTable)ViewState["dtFoldersList"];
                DataRow drdoc;
                for (int i = 0; i < dtDoc.Rows.Count; i++)
                {
                    if (dtDoc.Rows[i]["FOLDERID"].ToString().Split('\\').Last() == FolderId)
                    {
                        return false;
                    }
                }
                drdoc = dtDoc.NewRow();
                drdoc["FOLDERID"] = FolderId;
                drdoc["FOLDERNAME"] = FolderName;
                dtDoc.Rows.Add(drdoc);
                gvFolders.DataSource = dtDoc;
                gvFolders.DataBind();
                return true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
        }
        /// <summary>
        /// Removes the first row whose FOLDERID matches exactly. If no row matches, the table is
        /// unchanged but the grid is still rebound.
        /// </summary>
        private void DeleteFolder(string FolderId)
        {
            try
            {
                DataTable dtDoc = (DataTable)ViewState["dtFoldersList"];
                DataRow[] deleteRow = dtDoc.Select("FOLDERID='" + FolderId + "'");
                if (deleteRow.Length > 0)
                {
                    dtDoc.Rows.Remove(deleteRow[0]);
                }

                gvFolders.DataSource = dtDoc;
                gvFolders.DataBind();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Clears the selection unless ViewState["dtIndexes"] holds a Date property with this ID.
        /// </summary>
        private void ValidateIndex(string IndexID)
        {
            try
            {
                DataRow[] rs = ((DataTable)ViewState["dtIndexes"]).Select("PROPERTYID='" + IndexID + "' AND DATATYPE='Date'");
                if (rs.Length == 0)
                    cmbRuleBaseDate.SelectedIndex = -1;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Finds the property in ViewState["dtIndexes"]; rs[0] throws if it is absent, and the
        /// catch reports it. For a property whose type is not EXTERNAL, cmbValue is refilled with
        /// its stored values in sorted order. For EXTERNAL the list is left as it was. Either way
        /// the criterion controls are enabled and the is/is-not combo resets to index 0.
        /// </summary>
        private void FillAddtionalPropertyValues(string IndexID)
        {
            try
            {
                DataRow[] rs = ((DataTable)ViewState["dtIndexes"]).Select("PROPERTYID='" + IndexID + "'");
                string strcmd;
                DataSet dsDocs = new DataSet();
                if (!(rs[0]["DataType"].ToString() == "EXTERNAL"))
                {
                    strcmd = "SELECT PID, PROPERTYVALUE FROM PROPERTYVALUE WHERE PROPERTYID ='" + IndexID.Replace("'", "''") + "' ORDER BY PROPERTYVALUE";
                    objDB.cmdDataset(strcmd, ref dsDocs, IndexID);
                    cmbValue.Items.Clear();
                    for (int intcounter = 0; intcounter <= dsDocs.Tables[0].Rows.Count - 1; intcounter++)
                    {
                        cmbValue.Items.Add(dsDocs.Tables[0].Rows[intcounter]["PROPERTYVALUE"].ToString());
                    }
                }
                cmbAdditionalProperty.ClientEnabled = true;
                cmbIsNotIs.ClientEnabled = true;
                cmbIsNotIs.SelectedIndex = 0;
                cmbValue.ClientEnabled = true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Same steps as FillAddtionalPropertyValues, applied to the second criterion's controls.
        /// It also sets the text and value fields of the second property combo.
        /// </summary>
        private void FillExtraAddtionalPropertyValues(string IndexID)
        {
            try
            {
                DataRow[] rs = ((DataTable)ViewState["dtIndexes"]).Select("PROPERTYID='" + IndexID + "'");
                string strcmd;
                DataSet dsDocs = new DataSet();
                cmbExtraAdditionalProperty.TextField = "PROPERTYNAME";
                cmbExtraAdditionalProperty.ValueField = "PROPERTYID";
                if (!(rs[0]["DataType"].ToString() == "EXTERNAL"))
                {
                    strcmd = "SELECT PID, PROPERTYVALUE FROM PROPERTYVALUE WHERE PROPERTYID ='" + IndexID.Replace("'", "''") + "' ORDER BY PROPERTYVALUE";
                    objDB.cmdDataset(strcmd, ref dsDocs, IndexID);
                    cmbExtraValue.Items.Clear();
                    for (int intcounter = 0; intcounter <= dsDocs.Tables[0].Rows.Count - 1; intcounter++)
                    {
                        cmbExtraValue.Items.Add(dsDocs.Tables[0].Rows[intcounter]["PROPERTYVALUE"].ToString());
                    }
                }
                cmbExtraAdditionalProperty.ClientEnabled = true;
                cmbExtraIsNotIs.ClientEnabled = true;
                cmbExtraIsNotIs.SelectedIndex = 0;
                cmbExtraValue.ClientEnabled = true;
            }
                
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Unload handler for the update panels that passes the panel and this page to
        /// Common.RegisterUpdatePanel.
        /// </summary>
        protected void UP_Unload(object sender, System.EventArgs e)
        {
            Common.RegisterUpdatePanel((System.Web.UI.UpdatePanel)sender, this.Page);
        }

        #endregion
    }
}
