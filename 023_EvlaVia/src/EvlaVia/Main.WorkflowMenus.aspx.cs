/*
 * Builds the workflow context menus of the Main page: the "Workflow" submenu of the main grid's
 * menu, the "Next Action", "Cancel Workflow", ownership and "Priority" items of the workflow
 * grid's menu, and the attachment menu for one workflow process. Menu contents come from workflow
 * objects (instances, steps with their transitions, available workflows), from a session DataSet,
 * and from scalar queries on WFINSTANCEMASTER for lock state, lock holder and manager membership.
 * Connections are kept in the page's shared objDB field, and the two rights-checking methods close
 * it in their finally blocks. Each added item carries a Name (a fixed keyword, transition id,
 * workflow id or attachment id) separate from its display Text. Exceptions are passed to
 * Common.Error_Display and are not rethrown.
 */
namespace EvlaVia
{
    using System;
    using System.Data;
    using System.IO;
    using System.Web;

    using DevExpress.Web;

    using JalraVex;
    using WFClasses = JalraVex.MelranexWorkflow;

    public partial class Main : System.Web.UI.Page
    {

        /// <summary>
        /// Rebuilds the children of the main grid's "Workflow" context item according to wfmode.
        /// ProfileorWFID is a profile id in Initiate mode and an instance id, parsed with
        /// Convert.ToInt32, in the two in-process modes. Every mode except InvalidProcess ends with
        /// the documents list, history and action report items, and each of them starts a new
        /// group.
        /// </summary>
        public void GenerateWorkMenu(WorkflowMode wfmode, string ProfileorWFID)
        {
            try
            {
                DevExpress.Web.MenuItem OM_Menu = null, OM_Item;

                // Finds the top-level item named "Workflow". If there is none, OM_Menu stays null,
                // and the first use of it throws an exception that the catch block reports.
                foreach (DevExpress.Web.MenuItem mItem in ContextMenuMainGrid.Items )
                {
                    if ( mItem.Name == "Workflow" )
                    {
                        OM_Menu = mItem;
                        break;
                    }
                }

                switch (wfmode)
                {
                    case WorkflowMode.Initiate:

                        // With no profile, the submenu is cleared and holds a single disabled "not
                        // available" entry. Otherwise UpdateWorkflowContextMenu clears it and
                        // fills it with the workflows the current user may start for that profile.
                        if (string.IsNullOrEmpty(ProfileorWFID))
                        {
                            OM_Menu.Items.Clear();
                            OM_Item = new DevExpress.Web.MenuItem();
                            OM_Item.Text = Resources.Resource.WF_WFNotAvail;
                            OM_Item.Name = "DISABLED";
                            OM_Item.Enabled = false;
                            OM_Menu.Items.Add(OM_Item);
                        }
                        else
                        {
                            UpdateWorkflowContextMenu(ProfileorWFID);
                        }

                        // Items[Count - 1] is always the item just added. These trailing items are
                        // disabled when more than one grid row is selected, so they are usable
                        // only with zero or one row selected.
                        OM_Menu.Items.Add(Resources.Resource.WF_Title4, "WFDocsList");
                        OM_Menu.Items[OM_Menu.Items.Count - 1].BeginGroup = true;

                        if (GrdMain.Selection.Count > 1)
                        {
                            OM_Menu.Items[OM_Menu.Items.Count - 1].Enabled = false;
                        }
                        else
                        {
                            OM_Menu.Items[OM_Menu.Items.Count - 1].Enabled = true;
                        }

                        OM_Menu.Items.Add(Resources.Resource.WF_history, "Workflow History");
                        OM_Menu.Items[OM_Menu.Items.Count - 1].BeginGroup = true;

                        if (GrdMain.Selection.Count > 1)
                        {
                            OM_Menu.Items[OM_Menu.Items.Count - 1].Enabled = false;
                        }
                        else
                        {
                            OM_Menu.Items[OM_Menu.Items.Count - 1].Enabled = true;
                        }

                        OM_Menu.Items.Add("Action Report", "WFActionReportMain");
                        OM_Menu.Items[OM_Menu.Items.Count - 1].BeginGroup = true;

                        if (GrdMain.Selection.Count > 1)
                        {
                            OM_Menu.Items[OM_Menu.Items.Count - 1].Enabled = false;
                        }
                        else
                        {
                            OM_Menu.Items[OM_Menu.Items.Count - 1].Enabled = true;
                        }

                        break;

                    case WorkflowMode.InProcess:

                        // The submenu is rebuilt for a running instance. It holds a disabled
                        // caption with the workflow name, the current step (OPENSTEP), a disabled
                        // TAKEACTION header followed by the step's transitions, then ownership,
                        // cancel, delegate and the shared trailing items.
                        OM_Menu.Items.Clear();

                        // A non-numeric id makes Convert.ToInt32 throw a FormatException, which
                        // the catch block reports.
                        WFClasses.WFInstance OM_Instance = new WFClasses.WFInstance(Convert.ToInt32(ProfileorWFID));

                        OM_Item = new DevExpress.Web.MenuItem();
                        OM_Item.Text = string.Format(Resources.Resource.WF_CurWorkflow, OM_Instance.WFname_Log);
                        OM_Item.Name = "DISABLED";
                        OM_Item.Enabled = false;
                        OM_Menu.Items.Add(OM_Item);

                        OM_Item = new DevExpress.Web.MenuItem();
                        OM_Item.Text = string.Format(Resources.Resource.WF_CurStep, OM_Instance.CurrentStepName);
                        OM_Item.Name = "OPENSTEP";
                        OM_Item.Enabled = true;
                        OM_Item.BeginGroup = true;
                        OM_Menu.Items.Add(OM_Item);

                        OM_Item = new DevExpress.Web.MenuItem();
                        OM_Item.Text = Resources.Resource.WF_TakeAction;
                        OM_Item.Name = "TAKEACTION";
                        OM_Item.Enabled = false;
                        OM_Item.BeginGroup = false;
                        OM_Menu.Items.Add(OM_Item);

                        WFClasses.WFSteps _step = new WFClasses.WFSteps(OM_Instance.CurrentStep);
                        foreach ( WFClasses.WFStepTransitions trans in _step.STEPTRANSITIONS )
                        {
                            OM_Item = new DevExpress.Web.MenuItem();
                            // The leading spaces indent each action under the disabled TAKEACTION
                            // header. Name is the transition id.
                            OM_Item.Text = "     " + trans.ACTIONNAME;
                            OM_Item.Name = trans.TRANSID;
                            OM_Menu.Items.Add(OM_Item);
                        }
                        // Puts the group separator on the first transition item. For example, with
                        // 3 transitions the list is caption 0, OPENSTEP 1, TAKEACTION 2 and
                        // transitions 3 to 5, so Count 6 - 3 = 3. With no transitions, Math.Max
                        // gives 1 and the separator lands on the TAKEACTION header.
                        OM_Menu.Items[OM_Menu.Items.Count - Math.Max(_step.STEPTRANSITIONS.Count, 1)].BeginGroup = true;

                        // The connection is stored in the shared objDB field, and the finally
                        // block of this method closes and disposes it.
                        objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                        objDB.OpenConnection();

                        // Ownership can be offered only when every transition of the step is
                        // manual. The first non-manual one clears the flag, and a step with no
                        // transitions leaves it true.
                        bool tmpAllowTransitions = true;
                        foreach ( WFClasses.WFStepTransitions trans in _step.STEPTRANSITIONS )
                        {
                            if ( trans.TRANSOCCURSWHEN != TransOccursWhen.Manual )
                            {
                                tmpAllowTransitions = false;
                                break;
                            }
                        }

                        // A lock value whose text is "-1" counts as unlocked. Any other value is
                        // converted with Convert.ToBoolean.
                        object objLockObj = objDB.cmdExecuteScalar("SELECT INSTANCELOCK FROM WFINSTANCEMASTER WHERE INSTANCEID=" + OM_Instance.InstanceID.ToString(), false );
                        bool tmpInstanceLock = true;
                        if ( objLockObj.ToString() == ( -1 ).ToString() ) { tmpInstanceLock = false; } else { tmpInstanceLock = Convert.ToBoolean(objLockObj); }

                        // TAKEOWNERSHIP is enabled only when all transitions are manual, the
                        // instance is unlocked and exactly one grid row is selected. Otherwise, if
                        // INSTANCELOCKBY equals the current user id, the item becomes an enabled
                        // SURRENDEROWNERSHIP. If the instance is locked by another user, the item
                        // stays a disabled TAKEOWNERSHIP.
                        OM_Item = new DevExpress.Web.MenuItem();
                        OM_Item.Text = Resources.Resource.WFTakeOwnership;
                        OM_Item.Name = "TAKEOWNERSHIP";

                        // checking for the user rights to take ownership of the workflow
                        if ( tmpAllowTransitions && tmpInstanceLock == false && GrdMain.Selection.Count == 1 )
                        {
                            OM_Item.Enabled = true;
                        }
                        else
                        {
                            object objHasLocked = objDB.cmdExecuteScalar("SELECT INSTANCELOCKBY FROM WFINSTANCEMASTER WHERE INSTANCEID=" + OM_Instance.InstanceID.ToString(), false );
                            if ( objHasLocked.ToString() != ( -1 ).ToString() && objHasLocked.ToString() == clsAppSetting.ApplicationSetting.UserID)
                            {
                                OM_Item.Enabled = true;
                                OM_Item.Text = Resources.Resource.WF_SurrenderOwnership;
                                OM_Item.Name = "SURRENDEROWNERSHIP";
                            }
                            else
                            {
                                OM_Item.Enabled = false;
                            }
                                
                        }

                        OM_Menu.Items.Add(OM_Item);
                        OM_Menu.Items[OM_Menu.Items.Count - 1].BeginGroup = true;

                        // The step is released once its transitions have been read. OM_Instance is
                        // disposed at the end of this case.
                        _step.Dispose();

                        OM_Item = new DevExpress.Web.MenuItem();
                        OM_Item.Text = Resources.Resource.WF_cancelWf;
                        OM_Item.Name = "CANCELWF";
                        // CANCELWF is enabled for administrators, and the || skips the query for
                        // them. For anyone else it is enabled only when the count finds the
                        // instance uncompleted (COMPLETED=0) and the user id occurs as a substring
                        // of the ids that DBO.WF_GETUSERIDS returns for MANAGERS. Single quotes in
                        // the id are doubled, and a null id becomes empty.
                        if (clsAppSetting.ApplicationSetting.IsAdmin || (int)objDB.cmdExecuteScalar("SELECT COUNT(WFIM.INSTANCEID) FROM WFINSTANCEMASTER WFIM WHERE WFIM.COMPLETED=0 " + "AND WFIM.INSTANCEID=" + Convert.ToInt32(ProfileorWFID).ToString() + " " + " AND  DBO.WF_GETUSERIDS(WFIM.MANAGERS,NULL,NULL) LIKE '%" + (clsAppSetting.ApplicationSetting.UserID ?? "").Replace("'", "''") + "%'", false) > 0 )
                        {
                            OM_Item.Enabled = true;
                        }
                        else
                        {
                            OM_Item.Enabled = false;
                        }
                        OM_Menu.Items.Add(OM_Item);
                        OM_Menu.Items[OM_Menu.Items.Count - 1].BeginGroup = true;

                        // DELEGATE is added with its default enabled state and no rights check.
                        OM_Item = new DevExpress.Web.MenuItem();
                        OM_Item.Text = Resources.Resource.WF_Delegate;
                        OM_Item.Name = "DELEGATE";
                        OM_Menu.Items.Add(OM_Item);
                        OM_Menu.Items[OM_Menu.Items.Count - 1].BeginGroup = true;
                        
                        // In this mode the documents list item keeps its default enabled state
                        // whatever the selection count. Only history and action report below
                        // depend on the selection count.
                        OM_Menu.Items.Add(Resources.Resource.WF_Title4, "WFDocsList");
                        OM_Menu.Items[OM_Menu.Items.Count - 1].BeginGroup = true;

                        OM_Menu.Items.Add(Resources.Resource.WF_history, "Workflow History");
                        OM_Menu.Items[OM_Menu.Items.Count - 1].BeginGroup = true;

                        if (GrdMain.Selection.Count > 1)
                        {
                            OM_Menu.Items[OM_Menu.Items.Count - 1].Enabled = false;
                        }
                        else
                        {
                            OM_Menu.Items[OM_Menu.Items.Count - 1].Enabled = true;
                        }

                        OM_Menu.Items.Add("Action Report", "WFActionReportMain");
                        OM_Menu.Items[OM_Menu.Items.Count - 1].BeginGroup = true;

                        if (GrdMain.Selection.Count > 1)
                        {
                            OM_Menu.Items[OM_Menu.Items.Count - 1].Enabled = false;
                        }
                        else
                        {
                            OM_Menu.Items[OM_Menu.Items.Count - 1].Enabled = true;
                        }

                        OM_Instance.Dispose();

                        break;

                    case WorkflowMode.InitiateInprocess:

                        // This mode builds a shorter menu: a disabled workflow caption and a
                        // CANCELWF item with no rights check, followed by the shared trailing
                        // items.
                        OM_Menu.Items.Clear();

                        WFClasses.WFInstance OM_Instance1 = new WFClasses.WFInstance(Convert.ToInt32(ProfileorWFID));

                        OM_Item = new DevExpress.Web.MenuItem();
                        OM_Item.Text = string.Format(Resources.Resource.WF_CurWorkflow, OM_Instance1.WFname_Log);
                        OM_Item.Name = "DISABLED";
                        OM_Item.Enabled = false;
                        OM_Menu.Items.Add(OM_Item);

                        OM_Item = new DevExpress.Web.MenuItem();
                        OM_Item.Text = Resources.Resource.WF_cancelWf;
                        OM_Item.Name = "CANCELWF";
                        OM_Menu.Items.Add(OM_Item);
                        OM_Menu.Items[OM_Menu.Items.Count - 1].BeginGroup = true;

                        OM_Menu.Items.Add(Resources.Resource.WF_Title4, "WFDocsList");
                        OM_Menu.Items[OM_Menu.Items.Count - 1].BeginGroup = true;

                        OM_Menu.Items.Add(Resources.Resource.WF_history, "Workflow History");
                        OM_Menu.Items[OM_Menu.Items.Count - 1].BeginGroup = true;

                        if (GrdMain.Selection.Count > 1)
                        {
                            OM_Menu.Items[OM_Menu.Items.Count - 1].Enabled = false;
                        }
                        else
                        {
                            OM_Menu.Items[OM_Menu.Items.Count - 1].Enabled = true;
                        }

                        OM_Menu.Items.Add("Action Report", "WFActionReportMain");
                        OM_Menu.Items[OM_Menu.Items.Count - 1].BeginGroup = true;

                        if (GrdMain.Selection.Count > 1)
                        {
                            OM_Menu.Items[OM_Menu.Items.Count - 1].Enabled = false;
                        }
                        else
                        {
                            OM_Menu.Items[OM_Menu.Items.Count - 1].Enabled = true;
                        }

                        OM_Instance1.Dispose();

                        break;

                    // InvalidProcess leaves the submenu as it was.
                    case WorkflowMode.InvalidProcess:
                        break;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                // objDB is a page field. In Initiate, InitiateInprocess and InvalidProcess modes
                // this method opens no connection, so this block acts on whatever objDB already
                // refers to.
                if ( objDB != null )
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
            }
        }

        /// <summary>
        /// Sets up the workflow grid's context menu for the focused workflow row. It fills "Next
        /// Action" with the step's transitions when the user may act on them, enables "Cancel
        /// Workflow" by admin or manager rights, turns the ownership item into take or surrender,
        /// and enables or disables "Priority". TreeTag chooses the rule for CanDoTask, and StepId
        /// names the step whose transitions are listed.
        /// </summary>
        public void WorkflowGridMenu(string StepId, string TreeTag)
        {
            //Context Menu: BEGIN
            try
            {
                DevExpress.Web.MenuItem OM_Menu = null, OM_Item;
                bool CanDoTask = false;

                foreach ( DevExpress.Web.MenuItem mItem in ContextMenuWFGrid.Items )
                {
                    if ( mItem.Name == "Next Action" )
                    {
                        OM_Menu = mItem;
                        break;
                    }
                }

                OM_Menu.Items.Clear();
                CanDoTask = false;
                // "WFLOWATM" always allows tasks and "WFLOWPBM" never does. "WFLOWMW" allows them
                // for administrators or managers of the focused instance. Any other tag leaves
                // CanDoTask false.
                switch (TreeTag)
                {
                    case "WFLOWATM":
                        CanDoTask = true;
                        break;
                    case "WFLOWPBM":
                        CanDoTask = false;
                        break;
                    case "WFLOWMW":
                        // This connection is closed within the case, and objDB is assigned a new
                        // connection for the cancel and ownership checks further down.
                        objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                        objDB.OpenConnection();
                        // The focused row's key value is converted to text and then to int for the
                        // query, using the same admin or manager rule as CANCELWF in
                        // GenerateWorkMenu.
                        string tmpWFKeyValue = (GrdWrkFlowMaster.GetRowValues(GrdWrkFlowMaster.FocusedRowIndex, new string[] { GrdWrkFlowMaster.KeyFieldName })).ToString();
                        if (clsAppSetting.ApplicationSetting.IsAdmin || (int)objDB.cmdExecuteScalar("SELECT COUNT(WFIM.INSTANCEID) FROM WFINSTANCEMASTER WFIM WHERE WFIM.COMPLETED=0 " + "AND WFIM.INSTANCEID=" + Convert.ToInt32(tmpWFKeyValue).ToString() + " " + " AND DBO.WF_GETUSERIDS( WFIM.MANAGERS,NULL,NULL ) LIKE '%" + (clsAppSetting.ApplicationSetting.UserID ?? "").Replace("'", "''") + "%'", false ) > 0 )
                        {
                            CanDoTask = true;
                        }
                        else
                        {
                            CanDoTask = false;
                        }
                        objDB.closeConnection();
                        objDB.Dispose();
                        break;
                }

                if (CanDoTask == true)
                {
                    // Each transition becomes a Next Action item with no indentation, unlike
                    // GenerateWorkMenu. A step with no transitions leaves the submenu empty. When
                    // CanDoTask is false, the submenu holds one disabled "not available" entry.
                    WFClasses.WFSteps _step = new WFClasses.WFSteps(StepId);
                    foreach (WFClasses.WFStepTransitions trans in _step.STEPTRANSITIONS)
                    {
                        OM_Item = new DevExpress.Web.MenuItem();
                        OM_Item.Text = trans.ACTIONNAME;
                        OM_Item.Name = trans.TRANSID;
                        OM_Menu.Items.Add(OM_Item);
                    }
                    _step.Dispose();
                }
                else
                {
                    OM_Item = new DevExpress.Web.MenuItem();
                    OM_Item.Text = Resources.Resource.WF_WFNotAvail;
                    OM_Item.Name = "DISABLED";
                    OM_Item.Enabled = false;
                    OM_Menu.Items.Add(OM_Item);
                }

                // The focused row's key is the instance id used by the cancel, lock and
                // lock-holder queries below.
                string tmpWFID = ( GrdWrkFlowMaster.GetRowValues(GrdWrkFlowMaster.FocusedRowIndex, new string[] { GrdWrkFlowMaster.KeyFieldName }) ).ToString();

                // OM_Menu is reused for each top-level item looked up in turn. It is reset here so
                // the search does not keep the Next Action item.
                OM_Menu = null;
                foreach (DevExpress.Web.MenuItem mItem in ContextMenuWFGrid.Items)
                {
                    if ( mItem.Name == "Cancel Workflow" )
                    {
                        OM_Menu = mItem;
                        break;
                    }
                }

                // setting cancel workflow
                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();

                // Same admin or manager rule as CANCELWF in GenerateWorkMenu, applied to the
                // top-level "Cancel Workflow" item itself. This check does not depend on
                // CanDoTask.
                if ( clsAppSetting.ApplicationSetting.IsAdmin || (int)objDB.cmdExecuteScalar("SELECT COUNT(WFIM.INSTANCEID) FROM WFINSTANCEMASTER WFIM WHERE WFIM.COMPLETED=0 " + "AND WFIM.INSTANCEID=" + Convert.ToInt32(tmpWFID).ToString() + " " + " AND DBO.WF_GETUSERIDS( WFIM.MANAGERS,NULL,NULL ) LIKE '%" + (clsAppSetting.ApplicationSetting.UserID ?? "").Replace("'", "''") + "%'", false) > 0)
                {
                    OM_Menu.Enabled = true;
                }
                else
                {
                    OM_Menu.Enabled = false;
                }

                // setting take ownership button
                foreach (DevExpress.Web.MenuItem mItem in ContextMenuWFGrid.Items)
                {
                    if (mItem.Name == "TAKEOWNERSHIP" || mItem.Name == "SURRENDEROWNERSHIP")   // the menu keeps the name set for the row before
                    {
                        OM_Menu = mItem;
                        break;
                    }
                }

                WFClasses.WFSteps TmpStep = new WFClasses.WFSteps(StepId);
                bool TmpAllowTrans = true;
                foreach ( WFClasses.WFStepTransitions trans in TmpStep.STEPTRANSITIONS )
                {
                    if (trans.TRANSOCCURSWHEN != TransOccursWhen.Manual)
                    {
                        TmpAllowTrans = false;
                        break;
                    }
                }

                object objLockObj = objDB.cmdExecuteScalar("SELECT INSTANCELOCK FROM WFINSTANCEMASTER WHERE INSTANCEID=" + Convert.ToInt32(tmpWFID).ToString(), false );
                bool tmpInstanceLock = true;
                if ( objLockObj.ToString() == ( -1 ).ToString() ) { tmpInstanceLock = false; } else { tmpInstanceLock = Convert.ToBoolean(objLockObj); }

                // The item is reset to take-ownership first, so text and name left from the
                // previous row do not carry over. The same manual, unlock and single-selection
                // rules as in GenerateWorkMenu then apply, using the workflow grid's selection.
                OM_Menu.Text = Resources.Resource.WFTakeOwnership;
                OM_Menu.Name = "TAKEOWNERSHIP";

                // checking for the user rights to take ownership of the workflow
                if ( TmpAllowTrans && tmpInstanceLock == false && GrdWrkFlowMaster.Selection.Count == 1 )
                {
                    OM_Menu.Enabled = true;
                }
                else
                {
                    object objHasLocked = objDB.cmdExecuteScalar("SELECT INSTANCELOCKBY FROM WFINSTANCEMASTER WHERE INSTANCEID=" + Convert.ToInt32(tmpWFID).ToString(), false );
                    if ( objHasLocked.ToString() != ( -1 ).ToString() && objHasLocked.ToString() == clsAppSetting.ApplicationSetting.UserID)
                    {
                        OM_Menu.Enabled = true;
                        OM_Menu.Text = Resources.Resource.WF_SurrenderOwnership;
                        OM_Menu.Name = "SURRENDEROWNERSHIP";
                    }
                    else
                    {
                        OM_Menu.Enabled = false;
                    }
                }

                // Without CanDoTask the ownership item is disabled whatever the lock checks
                // decided, including the surrender case.
                if (!CanDoTask)
                {
                    OM_Menu.Enabled = false;
                }

                // Priority is enabled here and then disabled just below when CanDoTask is false.
                foreach (DevExpress.Web.MenuItem mItem in ContextMenuWFGrid.Items)
                {
                    if (mItem.Name == "Priority")
                    {
                        OM_Menu = mItem;
                        OM_Menu.Enabled = true;
                        break;
                    }
                }

                if (!CanDoTask)
                {
                    OM_Menu.Enabled = false;
                }

                TmpStep.Dispose();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                // Closes the connection opened for the cancel and ownership checks. The WFLOWMW
                // connection has already been closed within its case.
                if ( objDB != null )
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
            }
            //Context Menu: END
        }

        /// <summary>
        /// Rebuilds MnuWFAttachement from table index 1 of the DataSet in Session["WORKFLOW"],
        /// using only rows whose PROCESSID equals processid. A single row can contribute several
        /// attachments.
        /// </summary>
        public void GenerateGridAttachmentMenu( int processid )
        {
            try
            {
                // The integer processid is written into the RowFilter expression, and ToTable
                // copies the matching rows. A missing session DataSet, or one with fewer than two
                // tables, throws an exception that Error_Display reports.
                DataTable table = new DataView(((DataSet)Session["WORKFLOW"]).Tables[1]) { RowFilter = "PROCESSID = " + processid.ToString() }.ToTable();
                string str = "";
                this.MnuWFAttachement.Items.Clear();
                for ( int i = 0; i <= ( table.Rows.Count - 1 ); i++ )
                {
                    // Rows with an empty ATTACHDOCSNAME add nothing.
                    if ( table.Rows[i]["ATTACHDOCSNAME"].ToString() != "" )
                    {
                        // Attachment names are separated by "♠" and ids by commas, and they are
                        // paired by position; an empty name or a name without an id is skipped.
                        string[] strArray = table.Rows[i]["ATTACHDOCSNAME"].ToString().Split(new string[] { "♠" }, StringSplitOptions.None);
                        string[] strArray2 = table.Rows[i]["ATTACHDOCSID"].ToString().Split(new string[] { "," }, StringSplitOptions.None);
                        for ( int j = 0; j <= ( strArray.Length - 1 ); j++ )
                        {
                            if ( strArray[j] == "" || j >= strArray2.Length ) continue;
                            DevExpress.Web.MenuItem item = new DevExpress.Web.MenuItem();
                            item.Text = strArray[j].ToString();
                            item.Name = strArray2[j].ToString();
                            // The icon comes from the extension without its dot. For example,
                            // "report.pdf" gives "pdf", so images\Folder\pdf.png is used if that
                            // file exists under the application root, and images\Folder\others.png
                            // is used otherwise. A name with no extension gives "", which checks
                            // images\Folder\.png.
                            str = Path.GetExtension(strArray[j].ToString()).Replace(".", "");
                            if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + str + ".png")))
                            {
                                str = string.Format("images\\Folder\\{0}.png", str);
                            }
                            else
                            {
                                str = "images\\Folder\\others.png";
                            }
                            // The Url is the relative path as built, with backslashes.
                            item.Image.Url = str;
                            MnuWFAttachement.Items.Add(item);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Replaces the main grid's "Workflow" submenu with the workflows that GetAvailableWorkflow
        /// returns for the profile and current user, one item per row with WFNAME as text and WFID
        /// as name. When there are none, a single disabled "not available" entry is added.
        /// GenerateWorkMenu calls this in Initiate mode and appends its shared items afterward; an
        /// exception here is reported locally, so GenerateWorkMenu still continues.
        /// </summary>
        public void UpdateWorkflowContextMenu( string ProfileID )
        {
            //Context Menu: BEGIN
            try
            {
                DevExpress.Web.MenuItem OM_Menu = null, OM_Item;

                foreach (DevExpress.Web.MenuItem mItem in ContextMenuMainGrid.Items)
                {
                    if ( mItem.Name == "Workflow" )
                    {
                        OM_Menu = mItem;
                        break;
                    }
                }

                // Clearing first keeps the list from growing across repeated calls.
                OM_Menu.Items.Clear();

                WFClasses.Workflow OM_Workflow = new WFClasses.Workflow();
                DataTable OM_DT = OM_Workflow.GetAvailableWorkflow(ProfileID, clsAppSetting.ApplicationSetting.UserID );

                if ( OM_DT.Rows.Count > 0 )
                {
                    for ( int i = 0; i <= ( OM_DT.Rows.Count - 1 ); i++ )
                    {
                        OM_Item = new DevExpress.Web.MenuItem();
                        OM_Item.Text = OM_DT.Rows[i]["WFNAME"].ToString();
                        OM_Item.Name = OM_DT.Rows[i]["WFID"].ToString();
                        OM_Menu.Items.Add(OM_Item);
                    }
                }
                else
                {
                    OM_Item = new DevExpress.Web.MenuItem();
                    OM_Item.Text = Resources.Resource.WF_WFNotAvail;
                    OM_Item.Name = "DISABLED";
                    OM_Item.Enabled = false;
                    OM_Menu.Items.Add(OM_Item);
                }

                OM_Workflow.Dispose();
            }
            catch ( Exception ex )
            {
                Common.Error_Display(ex);
            }
            //Context Menu: END
        }
    }
}
