/*
 * Server-side handlers for the main page: static page methods called from client script, plus
 * instance helpers that build menus and style tree rows. The page methods run saved searches and
 * decide whether their criteria form is shown, and they store panel widths in the session's user
 * settings. They also work on workflow instances: the delegation check, document lookups, toggling
 * priority and taking or releasing the instance lock. Reminder and notification polling is handled
 * here too. Most database methods open their own clsSQLDBOperation connection and close it before
 * returning. State is shared through the session keys DTSEARCH, SELECTEDSEARCH, objUserSettings
 * and TaskReminder. TakeOwnership and SurrenderOwnership write the lock columns that
 * CanDelegateWFTask reads.
 */
using System;
using System.Web.UI.WebControls;
using System.Data;
using System.Data.SqlClient;
using System.Security.Permissions;
using System.Collections;
using System.DirectoryServices;
using System.Web;
using System.Web.UI;
using System.Threading;
using DevExpress.Web;
using DevExpress.Web.ASPxTreeList;
using System.Drawing;
using System.Web.Services;
using System.Web.SessionState;
using JalraVex;
using JalraVex.MelranexUserSettings;
using JalraVex.MelranexWorkflow;
using DevExpress.Spreadsheet;
using PDFSignDll;
using GalbeRio;
using EvlaVia.Classes;
using HiQPdf;
using System.Data.OleDb;
using DBOperation;
using Timer = System.Timers.Timer;
using obveFen;

namespace EvlaVia
{
    public partial class Main : System.Web.UI.Page
    {
        #region Method/function
        //Invoked from client side, runs the saved search and stores the result table in the session
        [WebMethod]
        public static bool ExecuteSearch(string SID)
        {
            AdvancedSearch obj1 = new AdvancedSearch();
            // Only the first '#'-separated segment is used as the saved-search number; an SID with
            // no '#' is used whole.
            string[] parts = SID.Split('#');
            Classes.Search objSearch = new Classes.Search();
            // Only this number marks the session with PENDINGRETENTIONRECORDS and tells the search
            // object to include retention records before it runs; any other number leaves
            // SELECTEDSEARCH as it was.
            if (parts[0].ToString() == "SS9999")
            {
                HttpContext.Current.Session["SELECTEDSEARCH"] = "PENDINGRETENTIONRECORDS";
                objSearch.blnShowRetentionRecords = true;
            }


            DataSet ds = objSearch.Advance_Search_Execute(parts[0].ToString());
            // When execution yields no DataSet, dtSecurity keeps its earlier value, but
            // FillMainGrid below is still called with the null set.
            if (ds != null)
            {
                // The second table of the result is copied into dtSecurity; because it is set from
                // a static method, dtSecurity is a static member whose value outlives this
                // request.
                dtSecurity = ds.Tables[1].Copy();
            }
            DataTable setTable = objSearch.FillMainGrid(ds);

            // The grid table is cached under DTSEARCH for later requests; the method has no catch,
            // so true is returned only when every step succeeded and any exception reaches the
            // caller.
            HttpContext.Current.Session["DTSEARCH"] = setTable;
            return true;
        }
        //Use to get either need to show criteria form or not.
        [WebMethod]
        public static string RefineOrExecute(string SID)
        {
            clsSQLDBOperation objSQLDBOperation = new clsSQLDBOperation(Common.GetConnStr());
            objSQLDBOperation.OpenConnection();
            // Single quotes are doubled so the SID stays inside the SQL literal (a'b becomes
            // a''b); a null SID is searched as an empty string. Rows[0] is read unguarded below,
            // so the SID must match a SAVESEARCH row.
            DataSet Ds = objSQLDBOperation.cmdDataset("SELECT SHOWCRITERIA,SOWNER FROM SAVESEARCH WHERE SSNO='" + (SID ?? "").Replace("'", "''") + "'");
            objSQLDBOperation.closeConnection();
            objSQLDBOperation.Dispose();
            // Net result: "R" (show criteria) only when SHOWCRITERIA is "Y", the SID is none of
            // the three listed numbers, and the user is an admin or the search's owner; every
            // other path returns "E".
            if (Ds.Tables[0].Rows[0]["SHOWCRITERIA"].ToString() == "N" || SID == "SS0001" || SID == "SS0005" || SID == "SS9999")
            {
                return "E";
            }
            else if (clsAppSetting.ApplicationSetting.IsAdmin == false)
            {
                // A non-admin who does not own the search always gets "E", even when SHOWCRITERIA
                // is "Y".
                if (Ds.Tables[0].Rows[0]["SOWNER"].ToString() == clsAppSetting.ApplicationSetting.UserID)
                {
                    if (Ds.Tables[0].Rows[0]["SHOWCRITERIA"].ToString() == "Y")
                    {
                        return "R";
                    }
                    else
                    {
                        return "E";
                    }
                }
                else
                {
                    return "E";
                }
            }
            else
            {
                if (Ds.Tables[0].Rows[0]["SHOWCRITERIA"].ToString() == "Y")
                {
                    return "R";
                }
                else
                {
                    return "E";
                }
            }
        }

