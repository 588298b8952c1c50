/*
 * Backs a workflow designer page. The first GET reads MODE and WFID, clears the designer's session
 * keys and stores one Workflow object in Session["OBJWF"]: a fresh one with default values for
 * mode "N", or one built from WFID for mode "E". After that, the client calls the static
 * session-enabled page methods. These add, rename, reposition and delete steps and transitions on
 * that shared session object, and build tooltip strings in which "♠" separates entries and "#"
 * starts each value. Changes are tracked in TRANSTYPE codes: "N" for new, "D" for deleted, and "E"
 * for edited, which replaces "X", the mark WorkflowCreatedSuccess puts on every step and
 * transition. Every method except GetResourceText needs Page_Load to have run first in the same
 * session, and each sends exceptions to Common.Error_Display and returns a fallback value.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Threading;
using System.Globalization;
using DevExpress.Web;
using System.Configuration;
using JalraVex;
using JalraVex.MelranexWorkflow;
using System.Linq;
using DBOperation;
using System.Web.Services;
using System.Text;
using EvlaVia.Classes;

namespace EvlaVia
{
    /// <summary>
    /// Add / Edit Workflow....
    /// </summary>
    public partial class WFDesigner : Page
    {
        /// <summary>
        /// Set only on the first GET, from the MODE query value. It is also copied to
        /// Session["OPMODEWF"] because the static page methods cannot read instance fields.
        /// </summary>
        protected string OpMode;
        /// <summary>
        /// Prepended to the value part of each tooltip entry passed into the resource format
        /// strings. Entries themselves are joined with "♠".
        /// </summary>
        private static string TitleValueSep = "#";
        #region Page Load
        /// <summary>
        /// Runs before Page_Load, so parsing and resource lookups on this request use the
        /// configured LNCulture. Passing false ignores user overrides of that culture. A missing
        /// LNCulture setting makes the CultureInfo constructor throw.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            // The base call comes after both cultures are set, so it sees the configured culture.
            base.InitializeCulture();
        }
        /// <summary>
        /// "-1" stays when the query string has no WFID. A new workflow then carries "-1" as its
        /// WFID.
        /// </summary>
        protected string WFID = "-1";
        /// <summary>
        /// Used only during Page_Load. The page methods read the workflow back from
        /// Session["OBJWF"] instead.
        /// </summary>
        protected Workflow objWF;
        private clsSQLDBOperation objDB;
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // The login check runs on every request, postbacks included. The static web methods below
                // do not repeat it.
                Common.CheckUserLogin(false);

                // Postbacks skip the setup so they keep the session workflow being edited.
                // Re-running it would throw away unsaved designer changes.
                if (!IsPostBack)
                {
                    // GET MODE AND WFID
                    OpMode = Request["MODE"].ToString().Trim();
                    // For example, "?WFID= 12 " gives "12", and an empty or absent WFID gives
                    // "-1".
                    WFID = string.IsNullOrEmpty(Request["WFID"]) ? "-1" : Request["WFID"].ToString().Trim();
                    // LoadGraphicsProp and UpdateGraphicsProp read this key.
                    // WorkflowCreatedSuccess later overwrites it with "E".
                    Session["OPMODEWF"] = OpMode;

                    // INITIALISE SESSION VARIABLES......
                    HttpContext.Current.Session["OBJWF"] = null;
                    // The selected step and transition, the grid data and their modes are cleared
                    // as well. EditStep and EditTransition therefore start from nothing instead of
                    // from an earlier designer visit in the same session.
                    HttpContext.Current.Session["OBJSTEP"] = null;
                    HttpContext.Current.Session["OBJTRANS"] = null;
                    HttpContext.Current.Session["GridStepData"] = null;
                    HttpContext.Current.Session["GridTransData"] = null;
                    HttpContext.Current.Session["OPMODESTEP"] = null;
                    HttpContext.Current.Session["OPMODETRANS"] = null;

                    // NEW WORKFLOW....
                    if (OpMode == "N")
                    {
                        // Add instance to workflow....
                        objWF = new Workflow();
                        // A new workflow keeps the WFID given in the query, which is normally
                        // "-1".
                        objWF.WFID = WFID;
                        // Default layout string for the workflow properties panel. GetWFProp sends
                        // it back as its first piece, and UpdateWFPropLocation replaces it.
                        objWF.WFLOCATIONSIZE = "800,40,300,90";
                        objWF.USEDESIGNER = true;
                        // With both triggers empty, GetWFProp reports tipWF_TriggerVal1.
                        objWF.FolderTrigger = "";
                        objWF.ProfileTrigger = "";

                        // Every page method below casts this key to Workflow. If it is missing,
                        // they throw and return their fallback value.
                        Session["OBJWF"] = objWF;
                        
                    }
                    // EDIT WORKFLOW....
                    else if (OpMode == "E")
                    {
                        // Edit mode builds the workflow, with its steps and transitions, through
                        // the id constructor.
                        objWF = new Workflow(WFID);
                        Session["OBJWF"] = objWF;
                    }                                                                                              
                }
            }
            catch (Exception ex)
            {
                // An exception here is shown through Common.Error_Display and the page still
                // renders. Session["OBJWF"] may be left null or stale.
                Common.Error_Display(ex);
            }
        }
        #endregion

        #region Add Step
        /// <summary>
        /// EnableSession is required because a static page method has no page instance and reaches
        /// the shared workflow only through HttpContext.Current.Session.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string AddStep(string StepName, string PositionSize)
        {
            try
            {
                // The new id comes from GetMaxtStepID on a fresh WFSteps. It is both stored as
                // STEPID and returned to the client.
                WFSteps objNewStep = new WFSteps();
                string ID = objNewStep.GetMaxtStepID();
                objNewStep.WFID = ((Workflow)HttpContext.Current.Session["OBJWF"]).WFID;
                objNewStep.STEPID = ID;
                // "N" marks a step that does not yet exist in storage. Only edits of "X" steps
                // turn into "E", so a new step stays "N".
                objNewStep.TRANSTYPE = "N";
                // The step is appended after all current steps. With three steps it gets ORDERNO
                // 4, and with none it gets 1, which makes it the step GetInitiateStep returns.
                objNewStep.ORDERNO = Convert.ToInt16(((Workflow)HttpContext.Current.Session["OBJWF"]).Steps.Count + 1);

                // The name is trimmed before storing, for example "  Review " becomes "Review".
                // GetNextStepName is the method that avoids duplicate names. This method does not
                // check.
                objNewStep.STEPNAME = StepName.Trim();
                // Default instructions are the trimmed name, a space and the localized
                // Instructions text.
                objNewStep.STEPINSTRUCTIONS = StepName.Trim() + " " + Resources.Resource.Instructions;
                objNewStep.REFDOCIDS = "";
                objNewStep.REFDOCNAMES = "";
                objNewStep.PARTICIPANTS = "";
                objNewStep.PARTICIPANTSLIST = "";
                // Default values for due days, editing rights, reminders, automatic transition and
                // overdue notice. The step property editor changes them later.
                objNewStep.DUEBY = 2;
                objNewStep.ALLOWEDITPARTICIPANTS = true;
                objNewStep.ALLOWEDITDUEDATE = false;
                objNewStep.ENABLENOTIFICATION = false;
                objNewStep.REMINDERTO = "";
                objNewStep.REMINDERSUBJECT = "";
                objNewStep.REMINDERMESSAGE = "";
                objNewStep.REMINDBEFORE = 0;
                objNewStep.REMINDUNIT = ReminderUnit.Days;
                objNewStep.PREVENTDELEGATE = false;
                objNewStep.ENABLEAUTOTRANSITION = false;
                objNewStep.AUTOTRANSFLG = AutomaticTransitionFlag.NoActionTaken;
                objNewStep.AUTOTRANSDAYS = 0;
                objNewStep.AUTOTRANSINDEXES = "";
                objNewStep.AUTOTRANSINDEXVAL = "";
                objNewStep.AUTOTRANSINDEXCONDITION = AutomaticTransitionCondition.EqualTo;
                objNewStep.AUTOTRANSMODE = AutomaticTransitionMode.NextTransition;
                objNewStep.AUTOTRANSTO = "";
                objNewStep.AUTOTRANSELSE = "";
                objNewStep.ENABLEOVERDUENOTIFICATION = false;
                objNewStep.OVERDUEACTIONDAYS = 0;
                objNewStep.OVERDUENOTIFYTO = "";
                objNewStep.OVERDUESUBJECT = "";
                objNewStep.OVERDUEMESSAGE = "";
                // All four time fields start as "00:00" in hours:minutes form.
                objNewStep.DUETIME = "00:00";
                objNewStep.AFTERDUETIME = "00:00";
                objNewStep.BEFOREDUETIME = "00:00";
                objNewStep.NOACTIONDUETIME = "00:00";

                ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps.Add(objNewStep);
                // The client uses this id as the node tag in later calls such as EditStep,
                // GetStepProp and DeleteStep. An empty string signals failure.
                return ID;
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
                return "";
            }
        }
        #endregion

        #region Get Initiate Step....
        [WebMethod(EnableSession = true)]
        public static string GetInitiateStep()
        {
            try
            {
                // The initiating step is the one with the lowest ORDERNO, not the first in the
                // list. The other methods move edited steps to the end of the list, so list
                // position means nothing.
                WFSteps wfs = ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps.OrderBy(m => m.ORDERNO).FirstOrDefault();
                // Empty string when the workflow has no steps.
                return wfs == null ? "" : wfs.STEPID;
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
                return "";
            }
        }
        #endregion
        
        #region Get Next Step Name
        /// <summary>
        /// Returns a step name not yet used in the session workflow, compared case-insensitively
        /// with Common.getculture().
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string GetNextStepName(string StepName)
        {
            try
            {
                // CHECK IF COUNTER VALUE IS RIGHT FOR SUBSEQUENT STEP AND TRANSITIONS....
                if (((Workflow)HttpContext.Current.Session["OBJWF"]).Steps.Find(m => m.STEPNAME.ToUpper(Common.getculture()) == StepName.Trim().ToUpper(Common.getculture())) != null)  
                {
                    string Newname = "";
                    // Tries suffixes _1 to _100 in order. For example, with "Review" and
                    // "Review_1" present, the input "Review" yields "Review_2".
                    for (int i = 1; i <= 100; i++)
                    {
                        // The suffix is added to the untrimmed input, while the comparison trims.
                        // So " Review" may come back as " Review_1".
                        Newname = StepName + "_" + i.ToString();
                        if (((Workflow)HttpContext.Current.Session["OBJWF"]).Steps.Find(m => m.STEPNAME.ToUpper(Common.getculture()) == Newname.Trim().ToUpper(Common.getculture())) == null)
                        {
                            return Newname;
                        }
                        else
                        {
                            continue;
                        }
                    }
                }
                // Also reached when all 100 suffixed names are taken. The original name is then
                // returned even though it already exists.
                return StepName;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
        }
        #endregion

        #region Edit Step
        /// <summary>
        /// Selects a step for editing by storing it in Session["OBJSTEP"]. Other parts of the
        /// designer read that key.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string EditStep(string Tag)
        {
            try
            {
                foreach (WFSteps wfs in ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps)
                {
                    if (wfs.STEPID == Tag)
                    {
                        // set the session variables
                        HttpContext.Current.Session["OBJSTEP"] = wfs;
                        // Returns "T" on the first step whose STEPID equals Tag. "F" means no
                        // match, and in that case OBJSTEP is left as it was.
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
        #endregion

        #region Delete Step 
        /// <summary>
        /// Removes a step from the session workflow. It does not check for incoming transitions or
        /// running instances; ConfirmDeleteStep returns those messages.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string DeleteStep(string Tag)
        {
            try
            {
                // Stays null if no step has this id. The next dereference then throws, and the
                // method returns "F".
                WFSteps objStep = null;

                foreach (WFSteps wfs in ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps)
                {
                    if (wfs.STEPID == Tag)
                    {
                        objStep = wfs;
                        break;
                    }
                }
                // Marked "D" and kept in DeletedSteps, still with its old ORDERNO, so the removal
                // can be carried out when the workflow is saved.
                objStep.TRANSTYPE = "D";
                ((Workflow)HttpContext.Current.Session["OBJWF"]).DeletedSteps.Add(objStep);

                // RESET ORDER NO....
                int OrderNo = objStep.ORDERNO;
                // Walking in ORDERNO order keeps the renumbering sequential. For example, deleting
                // order 2 from 1,2,3,4: step 3 becomes 2, then step 4 becomes 3. The deleted step
                // is not greater than 2, so it is skipped.
                foreach (WFSteps wfs in ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps.OrderBy(m => m.ORDERNO))
                {
                    if (wfs.ORDERNO > OrderNo)
                    {
                        wfs.ORDERNO = Convert.ToInt16(OrderNo);
                        // A renumbered step marked "X" becomes "E" so its new order is saved.
                        // Steps marked "N" keep that mark.
                        wfs.TRANSTYPE = wfs.TRANSTYPE == "X" ? "E" : wfs.TRANSTYPE;
                        OrderNo++;
                    }
                }
                              

                ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps.Remove(objStep);                
               
                return "T";
            }
            catch(Exception ex)
            {
                Common.Error_Display(ex);
                return "F";
            }
        }
        #endregion

        #region Confirm Delete Step
        /// <summary>
        /// Returns the text the client shows before deleting a step. Only the third result is the
        /// confirmation prompt.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string ConfirmDeleteStep(string stepid)
        {
            try
            {
                foreach (WFSteps wfs in ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps)
                {
                    // Any transition in any step that moves to this step blocks deletion with
                    // message SW30.
                    foreach (WFStepTransitions wft in wfs.STEPTRANSITIONS)
                    {
                        if (wft.MOVESTOSTEP == stepid)
                        {
                            return Resources.messages.SW30;
                        }
                    }
                } 
                // A new connection is opened for each call and closed after the single query.
                clsSQLDBOperation objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                // Counts workflow instances currently at this step that are neither completed nor
                // cancelled. Single quotes are doubled inside the literal, so a'b becomes a''b,
                // and a null id is treated as empty.
                int instancescnt = Convert.ToInt16(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM WFINSTANCEMASTER WHERE CURRENTSTEP='" + (stepid ?? "").Replace("'", "''") + "' AND COMPLETED=0 AND CANCELLED=0",false));
                objDB.closeConnection();
                if(instancescnt > 0)
                {
                    // Running instances at the step give message SW43.
                    return Resources.messages.SW43;
                }

                // Neither blocker applies, so the SW26 prompt is returned with the localized
                // step-name label filled in.
                return string.Format(Resources.messages.SW26, Resources.Resource.StepName);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                // An empty string tells the client that the check failed.
                return "";
            }
        }
        #endregion

        #region Get Step Properties
        /// <summary>
        /// Returns the matching step with STEPNODETOOLTIP filled in, or null when no step has this
        /// id or an error occurs.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static WFSteps GetStepProp(string Tag)
        {
            try
            {
                // Get step....
                foreach (WFSteps wfs in ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps)
                {
                    if (wfs.STEPID == Tag)
                    {
                        // Tool tip content....
                        StringBuilder TTP = new StringBuilder();

                        // First entry: participants, written as "#" followed by PARTICIPANTSLIST.
                        TTP.Append(string.Format(Resources.Resource.tipStep_Participants, TitleValueSep + wfs.PARTICIPANTSLIST)).Append("♠");
                        // Second entry: due time, built from DUEBY and DUETIME. With DUEBY 2 the
                        // value starts "#2".
                        TTP.Append(string.Format(Resources.Resource.tipStep_DueTime, TitleValueSep + wfs.DUEBY.ToString(), wfs.DUETIME)).Append("♠");

                        // Third entry: automatic transition. It reads tipStep_None when the
                        // feature is off.
                        if (!wfs.ENABLEAUTOTRANSITION)
                            TTP.Append(string.Format(Resources.Resource.tipStep_AutoTransition, TitleValueSep + Resources.Resource.tipStep_None)).Append("♠");
                        else
                        {
                            string autotransTo = null;
                            // The named target is shown only in NextTransition mode. Any other
                            // mode is shown as the workflow being cancelled.
                            if (wfs.AUTOTRANSMODE == AutomaticTransitionMode.NextTransition)
                                autotransTo = wfs.AUTOTRANSTONAME;
                            else
                                autotransTo = Resources.Resource.tipStep_WFCancelled;

                            // Each of the three known flags picks its own format for the target
                            // text. Any other flag value adds no auto-transition entry.
                            switch (wfs.AUTOTRANSFLG)
                            {
                                case AutomaticTransitionFlag.NoActionTaken:
                                    TTP.Append(string.Format(Resources.Resource.tipStep_AutoTransition, TitleValueSep + string.Format(Resources.Resource.tipStep_AutoTransitionVal0, autotransTo))).Append("♠");
                                    break;
                                case AutomaticTransitionFlag.MatchIndexCriteria:
                                    TTP.Append(string.Format(Resources.Resource.tipStep_AutoTransition, TitleValueSep + string.Format(Resources.Resource.tipStep_AutoTransitionVal1, autotransTo))).Append("♠");
                                    break;
                                case AutomaticTransitionFlag.Digitalsigned:
                                    TTP.Append(string.Format(Resources.Resource.tipStep_AutoTransition, TitleValueSep + string.Format(Resources.Resource.tipStep_AutoTransitionVal2, autotransTo))).Append("♠");
                                    break;
                            }
                        }

                        // Fourth entry: notifications, chosen from the four on/off combinations.
                        // It is the last entry, so it has no trailing "♠".
                        if (wfs.ENABLEOVERDUENOTIFICATION == false & wfs.ENABLENOTIFICATION == false)
                        {
                            TTP.Append(string.Format(Resources.Resource.tipStep_Notification, TitleValueSep + Resources.Resource.tipStep_None));
                        }
                        else if (wfs.ENABLEOVERDUENOTIFICATION == false & wfs.ENABLENOTIFICATION == true)
                        {
                            TTP.Append(string.Format(Resources.Resource.tipStep_Notification, TitleValueSep + Resources.Resource.tipStep_NotificationValBefore) );
                        }
                        else if (wfs.ENABLEOVERDUENOTIFICATION == true & wfs.ENABLENOTIFICATION == false)
                        {
                            TTP.Append(string.Format(Resources.Resource.tipStep_Notification, TitleValueSep + Resources.Resource.tipStep_NotificationValAfter));
                        }
                        else if (wfs.ENABLEOVERDUENOTIFICATION == true & wfs.ENABLENOTIFICATION == true)
                        {
                            TTP.Append(string.Format(Resources.Resource.tipStep_Notification, TitleValueSep + Resources.Resource.tipStep_NotificationValBoth) );
                        }

                        // The tooltip is written onto the session step itself, so it stays there
                        // after the call.
                        wfs.STEPNODETOOLTIP = TTP.ToString();
                        return wfs;
                    }
                }
                return null;
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
                return null;
            }
        }
        #endregion

        #region Edit Step Name
        /// <summary>
        /// Renames a step. It returns the SW1 message if another step already has the name, "T" on
        /// success and "F" if no step has Tag.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string EditStepName(string Tag, string StepName)
        {
            try
            {
                foreach (WFSteps wfsteps in ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps)
                {
                    if (wfsteps.STEPID == Tag)
                    {
                        // CHECK IF EDITED NAME ALREADY EXISTS....
                        if (((Workflow)HttpContext.Current.Session["OBJWF"]).Steps.Find(m => m.STEPNAME.ToUpper(Common.getculture())  == StepName.Trim().ToUpper(Common.getculture()) && m.STEPID != Tag) != null)
                        {
                            // The step is left unchanged when the name is rejected.
                            return string.Format(Resources.messages.SW1, StepName);
                        }


                        // Set the editable values..... 
                        wfsteps.STEPNAME = StepName;

                        // Only "X" steps switch to "E". New steps keep "N" so they are still
                        // inserted as new.
                        if (wfsteps.TRANSTYPE == "X")
                            wfsteps.TRANSTYPE = "E";

                        ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps.Remove(((Workflow)HttpContext.Current.Session["OBJWF"]).Steps.Find(m => m.STEPID == wfsteps.STEPID));
                        ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps.Add(wfsteps);                        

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
        #endregion

        #region Edit Step Graphics
        /// <summary>
        /// Marks a step edited after its graphics changed. The transition edit methods also call it
        /// to flag the step that owns the transition.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string EditStepGraphics(string Tag)
        {
            try
            {
                foreach (WFSteps wfsteps in ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps)
                {
                    if (wfsteps.STEPID == Tag)
                    {   
                        // Same "X" to "E" rule as EditStepName. Steps marked "N" and "D" are
                        // untouched.
                        if (wfsteps.TRANSTYPE == "X")
                            wfsteps.TRANSTYPE = "E";

                        ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps.Remove(((Workflow)HttpContext.Current.Session["OBJWF"]).Steps.Find(m => m.STEPID == wfsteps.STEPID));
                        ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps.Add(wfsteps);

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
        #endregion

        #region Add Transition
        /// <summary>
        /// Adds a transition from OrgStep, either to DstStep or as a transition that completes the
        /// workflow. Returns the new transition, or null on any error.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static WFStepTransitions AddTransition(string OrgStep, string DstStep, bool completesWF, string TransName)
        {
            try
            {
                // Neither step is checked for null. An unknown OrgStep throws at the name check
                // and returns null.
                WFSteps _OrgStep = null;
                WFSteps _DstStep = null;

                foreach (WFSteps wfs in ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps)
                {
                    if (wfs.STEPID == OrgStep)
                    {
                        _OrgStep = wfs;
                        break;
                    }
                }
                foreach (WFSteps wfs in ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps)
                {
                    if (wfs.STEPID == DstStep)
                    {
                        _DstStep = wfs;
                        break;
                    }
                }

                // CHECK IF COUNTER VALUE IS RIGHT FOR SUBSEQUENT STEP AND TRANSITIONS....
                if (_OrgStep.STEPTRANSITIONS.Find(m => m.ACTIONNAME.ToUpper(Common.getculture()) == TransName.Trim().ToUpper(Common.getculture())) != null)
                {
                    string Newname = "";
                    for (int i = 1; i <= 100; i++)
                    {
                        Newname = TransName + "_" + i.ToString();
                        if (_OrgStep.STEPTRANSITIONS.Find(m => m.ACTIONNAME.ToUpper(Common.getculture()) == Newname.Trim().ToUpper(Common.getculture())) == null)
                        {
                            // If all 100 suffixes are taken, TransName keeps its duplicate value.
                            TransName = Newname;
                            break;
                        }
                        else
                        {
                            continue;
                        }
                    }
                }

                // Create transition....
                WFStepTransitions Trans = new WFStepTransitions();
               
                // STEPID is set before GetMaxTransitionID is called on the new transition.
                Trans.STEPID = _OrgStep.STEPID;
                string ID = Trans.GetMaxTransitionID();
                Trans.ACTIONNAME = TransName;

                // A completing transition gets no MOVESTOSTEP, so DstStep is neither read nor
                // required then, and NEXTSTEP shows the localized CompletesWF text.
                if (completesWF)
                {
                    Trans.COMPLETESWF = true;
                    Trans.NEXTSTEP = Resources.Resource.CompletesWF;
                }
                else
                {
                    // A missing DstStep throws here when the transition does not complete the
                    // workflow.
                    Trans.MOVESTOSTEP = _DstStep.STEPID;
                    Trans.NEXTSTEP = _DstStep.STEPNAME;
                }

                Trans.TRANSID = ID;
                Trans.TRANSTYPE = "N";
                // Computed before the Add, so the new transition takes the next order number. With
                // two existing transitions it gets 3.
                Trans.ORDERNO = Convert.ToInt16(_OrgStep.STEPTRANSITIONS.Count + 1);

                _OrgStep.STEPTRANSITIONS.Add(Trans);

                ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps.Remove(((Workflow)HttpContext.Current.Session["OBJWF"]).Steps.Find(m => m.STEPID == _OrgStep.STEPID));
                ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps.Add(_OrgStep);

                

                return Trans;
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
                return null;
            }
        }
        #endregion

        #region Edit Transition
        /// <summary>
        /// Selects a transition for editing by storing it in Session["OBJTRANS"], looked up by both
        /// owning StepID and TRANSID.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string EditTransition(string Tag, string StepID)
        {
            try
            {
                foreach (WFSteps wfs in ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps)
                {
                    if (wfs.STEPID == StepID)
                    {
                        foreach (WFStepTransitions wft in wfs.STEPTRANSITIONS)
                        {
                            if (wft.TRANSID == Tag)
                            {                               
                                HttpContext.Current.Session["OBJTRANS"] = wft;
                                // "T" means it was found. "F" leaves any earlier OBJTRANS in
                                // place.
                                return "T";
                            }
                        }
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
        #endregion

        #region Delete Transition
        /// <summary>
        /// Removes a transition from its step. As a side effect, Session["OBJSTEP"] is set to the
        /// owning step.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string DeleteTransition(string Tag, string StepID)
        {
            try
            {
                // Delete action....
                WFStepTransitions Trans = null;

                foreach (WFSteps wfs in ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps)
                {
                    if (wfs.STEPID == StepID)
                    {
                        foreach (WFStepTransitions wft in wfs.STEPTRANSITIONS)
                        {
                            if (wft.TRANSID == Tag)
                            {
                                Trans = wft;
                                // OBJSTEP is set here so the lines below can reach the owning
                                // step's lists through the session.
                                HttpContext.Current.Session["OBJSTEP"] = wfs;
                                break;
                            }
                        }
                        // Only the first step with this id is searched.
                        break;
                    }
                }

                // Trans is still null when either the step or the transition is missing. This line
                // then throws and the method returns "F".
                Trans.TRANSTYPE = "D";
                ((WFSteps)HttpContext.Current.Session["OBJSTEP"]).DELETEDSTEPTRANSITIONS.Add(Trans);


                // RESET ORDER NO....
                int OrderNo = Trans.ORDERNO;

                foreach (WFSteps wfs in ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps)
                {
                    if(wfs.STEPID == StepID)
                    {
                        foreach (WFStepTransitions wft in wfs.STEPTRANSITIONS.OrderBy(m => m.ORDERNO))
                        {
                            if (wft.ORDERNO > OrderNo)
                            {
                                wft.ORDERNO = Convert.ToInt16(OrderNo);
                                // Renumbered "X" transitions become "E". Transitions marked "N"
                                // keep that mark.
                                wft.TRANSTYPE = wft.TRANSTYPE == "X" ? "E" : wft.TRANSTYPE;
                                OrderNo++;
                            }
                        }
                        ((WFSteps)HttpContext.Current.Session["OBJSTEP"]).STEPTRANSITIONS.Remove(Trans);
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
        #endregion

        #region Confirm Delete Action
        /// <summary>
        /// Returns the text shown before deleting a transition: SW31 when a step's enabled
        /// NextTransition auto-transition targets it, otherwise the SW26 prompt with the Transition
        /// label.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string ConfirmDeleteTrans(string transid)
        {
            try
            {
                foreach (WFSteps wfs in ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps)
                {
                    // Only steps with auto-transition on and in NextTransition mode count. Other
                    // modes never block.
                    if (wfs.ENABLEAUTOTRANSITION && wfs.AUTOTRANSMODE == AutomaticTransitionMode.NextTransition && wfs.AUTOTRANSTO == transid)
                    {
                        return Resources.messages.SW31;
                    }
                }
                return string.Format(Resources.messages.SW26, Resources.Resource.Transition);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
        }
        #endregion

        #region Get Transition Properties
        /// <summary>
        /// Returns the transition with TRANSNODETOOLTIP filled in, or null when the step or
        /// transition is not found or an error occurs.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static WFStepTransitions GetTransitionProp(string Tag, string StepID)
        {
            try
            {
                foreach (WFSteps wfs in ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps)
                {
                    if (wfs.STEPID == StepID)
                    {
                        foreach (WFStepTransitions wft in wfs.STEPTRANSITIONS)
                        {
                            if (wft.TRANSID == Tag)
                            {
                                // Get transition....
                                StringBuilder TTP = new StringBuilder();
                                // Collects one "#"-prefixed, "♠"-ended item for each change the
                                // transition makes.
                                StringBuilder TT = new StringBuilder();

                                // A nonzero TRANSFLAGID counts as a change. The other eight checks
                                // test a string field for being non-empty.
                                if (wft.TRANSFLAGID != 0)
                                    TT.Append(TitleValueSep + Resources.Resource.tipTrans_Changes1).Append("♠");
                                
                                if (!string.IsNullOrEmpty(wft.TransSectionID))
                                    TT.Append(TitleValueSep + Resources.Resource.tipTrans_Changes2).Append("♠");
                               
                                if (!string.IsNullOrEmpty(wft.TransSecTempID))
                                    TT.Append(TitleValueSep + Resources.Resource.tipTrans_Changes3).Append("♠");
                               
                                if (!string.IsNullOrEmpty(wft.TRANSCOPYLOC))
                                    TT.Append(TitleValueSep + Resources.Resource.tipTrans_Changes4).Append("♠");
                               
                                if (!string.IsNullOrEmpty(wft.TRANSMOVELOC))
                                    TT.Append(TitleValueSep + Resources.Resource.tipTrans_Changes5).Append("♠");
                                
                                if (!string.IsNullOrEmpty(wft.TransLinkLoc))
                                    TT.Append(TitleValueSep + Resources.Resource.tipTrans_Changes6).Append("♠");
                                
                                if (!string.IsNullOrEmpty(wft.TransRelateTo))
                                    TT.Append(TitleValueSep + Resources.Resource.tipTrans_Changes7).Append("♠");
                                
                                if (!string.IsNullOrEmpty(wft.TRANSDOCNOTES))
                                    TT.Append(TitleValueSep + Resources.Resource.tipTrans_Changes8).Append("♠");
                                
                                if (!string.IsNullOrEmpty(wft.TRANSINDEXIDS))
                                    TT.Append(TitleValueSep + Resources.Resource.tipTrans_Changes9).Append("♠");
                                

                                // With no changes, the entry's value is just "#". Otherwise the
                                // whole collected list, including its own "♠" marks, becomes the
                                // value of the single changes entry.
                                if (TT.ToString().Length == 0)
                                {
                                    TTP.Append(string.Format(Resources.Resource.tipTrans_Changes, (TitleValueSep ?? "") )).Append("♠");
                                }
                                else
                                {
                                    TTP.Append(string.Format(Resources.Resource.tipTrans_Changes, TT.ToString())).Append("♠");
                                }

                                // Only a null or empty ADDNOTIFYTO counts as no notification.
                                if (wft.ADDNOTIFYTO == null || wft.ADDNOTIFYTO == "")
                                    TTP.Append(string.Format(Resources.Resource.tipTrans_Notifications, TitleValueSep + Resources.Resource.tipStep_None)).Append("♠");
                                else
                                    TTP.Append(string.Format(Resources.Resource.tipTrans_Notifications, TitleValueSep + Resources.Resource.tipTrans_Yes)).Append("♠");
                                
                                // Performed-by entry, with one text for each of three modes. Any
                                // other value adds nothing.
                                switch (wft.TRANSOCCURSWHEN)
                                {
                                    case TransOccursWhen.Automatic:
                                        TTP.Append(string.Format(Resources.Resource.tipTrans_PerformedBy, TitleValueSep + Resources.Resource.tipTrans_PerformedByVal2)).Append("♠");
                                        break;
                                    case TransOccursWhen.Manual:
                                        TTP.Append(string.Format(Resources.Resource.tipTrans_PerformedBy, TitleValueSep + Resources.Resource.tipTrans_PerformedByVal1)).Append("♠");
                                        break;
                                    case TransOccursWhen.AutomaticNotification:
                                        TTP.Append(string.Format(Resources.Resource.tipTrans_PerformedBy, TitleValueSep + Resources.Resource.tipTrans_PerformedByVal3)).Append("♠");
                                        break;
                                }

                                // Password entry. It comes last, so it has no trailing "♠".
                                if (wft.REQPASSWORD)
                                    TTP.Append(string.Format(Resources.Resource.tipTrans_Password, TitleValueSep + Resources.Resource.tipTrans_Yes));
                                else
                                    TTP.Append(string.Format(Resources.Resource.tipTrans_Password, TitleValueSep + Resources.Resource.tipTrans_No));

                                wft.TRANSNODETOOLTIP = TTP.ToString();
                                return wft;
                            }
                        }
                        // The search stops after the first step whose id matches, whether or not
                        // the transition was found.
                        break;
                    }
                }

                return null;
            }            
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            return null;
        }
        #endregion

        #region Edit Transition Name
        /// <summary>
        /// Renames a transition found by TRANSID across all steps. Returns SW1 for a duplicate,
        /// otherwise the result of EditStepGraphics for the owning step, or "T".
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string EditTransitionName(string Tag, string TransName)
        {
            try
            {
                foreach (WFSteps wfs in ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps)
                {
                    string stepid = "";
                    foreach (WFStepTransitions wfstepTRN in wfs.STEPTRANSITIONS)
                    {
                        if (wfstepTRN.TRANSID == Tag)
                        {

                            // CHECK IF EDITED NAME ALREADY EXISTS....
                            if (wfs.STEPTRANSITIONS.Find(m => m.ACTIONNAME.ToUpper(Common.getculture()) == TransName.Trim().ToUpper(Common.getculture()) && m.TRANSID != Tag) != null)
                            {
                                return string.Format(Resources.messages.SW1, TransName);
                            }

                            // Set the editable values..... 
                            wfstepTRN.ACTIONNAME = TransName;

                            if (wfstepTRN.TRANSTYPE == "X")
                                wfstepTRN.TRANSTYPE = "E";

                            // The transition is moved to the end of its step's list. The loop is
                            // not continued after this change, because the method returns.
                            wfs.STEPTRANSITIONS.Remove(wfs.STEPTRANSITIONS.Find(m => m.TRANSID == wfstepTRN.TRANSID));
                            wfs.STEPTRANSITIONS.Add(wfstepTRN);

                            // The transition's own STEPID is used, not the loop's step.
                            stepid = wfstepTRN.STEPID;

                            if (stepid != "")
                            {
                                // EditStepGraphics also marks the owning step "E" if it was "X",
                                // and its "T" or "F" becomes the result of this method.
                                return EditStepGraphics(stepid);
                            }
                            else
                            {
                                return "T";
                            }
                        }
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
        #endregion

        #region Edit Transition Graphics
        /// <summary>
        /// Marks a transition edited after its graphics changed, then flags its owning step the
        /// same way.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string EditTransitionGraphics(string tag)
        {
            try
            {
                foreach (WFSteps wfs in ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps)
                {
                    string transid = "";
                    foreach (WFStepTransitions wfstepTRN in wfs.STEPTRANSITIONS)
                    {
                        if (wfstepTRN.TRANSID == tag)
                        {
                            if (wfstepTRN.TRANSTYPE == "X")
                                wfstepTRN.TRANSTYPE = "E";

                            wfs.STEPTRANSITIONS.Remove(wfs.STEPTRANSITIONS.Find(m => m.TRANSID == wfstepTRN.TRANSID));
                            wfs.STEPTRANSITIONS.Add(wfstepTRN);

                            // Despite its name, transid holds the owning STEPID that is passed to
                            // EditStepGraphics.
                            transid = wfstepTRN.STEPID;

                            if (transid != "")
                            {
                                return EditStepGraphics(transid);
                            }
                            else
                            {
                                return "T";
                            }
                        }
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
        #endregion
       
        #region Update Workflow Properties Location
        /// <summary>
        /// Stores the layout string from the client as it is. GetWFProp returns it unchanged.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string UpdateWFPropLocation(string loc)
        {
            try
            {
                ((Workflow)HttpContext.Current.Session["OBJWF"]).WFLOCATIONSIZE = loc;
                return "T";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "F";
            }
        }
        #endregion

        #region Get Workflow Properties
        /// <summary>
        /// Returns the properties panel text: the layout string first, then workflow name,
        /// initiators, managers and trigger entries, all separated by "♠".
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string GetWFProp()
        {
            try
            {
                StringBuilder TTP = new StringBuilder();

                TTP.Append(((Workflow)HttpContext.Current.Session["OBJWF"]).WFLOCATIONSIZE).Append("♠");
                TTP.Append(string.Format(Resources.Resource.tipWF_Workflow, (TitleValueSep + ((Workflow)HttpContext.Current.Session["OBJWF"]).WFName))).Append("♠");
                TTP.Append(string.Format(Resources.Resource.tipWF_Initiators, (TitleValueSep + ((Workflow)HttpContext.Current.Session["OBJWF"]).InitiatorsNameList))).Append("♠");
                TTP.Append(string.Format(Resources.Resource.tipWF_Managers, (TitleValueSep + ((Workflow)HttpContext.Current.Session["OBJWF"]).ManagersNameList))).Append("♠");

                // Profile only gives Val3 and folder only gives Val2. Both give Val2, then "/",
                // then Val3. Neither gives Val1.
                string Trigger = "";

                if (!string.IsNullOrEmpty(((Workflow)HttpContext.Current.Session["OBJWF"]).ProfileTrigger))
                    Trigger = Resources.Resource.tipWF_TriggerVal3;

                if (!string.IsNullOrEmpty(((Workflow)HttpContext.Current.Session["OBJWF"]).FolderTrigger))
                    Trigger = Resources.Resource.tipWF_TriggerVal2 + (string.IsNullOrEmpty(Trigger) ? "" : "/" + Trigger);

                if (string.IsNullOrEmpty(((Workflow)HttpContext.Current.Session["OBJWF"]).ProfileTrigger) && string.IsNullOrEmpty(((Workflow)HttpContext.Current.Session["OBJWF"]).FolderTrigger))
                    Trigger = Resources.Resource.tipWF_TriggerVal1;

                TTP.Append(string.Format(Resources.Resource.tipWF_Trigger, TitleValueSep + Trigger));
                
                return TTP.ToString();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
        }
        #endregion

        #region Load Graphics Prop
        [WebMethod(EnableSession = true)]
        public static Workflow LoadGraphicsProp()
        {
            try
            {
                // Edit mode "E", and "X" if the query supplied it, return the whole session
                // workflow for drawing. A new workflow returns null. If Page_Load never ran, the
                // missing key throws and the result is null.
                if (HttpContext.Current.Session["OPMODEWF"].ToString() == "E" || HttpContext.Current.Session["OPMODEWF"].ToString() == "X")
                    return (Workflow)HttpContext.Current.Session["OBJWF"];
                else
                    return null;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
        }
        #endregion

        #region Update Graphics Prop
        /// <summary>
        /// Copies diagram positions from the client into the session workflow, with one clsFlow for
        /// each drawn transition.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string UpdateGraphicsProp(List<clsFlow> Trans)
        {
            try
            {
                foreach (clsFlow clsFlow in Trans)
                {
                    // Every step is checked against each flow. A step matching ORGID gets the
                    // origin layout. Otherwise, one matching DSTID gets the destination layout, so
                    // for a step linked to itself only the origin value is applied.
                    foreach (WFSteps wfstep in ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps)
                    {
                        // Update step location and size....
                        if (wfstep.STEPID == clsFlow.ORGID)
                        {
                            wfstep.STEPLOCATIONSIZE = clsFlow.ORGSTEPLOCATIONSIZE.ToString();
                        }
                        else if (wfstep.STEPID == clsFlow.DSTID)
                        {
                            wfstep.STEPLOCATIONSIZE = clsFlow.DSTSTEPLOCATIONSIZE.ToString();
                        }                        

                        foreach (WFStepTransitions wfsteptrans in wfstep.STEPTRANSITIONS)
                        {
                            if (wfsteptrans.TRANSID == clsFlow.TRANSID)
                            {
                                wfsteptrans.TRANSLOCATIONSIZE = clsFlow.TRANSLOCATIONSIZE.ToString();

                                wfsteptrans.TRANSTOSTEPPINS = clsFlow.TRANSTOSTEPPINS.ToString();
                                wfsteptrans.TRANSTOSTEPPOINTS = clsFlow.TRANSTOSTEPPOINTS.ToString();

                                wfsteptrans.STEPTOTRANSPINS = clsFlow.STEPTOTRANSPINS.ToString();
                                wfsteptrans.STEPTOTRANSPOINTS = clsFlow.STEPTOTRANSPOINTS.ToString();
                                // A completing transition has no target step, so its end marker
                                // takes the destination layout instead.
                                if (wfsteptrans.COMPLETESWF)
                                {
                                    wfsteptrans.WFENDLOCATIONSIZE = clsFlow.DSTSTEPLOCATIONSIZE.ToString();
                                }

                                // Exits only this step's transition loop. The remaining steps are
                                // still checked for ORGID and DSTID.
                                break;
                            }
                        }
                    }
                }
                // Returns the current designer mode so the client knows whether it is still in new
                // or edit mode. "E" is returned on error.
                return HttpContext.Current.Session["OPMODEWF"].ToString();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "E";
            }
        }
        #endregion

        #region Workflow Created Successfully.....
        /// <summary>
        /// Called after the workflow was stored. Every current step and transition is marked "X",
        /// and the designer switches to edit mode.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public static string WorkflowCreatedSuccess()
        {
            try
            {
                foreach (WFSteps wfstep in ((Workflow)HttpContext.Current.Session["OBJWF"]).Steps)
                {
                    // After this, any edit turns the mark to "E". Entries in DeletedSteps and
                    // DELETEDSTEPTRANSITIONS keep "D".
                    wfstep.TRANSTYPE = "X";
                    foreach (WFStepTransitions wft in wfstep.STEPTRANSITIONS)
                    {
                        wft.TRANSTYPE = "X";
                    }
                }                
                // With mode "E", LoadGraphicsProp returns the workflow and UpdateGraphicsProp
                // reports "E".
                HttpContext.Current.Session["OPMODEWF"] = "E";
                return "E";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "E";
            }
        }
        #endregion
       
        #region Get Resource Text Ajax....
        [WebMethod(EnableSession = true)]
        public static string GetResourceText(string Tag)
        {
            try
            {
                // Looks up a Resource key in the configured culture. An unknown key gives null
                // rather than an error, and a failure gives an empty string.
                return Resources.Resource.ResourceManager.GetString(Tag, new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false));
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
        }
        #endregion                
    }
}