        /// <summary>
        /// Stores the left panel width the client reports after a resize, both on the session's
        /// UserSettings object and through SetTagCodeValue under LEFTPANELWIDTH.
        /// </summary>
        [WebMethod]
        public static void ResizeLeftPanelCompleted(double LeftPanelSize)
        {
            try
            {
                UserSettings obj = (UserSettings)HttpContext.Current.Session["objUserSettings"];
                // Convert.ToInt64 rounds to the nearest whole number with halves going to even, so
                // 250.5 becomes "250" and 251.5 becomes "252"; the width is kept as a string.
                obj.LeftPanelWidth = Convert.ToInt64(LeftPanelSize).ToString();
                obj.SetTagCodeValue(UserSettings.UserProperty.LEFTPANELWIDTH, Convert.ToInt64(LeftPanelSize).ToString());
            }

            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

        }

        /// <summary>
        /// Answers "T" or "F" for an instance by combining its lock state, the current step's
        /// PREVENTDELEGATE flag, and the tree node tag the client passes; the SQL takes InstanceID
        /// only after Convert.ToInt32, so non-numeric input throws before any query.
        /// </summary>
        [WebMethod]
        public static string CanDelegateWFTask(string InstanceID, string TreeTag)
        {
            // "T" is the starting value and is what a locked instance held by another non-admin
            // user returns, unless the tag check below overrides it.
            string _Result = "T";
            clsSQLDBOperation o_clsSQLDBOperation = null;
            try
            {
                o_clsSQLDBOperation = new clsSQLDBOperation(Common.GetConnStr());
                o_clsSQLDBOperation.OpenConnection();
                bool bLock;
                object o;
                o = o_clsSQLDBOperation.cmdExecuteScalar("SELECT INSTANCELOCK FROM WFINSTANCEMASTER WHERE INSTANCEID=" + Convert.ToInt32(InstanceID).ToString(), false);
                if (o == (object)"-1")
                {
                    bLock = false;
                }
                else
                {
                    bLock = Convert.ToBoolean(o);
                }
                // Locked instance: "F" when the user holding the lock is the current user or the
                // current user is an admin.
                if (bLock)
                {
                    string strOpUserName;
                    strOpUserName = o_clsSQLDBOperation.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID=(SELECT INSTANCELOCKBY FROM WFINSTANCEMASTER WHERE INSTANCEID=" + Convert.ToInt32(InstanceID).ToString() + ")", false).ToString();
                    // A "-1" scalar is replaced by an empty name, which matches no user, so only
                    // the admin condition can give "F" in that case.
                    if (strOpUserName == "-1") { strOpUserName = ""; }
                    if ((strOpUserName == clsAppSetting.ApplicationSetting.UserName) || clsAppSetting.ApplicationSetting.IsAdmin)
                    {
                        _Result = "F";
                    }
                }
                else
                {
                    // Unlocked instance: the result depends only on whether the instance's current
                    // step is marked PREVENTDELEGATE.
                    string nCurrentStep = new WFInstance(Convert.ToInt32(InstanceID)).CurrentStep;
                    WFSteps o_WFSteps = new WFSteps(nCurrentStep);
                    if (o_WFSteps.PREVENTDELEGATE)
                    {
                        _Result = "F";
                    }
                    else
                    {
                        _Result = "T";
                    }
                }

                bool bAdmin;

                // bAdmin is true for application admins, or when the instance is not completed and
                // the manager user-id text from DBO.WF_GETUSERIDS contains the user's id as a
                // substring.
                if (clsAppSetting.ApplicationSetting.IsAdmin || Convert.ToInt32(o_clsSQLDBOperation.cmdExecuteScalar("SELECT COUNT(WFIM.INSTANCEID) FROM WFINSTANCEMASTER WFIM WHERE WFIM.COMPLETED=0 AND WFIM.INSTANCEID=" + Convert.ToInt32(InstanceID).ToString() + " AND DBO.WF_GETUSERIDS( WFIM.MANAGERS,NULL,NULL ) LIKE '%" + clsAppSetting.ApplicationSetting.UserID + "%'", false)) > 0)
                {
                    bAdmin = true;
                }
                else
                {
                    bAdmin = false;
                }
                // The tag check runs last and can only turn the result into "F": WFLOWPBM always
                // does, and WFLOWMW does for anyone who is not bAdmin.
                if ((TreeTag == "WFLOWPBM") || (TreeTag == "WFLOWMW" && !bAdmin))
                {
                    _Result = "F";
                }
                return _Result;
            }
            catch (Exception ex)
            {
                // On any failure the value reached so far is returned, which is "T" if the failure
                // came before the lock branch assigned it.
                Common.Error_Display(ex);
                return _Result;
            }
            finally
            {
                // The finally block closes the connection on both the return and the error path.
                if (o_clsSQLDBOperation != null)
                {
                    o_clsSQLDBOperation.closeConnection();
                    o_clsSQLDBOperation.Dispose();
                }
            }
        }

        /// <summary>
        /// Returns the first ten characters of the instance's DOCIDS; a value shorter than ten
        /// characters makes Substring throw, and the catch then returns an empty string.
        /// </summary>
        [WebMethod]
        public static string GetDocIDFromWFInstance(string InstanceID)
        {
            try
            {
                clsSQLDBOperation o_clsSQLDBOperation = new clsSQLDBOperation(Common.GetConnStr());
                o_clsSQLDBOperation.OpenConnection();
                string DocIDs = o_clsSQLDBOperation.cmdExecuteScalar("SELECT DOCIDS FROM WFINSTANCEMASTER WHERE INSTANCEID =" + Convert.ToInt32(InstanceID).ToString(), false).ToString().Substring(0, 10);
                o_clsSQLDBOperation.closeConnection();
                o_clsSQLDBOperation.Dispose();
                return DocIDs;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
        }

        /// <summary>
        /// Returns "docid|name" for the first document of the instance, where the name comes from
        /// the file or the folder table depending on the id's prefix.
        /// </summary>
        [WebMethod]
        public static string GetDocIDNameFromWFInstance(string InstanceID)
        {
            string FileName;
            try
            {
                clsSQLDBOperation o_clsSQLDBOperation = new clsSQLDBOperation(Common.GetConnStr());
                o_clsSQLDBOperation.OpenConnection();
                string DocIDs = o_clsSQLDBOperation.cmdExecuteScalar("SELECT DOCIDS FROM WFINSTANCEMASTER WHERE INSTANCEID =" + Convert.ToInt32(InstanceID).ToString(), false).ToString();
                // Unlike GetDocIDFromWFInstance, a short DOCIDS value is used whole instead of
                // throwing.
                DocIDs = DocIDs.Length >= 10 ? DocIDs.Substring(0, 10) : DocIDs;
                // Ids starting with "FL" are looked up in CONTAINER for a file name; any other id
                // is treated as a FOLDERSTRUCTURE folder id.
                if (DocIDs.StartsWith("FL"))
                {
                    FileName = o_clsSQLDBOperation.cmdExecuteScalar("SELECT FILENAME FROM CONTAINER WHERE FILEID='" + DocIDs + "'", false).ToString();
                }
                else
                {
                    FileName = o_clsSQLDBOperation.cmdExecuteScalar("SELECT FOLDERNAME FROM FOLDERSTRUCTURE WHERE FOLDERID='" + DocIDs + "'", false).ToString();
                }
                o_clsSQLDBOperation.closeConnection();
                o_clsSQLDBOperation.Dispose();
                return DocIDs + "|" + FileName;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                // "|" keeps the reply in the two-part form, so a client splitting on '|' gets two
                // empty parts on failure.
                return "|";
            }
        }

        /// <summary>
        /// Flips the instance's PRIORITY between 1 and 0 in a single UPDATE.
        /// </summary>
        [WebMethod]
        public static void SetWFPriority(string InstanceID)
        {
            try
            {
                clsSQLDBOperation o_clsSQLDBOperation = new clsSQLDBOperation(Common.GetConnStr());
                o_clsSQLDBOperation.OpenConnection();
                // Only a 1 becomes 0; every other value, including 0, 2 or NULL, falls to ELSE and
                // becomes 1.
                o_clsSQLDBOperation.cmdExecuteNonQuery("UPDATE WFINSTANCEMASTER SET PRIORITY=CASE PRIORITY WHEN 1 THEN 0 ELSE 1 END WHERE INSTANCEID =" + Convert.ToInt32(InstanceID).ToString());
                o_clsSQLDBOperation.closeConnection();
                o_clsSQLDBOperation.Dispose();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);

            }
        }
        /// <summary>
        /// Locks the instance to the current user; CanDelegateWFTask later reads INSTANCELOCK and
        /// resolves INSTANCELOCKBY to a user name.
        /// </summary>
        [WebMethod]
        public static void TakeOwnership(string InstanceID)
        {
            try
            {
                clsSQLDBOperation o_clsSQLDBOperation = new clsSQLDBOperation(Common.GetConnStr());
                o_clsSQLDBOperation.OpenConnection();
                o_clsSQLDBOperation.cmdExecuteNonQuery("UPDATE WFINSTANCEMASTER SET INSTANCELOCK=1,INSTANCELOCKBY='" + clsAppSetting.ApplicationSetting.UserID + "' WHERE INSTANCEID =" + Convert.ToInt32(InstanceID).ToString());
                o_clsSQLDBOperation.closeConnection();
                o_clsSQLDBOperation.Dispose();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);

            }
        }
        [WebMethod]
        public static void SurrenderOwnership(string InstanceID)
        {
            try
            {
                clsSQLDBOperation o_clsSQLDBOperation = new clsSQLDBOperation(Common.GetConnStr());
                o_clsSQLDBOperation.OpenConnection();
                // Clears both the flag and the holder, so CanDelegateWFTask then treats the
                // instance as unlocked and checks the step's PREVENTDELEGATE flag.
                o_clsSQLDBOperation.cmdExecuteNonQuery("UPDATE WFINSTANCEMASTER SET INSTANCELOCK=0, INSTANCELOCKBY=NULL WHERE INSTANCEID =" + Convert.ToInt32(InstanceID).ToString());
                o_clsSQLDBOperation.closeConnection();
                o_clsSQLDBOperation.Dispose();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);

            }
        }
        /// <summary>
        /// Stores the preview panel width after a resize; unlike the left panel, the value is
        /// rounded with Convert.ToInt32 and kept as an int under DOCPREVIEWWIDTH.
        /// </summary>
        [WebMethod]
        public static void ResizeRightPanelCompleted(double RightPanelSize)
        {
            try
            {
                UserSettings obj = (UserSettings)HttpContext.Current.Session["objUserSettings"];
                obj.WebDocumentPreviewWidth = Convert.ToInt32(RightPanelSize);
                obj.SetTagCodeValue(UserSettings.UserProperty.DOCPREVIEWWIDTH, Convert.ToInt32(RightPanelSize));
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Fills the grid context menu's EmailTemplate item with one submenu per template category,
        /// followed by the templates that have no category.
        /// </summary>
        private void Emailtemplates()
        {
            clsSQLDBOperation objSQLOperation = new clsSQLDBOperation(Common.GetConnStr());
            ArrayList Paramname = new ArrayList();
            ArrayList Paramvalue = new ArrayList();
            try
            {
                objSQLOperation.OpenConnection();
                // The category list is read with a plain query, while the template list comes from
                // ET_GETEMAILTEMPLATELIST with the current user id as its only parameter.
                using (DataTable dtEmailTempCategory = objSQLOperation.cmdDataTable("SELECT CATEGORYID, CATEGORYNAME FROM ET_EMAILTEMP_CATEGORY"))
                {
                    Paramname.Add("USERID");
                    Paramvalue.Add(clsAppSetting.ApplicationSetting.UserID);

                    using (DataTable dtEmailTempList = objSQLOperation.storeProcedureDataTable("ET_GETEMAILTEMPLATELIST", Paramname, Paramvalue))
                    {
                        // If the context menu has no item named EmailTemplate, both tables are
                        // read but nothing is added.
                        if ((ContextMenuMainGrid.Items.FindByName("EmailTemplate") != null))
                        {
                            foreach (DataRow drEmailTempCategory in dtEmailTempCategory.Rows)
                            {
                                DevExpress.Web.MenuItem mnuCategoryItem = new DevExpress.Web.MenuItem(drEmailTempCategory["CATEGORYNAME"].ToString());
                                // Menu item names pack a prefix and the database id separated by a
                                // comma, such as "mnuEmlCat,3" for a category and "mnuEmlTemp,17"
                                // for a template.
                                mnuCategoryItem.Name = "mnuEmlCat" + "," + drEmailTempCategory["CATEGORYID"].ToString();
                                ContextMenuMainGrid.Items.FindByName("EmailTemplate").Items.Add(mnuCategoryItem);

                                // The filter compares CATEGORYID against the category's id as a
                                // quoted text literal, so each template lands under the category
                                // whose id matches.
                                foreach (DataRow drEmailTempList in dtEmailTempList.Select("CATEGORYID='" + (drEmailTempCategory["CATEGORYID"]) + "'"))
                                {
                                    DevExpress.Web.MenuItem mnuitem = new DevExpress.Web.MenuItem(drEmailTempList["NAME"].ToString());
                                    mnuitem.Name = "mnuEmlTemp" + "," + drEmailTempList["ID"].ToString();
                                    mnuCategoryItem.Items.Add(mnuitem);
                                }
                            }

                            // Templates with CATEGORYID -99 go straight under EmailTemplate, after
                            // all category submenus and sorted by name.
                            foreach (DataRow drEmailTempList in dtEmailTempList.Select("CATEGORYID='-99'", "NAME ASC"))
                            {
                                DevExpress.Web.MenuItem mnuitem = new DevExpress.Web.MenuItem(drEmailTempList["NAME"].ToString());
                                mnuitem.Name = "mnuEmlTemp" + "," + drEmailTempList["ID"].ToString();
                                ContextMenuMainGrid.Items.FindByName("EmailTemplate").Items.Add(mnuitem);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                if (objSQLOperation != null)
                {
                    objSQLOperation.closeConnection();
                    objSQLOperation.Dispose();
                }
                Paramname = null;
                Paramvalue = null;
            }
        }

        /// <summary>
        /// Rebuilds the saved-search menu with a single root item whose children are the searches
        /// the user may see, then refreshes the update panel that holds it.
        /// </summary>
        private void SaveSearch()
        {
            clsSQLDBOperation objSQLDBOperation = new clsSQLDBOperation(Common.GetConnStr());
            try
            {
                objSQLDBOperation.OpenConnection();
                DataSet dsMenu = new DataSet();
                // When the one root item from an earlier build is present, its children and then
                // the root are removed, so repeated calls replace the menu instead of stacking
                // roots; with any other item count, nothing is removed.
                if (mnuSaveSearch.Items.Count == 1)
                {
                    mnuSaveSearch.Items[0].Items.Clear();
                    mnuSaveSearch.Items.Clear();
                }
                DevExpress.Web.MenuItem SaveSearch = mnuSaveSearch.Items.Add("", "mnuSaveSearch1", "Images\\Search\\SaveSearch.png");

                // Visible searches are the public ones (SECURITY '0') plus those the user owns,
                // limited to numbers whose first two characters are "SS".
                dsMenu = objSQLDBOperation.cmdDataset("SELECT * FROM SAVESEARCH WHERE (SECURITY='0' OR SOWNER='" + clsAppSetting.ApplicationSetting.UserID + "') AND SUBSTRING(SSNO,1,2)='SS' ");
                for (int i = 0; i < dsMenu.Tables[0].Rows.Count; i++)
                {
                    // Each child item's name is "mnu#<SSNO>#<TYPEOFSEARCH>", so the search number
                    // and its type can be split back out on '#'.
                    SaveSearch.Items.Add(dsMenu.Tables[0].Rows[i]["SSNAME"].ToString(), "mnu#" + dsMenu.Tables[0].Rows[i]["SSNO"].ToString() + "#" + dsMenu.Tables[0].Rows[i]["TYPEOFSEARCH"].ToString(), "Images\\Search\\SaveSearch.png");
                }
                // Update() re-renders the UpdatePanel in a partial postback so the rebuilt menu
                // reaches the browser.
                UpTopFreeSearch.Update();
                dsMenu.Dispose();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                if (objSQLDBOperation != null)
                {
                    objSQLDBOperation.closeConnection();
                    objSQLDBOperation.Dispose();
                }
            }
        }

        private void menuSaveSearch_ItemClick(object source, DevExpress.Web.MenuItemEventArgs e)
        {
        }
        #endregion

        /// <summary>
        /// Returns the user id followed by five comma-separated fields (task id, title, due date,
        /// member id, member name) for each personal task whose reminder falls on the current
        /// minute.
        /// </summary>
        [WebMethod]
        public static string ShowPersonalTaskReminder()
        {
            string reminderList = string.Empty;

            try
            {
                // With no user id the reply is an empty string and no tasks are loaded.
                if (clsAppSetting.ApplicationSetting.UserID == null)
                {
                    return reminderList;
                }
                else
                {
                    reminderList = string.Format("{0}", clsAppSetting.ApplicationSetting.UserID);
                }

                DataTable dtbl = new DataTable();

                // Tasks are read from the TaskReminder session cache, which GetPersonalTask fills
                // only on first use and which is not refreshed here.
                if (HttpContext.Current.Session["TaskReminder"] != null)
                {
                    dtbl = (DataTable)HttpContext.Current.Session["TaskReminder"];
                }
                else
                {
                    GetPersonalTask();
                    dtbl = (DataTable)HttpContext.Current.Session["TaskReminder"];
                }
                if (dtbl.Rows.Count > 0)
                {
                    for (int rowCount = 0; rowCount <= dtbl.Rows.Count - 1; rowCount++)
                    {
                        if ((dtbl.Rows[rowCount]["REMINDERDATE"] != null) && (dtbl.Rows[rowCount]["REMINDERTIME"] != null) && (dtbl.Rows[rowCount]["REMINDERDATE"].ToString() != "") && (dtbl.Rows[rowCount]["REMINDERTIME"].ToString() != ""))
                        {
                            // Both checks are exact string matches: the date column's text must
                            // equal DateTime.Today.ToString(), and the time must equal the current
                            // "HH:mm". A reminder set for 14:05 therefore appears only in a call
                            // made during 14:05.
                            if (dtbl.Rows[rowCount]["REMINDERDATE"].ToString() == (DateTime.Today.ToString()))
                            {
                                if (dtbl.Rows[rowCount]["REMINDERTIME"].ToString() == DateTime.Now.ToString("HH:mm"))
                                {

                                    // A task's fields are appended after the user id, so a reply
                                    // with no matches is just the id.
                                    reminderList += string.Format(",{0},{1},{2},{3},{4}", dtbl.Rows[rowCount]["TASKID"], dtbl.Rows[rowCount]["TASKTITLE"], dtbl.Rows[rowCount]["DUEDATE"], dtbl.Rows[rowCount]["MEMBERID"], dtbl.Rows[rowCount]["MEMBERNAME"]);
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception)
            {

            }
            return reminderList;
        }

        /// <summary>
        /// Returns the user id plus the same five fields for every task whose reminder date falls
        /// between the user's TASKREMINDERLASTTIME and now, inclusive.
        /// </summary>
        [WebMethod]
        public static string PendingReminder()
        {
            string reminderList = string.Empty;
            try
            {
                int iYear, iMonth, iDay, iHours, iMinutes;
                DateTime Dt = DateTime.Now;
                DataTable dtbl = new DataTable();
                string sTaskReminderTime = ((UserSettings)HttpContext.Current.Session["objUserSettings"]).GetTagCodeValue(UserSettings.UserProperty.TASKREMINDERLASTTIME).ToString();
                if (clsAppSetting.ApplicationSetting.UserID == null)
                {
                    // Unlike ShowPersonalTaskReminder, a missing user id does not end the call;
                    // the reply just starts with an empty id.
                    reminderList = string.Format("{0}", "");
                }
                else
                {
                    reminderList = string.Format("{0}", clsAppSetting.ApplicationSetting.UserID);
                }
                if (sTaskReminderTime != "")
                {
                    // The stored time is cut apart by position: month before the first '/', a
                    // two-digit day after it, four-digit year after the last '/', hours between
                    // the space and ':', and two-digit minutes after ':'. Text shaped "MM/DD/YYYY
                    // H:MM" parses fully.
                    int.TryParse(sTaskReminderTime.Substring(0, sTaskReminderTime.IndexOf("/")), out iMonth);
                    int.TryParse(sTaskReminderTime.Substring(sTaskReminderTime.IndexOf("/") + 1, 2), out iDay);
                    int.TryParse(sTaskReminderTime.Substring(sTaskReminderTime.LastIndexOf("/") + 1, 4), out iYear);
                    int.TryParse(sTaskReminderTime.Substring(sTaskReminderTime.IndexOf(" ") + 1, sTaskReminderTime.IndexOf(":") - (sTaskReminderTime.IndexOf(" ") + 1)), out iHours);
                    int.TryParse(sTaskReminderTime.Substring(sTaskReminderTime.IndexOf(":") + 1, 2), out iMinutes);
                    // A part that fails to parse stays 0, and a zero month, day or year makes this
                    // constructor throw; the empty catch then returns only the id.
                    Dt = new DateTime(iYear, iMonth, iDay, iHours, iMinutes, 0);
                }

                if (HttpContext.Current.Session["TaskReminder"] != null)
                {
                    dtbl = (DataTable)HttpContext.Current.Session["TaskReminder"];
                }
                else
                {
                    GetPersonalTask();
                    dtbl = (DataTable)HttpContext.Current.Session["TaskReminder"];
                }

                if (dtbl.Rows.Count > 0)
                {
                    for (int rowCount = 0; rowCount <= dtbl.Rows.Count - 1; rowCount++)
                    {
                        if ((dtbl.Rows[rowCount]["REMINDERDATE"] != null) && (dtbl.Rows[rowCount]["REMINDERTIME"] != null) && (dtbl.Rows[rowCount]["REMINDERDATE"].ToString() != "") && (dtbl.Rows[rowCount]["REMINDERTIME"].ToString() != ""))
                        {
                            // Only REMINDERDATE is compared, and it must lie in [Dt, now];
                            // REMINDERTIME is only checked for being present.
                            if (Convert.ToDateTime(dtbl.Rows[rowCount]["REMINDERDATE"].ToString()) >= Dt)
                            {
                                if (Convert.ToDateTime(dtbl.Rows[rowCount]["REMINDERDATE"].ToString()) <= DateTime.Now)
                                {
                                    reminderList += string.Format(",{0},{1},{2},{3},{4}", dtbl.Rows[rowCount]["TASKID"], dtbl.Rows[rowCount]["TASKTITLE"], dtbl.Rows[rowCount]["DUEDATE"], dtbl.Rows[rowCount]["MEMBERID"], dtbl.Rows[rowCount]["MEMBERNAME"]);
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception)
            {

            }
            return reminderList;
        }


        /// <summary>
        /// Refreshes the notification counters from three stored procedures and, when any counter
        /// is positive, returns one line per unread EVENTNOTIFICATION row; null means nothing is
        /// unread or something failed.
        /// </summary>
        [WebMethod]
        public static string[] GetTaskIndicators()
        {
            string[] retVal = null;
            ArrayList alParameterName = new ArrayList();
            ArrayList alParameterValue = new ArrayList();
            DataTable dtResults = new DataTable();
            clsSQLDBOperation o_SQLDBOprator = new clsSQLDBOperation(Common.GetConnStr());
            try
            {
                o_SQLDBOprator.OpenConnection();
                alParameterName.Add("USERID");
                alParameterValue.Add(clsAppSetting.ApplicationSetting.UserID);
                dtResults = o_SQLDBOprator.storeProcedureDataTable("CHECK_NEW_TASK_AND_NOTES", alParameterName, alParameterValue);
                // Counters are reset first so an event type missing from the result reads as zero;
                // being set from a static method, they are static members that keep these values
                // after the call.
                NewTasksIn = 0; NewTaskInNotes = 0; NewTaskOutNotes = 0; NewAlertCount = 0; NewEForms = 0;
                for (int rowCount = 0; rowCount <= dtResults.Rows.Count - 1; rowCount++)
                {
                    switch (dtResults.Rows[rowCount]["EVENTTYPE"].ToString())
                    {
                        case "TASKIN":
                            // EVENTCOUNT goes through Convert.ToInt16, so a count above 32767
                            // throws and the empty catch makes the method return null.
                            NewTasksIn = Convert.ToInt16(dtResults.Rows[rowCount]["EVENTCOUNT"].ToString());
                            break;
                        case "NOTEIN":
                            NewTaskInNotes = Convert.ToInt16(dtResults.Rows[rowCount]["EVENTCOUNT"].ToString());
                            break;
                        case "NOTEOUT":
                            NewTaskOutNotes = Convert.ToInt16(dtResults.Rows[rowCount]["EVENTCOUNT"].ToString());
                            break;
                        case "TASKEVENT":
                            NewAlertCount = Convert.ToInt16(dtResults.Rows[rowCount]["EVENTCOUNT"].ToString());
                            break;
                    }
                }
                NewWFTasks = 0; NewWFOverDue = 0; NewWFOthers = 0;
                // The same USERID parameter lists are reused for each of the three procedures;
                // types not named in a switch are ignored.
                dtResults = o_SQLDBOprator.storeProcedureDataTable("WF_CHECKNEWEVENTS", alParameterName, alParameterValue);
                for (int rowCount = 0; rowCount <= dtResults.Rows.Count - 1; rowCount++)
                {
                    switch (dtResults.Rows[rowCount]["EVENTTYPE"].ToString())
                    {
                        case "WFTASKS":
                            NewWFTasks = Convert.ToInt16(dtResults.Rows[rowCount]["EVENTCOUNT"].ToString());
                            break;
                        case "WFOVERDUE":
                            NewWFOverDue = Convert.ToInt16(dtResults.Rows[rowCount]["EVENTCOUNT"].ToString());
                            break;
                        case "WFOTHERS":
                            NewWFOthers = Convert.ToInt16(dtResults.Rows[rowCount]["EVENTCOUNT"].ToString());
                            break;
                    }
                }

                dtResults = o_SQLDBOprator.storeProcedureDataTable("EFORM_NEWEVENTS", alParameterName, alParameterValue);
                for (int rowCount = 0; rowCount <= dtResults.Rows.Count - 1; rowCount++)
                {
                    // Every row overwrites NewEForms, so only the last row's count is kept.
                    NewEForms = Convert.ToInt16(dtResults.Rows[rowCount]["EVENTCOUNT"].ToString());
                }

                // The notification rows are read only when at least one of the eight counters is
                // positive.
                if ((NewTasksIn + NewTaskInNotes + NewTaskOutNotes + NewAlertCount + NewWFTasks + NewWFOverDue + NewWFOthers + NewEForms) > 0)
                {
                    string selectCmd = string.Format("SELECT * FROM EVENTNOTIFICATION WHERE EVENTSTATUS='N' AND USERID='{0}'", clsAppSetting.ApplicationSetting.UserID);
                    o_SQLDBOprator.closeConnection();
                    o_SQLDBOprator.Dispose();
                    // A fresh clsSQLDBOperation replaces the first one, and the finally block
                    // closes whichever instance is current.
                    o_SQLDBOprator = new clsSQLDBOperation(Common.GetConnStr());
                    dtResults = o_SQLDBOprator.cmdDataTable(selectCmd);
                    // The array has one slot per unread row, or is null when there are none.
                    retVal = dtResults.Rows.Count == 0 ? null : new string[dtResults.Rows.Count];
                    for (int rowCount = 0; rowCount <= dtResults.Rows.Count - 1; rowCount++)
                    {
                        // Each line is "EVENTID,EVENTTITLE,EVENTCONTENT,1,EVENTTYPE,ref". For
                        // EFORMS rows the ref becomes "WE" plus the form's IMPORTEDFILEID when
                        // that lookup returns something other than blank or "-1"; otherwise it is
                        // REFID.
                        if (dtResults.Rows[rowCount]["EVENTTYPE"].ToString() == "EFORMS")
                        {
                            string EformName = o_SQLDBOprator.cmdExecuteScalar("SELECT IMPORTEDFILEID FROM  WEBEFORM_INSTANCEMASTER WHERE  EFORMID= '" + dtResults.Rows[rowCount]["REFID"].ToString() + "'",false).ToString();

                            if (EformName.Trim().ToString() != "" && EformName.Trim().ToString() != "-1")
                            {
                                EformName = "WE" + EformName;

                                retVal[rowCount] = string.Format("{0},{1},{2},{3},{4},{5}", dtResults.Rows[rowCount]["EVENTID"], dtResults.Rows[rowCount]["EVENTTITLE"].ToString(), dtResults.Rows[rowCount]["EVENTCONTENT"].ToString(), 1, dtResults.Rows[rowCount]["EVENTTYPE"], EformName);
                            }
                            else
                            {
                                retVal[rowCount] = string.Format("{0},{1},{2},{3},{4},{5}", dtResults.Rows[rowCount]["EVENTID"], dtResults.Rows[rowCount]["EVENTTITLE"].ToString(), dtResults.Rows[rowCount]["EVENTCONTENT"].ToString(), 1, dtResults.Rows[rowCount]["EVENTTYPE"], dtResults.Rows[rowCount]["REFID"]);
                            }
                        }
                        else
                        {
                            retVal[rowCount] = string.Format("{0},{1},{2},{3},{4},{5}", dtResults.Rows[rowCount]["EVENTID"], dtResults.Rows[rowCount]["EVENTTITLE"].ToString(), dtResults.Rows[rowCount]["EVENTCONTENT"].ToString(), 1, dtResults.Rows[rowCount]["EVENTTYPE"], dtResults.Rows[rowCount]["REFID"]);
                        }
                    }
                }
            }
            catch (Exception)
            {
            }
            finally
            {
                if (o_SQLDBOprator != null)
                {
                    o_SQLDBOprator.closeConnection();
                    o_SQLDBOprator.Dispose();
                }
            }

            return retVal;


        }

        /// <summary>
        /// Loads the user's personal tasks through GET_PERSONAL_TASKS into the TaskReminder session
        /// key that both reminder methods read.
        /// </summary>
        private static void GetPersonalTask()
        {
            clsSQLDBOperation o_SQLDBOprator = null;
            try
            {
                o_SQLDBOprator = new clsSQLDBOperation(Common.GetConnStr());
                o_SQLDBOprator.OpenConnection();
                DataTable dtbl;
                ArrayList alParameterValue = new ArrayList();
                ArrayList alParameterName = new ArrayList();
                alParameterName.Add("USERID");
                alParameterValue.Add(clsAppSetting.ApplicationSetting.UserID);
                dtbl = new DataTable();
                dtbl = o_SQLDBOprator.storeProcedureDataTable("GET_PERSONAL_TASKS", alParameterName, alParameterValue);
                // Once stored, this table serves later reminder calls until the key is replaced.
                HttpContext.Current.Session["TaskReminder"] = dtbl;
                alParameterValue.Clear();
                alParameterName.Clear();
                o_SQLDBOprator.closeConnection();
                o_SQLDBOprator.Dispose();
            }
            catch (Exception)
            {
                // On failure the connection is closed and TaskReminder stays unset; the calling
                // reminder method then reads a null table, throws, and its empty catch returns
                // only the user id.
                if (o_SQLDBOprator != null)
                {
                    o_SQLDBOprator.closeConnection();
                    o_SQLDBOprator.Dispose();
                }
            }
        }

        /// <summary>
        /// Marks the tree row whose SSNO equals "SS-999#" with a fixed background and bold italic
        /// text; object.Equals also handles a null cell value without throwing.
        /// </summary>
        protected void ASPxTreeList1_HtmlRowPrepared(object sender, TreeListHtmlRowEventArgs e)
        {
            if (Equals(e.GetValue("SSNO"), "SS-999#"))
            {
                e.Row.BackColor = Color.FromArgb(211, 235, 183);
                e.Row.Font.Bold = true;
                e.Row.Font.Italic = true;
            }
           
        }
    }
}
