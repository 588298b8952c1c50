/*
 * Builds the node data for a tree view. Each public method returns a dictionary keyed by node id,
 * and each value maps column names such as NODETEXT, TAG, NODEID, PATH, ICON, SEID, OWNERID and
 * HASCHILD to strings. Fixed branches are built from localized resource strings, and the top-level
 * nodes are filtered by module access rights read from the session's user settings. Drawer and
 * folder nodes come from stored procedures through the DB field, which each call opens and closes
 * itself. Rows the user does not own are kept only if they pass a LIST-right check, and folder
 * icons are written to disk from the ICONMASTER table when the file is missing. Child-folder
 * methods take the parent id and path, so the caller expands one level at a time.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Data;
using System.Data.SqlClient;
using DBOperation;

namespace EvlaVia
{
    /// <summary>
    /// Instances hold only the DB field and a disposed flag. Every method builds a new result
    /// dictionary, so one instance can serve several calls in a row.
    /// </summary>
    public class ClsTree: IDisposable
    {
        /// <summary>
        /// Each data-loading method replaces this field with a new connection object and closes and
        /// disposes it in its finally block. Calls on one instance must therefore not overlap.
        /// </summary>
        DBOperation.clsSQLDBOperation DB;
        #region Constructor
        /// <summary>
        /// Does nothing, so DB stays null until a data-loading method assigns it.
        /// </summary>
        public ClsTree()
        {
        }
        #endregion

        #region Workspace Nodes
        /// <summary>
        /// Created date : 26-10-2015
        /// This function is used to get data in dictionary format for My Workspace Child nodes.
        /// </summary>
        /// <returns>Dictionary<string /*NodeID*/, Dictionary< string /*Column Name*/, string /*Column Value*/>></returns>
        public Dictionary<string, Dictionary<string, string>> GetMyWorkSpaceChildNode()
        {
            // Builds five fixed entries whose key, NODEID, TAG and PATH are the same bare id with
            // no parent prefix. Only NODETEXT comes from outside the method, read from the
            // localized resources. If anything throws, the caller gets null instead of a map.
            try
            {
                // Outer key is the node id, and each inner map is one node's columns.
                Dictionary<string, Dictionary<string, string>> NodesToBeAdded = new Dictionary<string, Dictionary<string, string>>();
                Dictionary<string, string> values = new Dictionary<string, string>();

                //Calendar
                values = new Dictionary<string, string>();
                // Each entry needs its own new map. Reusing one instance would make the second Add
                // of NODETEXT throw ArgumentException and send control to the catch.
                values.Add("NODETEXT", Resources.Resource.DVRootNode9);//Calendar                    
                values.Add("TAG", "CALENDAR");
                values.Add("NODEID", "CALENDAR");
                values.Add("PATH", "CALENDAR");
                values.Add("NOTES", "");
                values.Add("ICON", "images/Server/calendar-task.png");
                // SEID and OWNERID are fixed strings copied into the node as they stand. This
                // method never reads them back.
                values.Add("SEID", "7");
                values.Add("OWNERID", "7");
                // Leaves get "False". MWFV, MWSL and MWRA get "True", and the child paths built in
                // this class begin with those ids.
                values.Add("HASCHILD", "False");
                // This is the only key in mixed case, and the default Dictionary comparer is
                // case-sensitive, so lookups must use exactly "Expanded".
                values.Add("Expanded", "True");
                // The outer key repeats NODEID. Adding a second entry under the same key would
                // throw and end in the catch.
                NodesToBeAdded.Add("CALENDAR", values);

                //Check Out
                values = new Dictionary<string, string>();
                values.Add("NODETEXT", Resources.Resource.DVRootNode1);//"Check Out");                    
                values.Add("TAG", "MWCO");
                values.Add("NODEID", "MWCO");
                values.Add("PATH", "MWCO");
                values.Add("NOTES", "");
                values.Add("ICON", "images/Folder/MWCO.png");
                values.Add("SEID", "7");
                values.Add("OWNERID", "7");
                values.Add("HASCHILD", "False");
                values.Add("Expanded", "True");
                NodesToBeAdded.Add("MWCO", values);

                //My Favorites
                values = new Dictionary<string, string>();
                values.Add("NODETEXT", Resources.Resource.DVRootNode13);//"My Favorites");                    
                values.Add("TAG", "MWFV");
                values.Add("NODEID", "MWFV");
                values.Add("PATH", "MWFV");
                values.Add("NOTES", "");
                values.Add("ICON", "images/Folder/MWFV.png");
                values.Add("SEID", "2");
                values.Add("OWNERID", "2");
                // Marked as having children; GetFavoritesChildNode builds paths that start with
                // "MWFV//".
                values.Add("HASCHILD", "True");
                values.Add("Expanded", "True");
                NodesToBeAdded.Add("MWFV", values);
                //Shared Link
                values = new Dictionary<string, string>();
                values.Add("NODETEXT", Resources.Resource.DVRootNode10);//"Shared Link");                    
                values.Add("TAG", "MWSL");
                values.Add("NODEID", "MWSL");
                values.Add("PATH", "MWSL");
                values.Add("NOTES", "");
                values.Add("ICON", "images/Folder/MWSL.png");
                values.Add("SEID", "1");
                values.Add("OWNERID", "1");
                // Marked as having children; GetPublicShareChildNode builds paths that start with
                // "MWSL//".
                values.Add("HASCHILD", "True");
                values.Add("Expanded", "True");
                NodesToBeAdded.Add("MWSL", values);

                //Recently Accessed
                values = new Dictionary<string, string>();
                values.Add("NODETEXT", Resources.Resource.DVRootNode4);//"Recently Accessed");                    
                values.Add("TAG", "MWRA");
                values.Add("NODEID", "MWRA");
                values.Add("PATH", "MWRA");
                values.Add("NOTES", "");
                values.Add("ICON", "images/Folder/MWRA.png");
                values.Add("SEID", "3");
                values.Add("OWNERID", "3");
                // Marked as having children; GetRecentDocumentChildNode builds paths that start
                // with "MWRA//".
                values.Add("HASCHILD", "True");
                values.Add("Expanded", "True");
                NodesToBeAdded.Add("MWRA", values);

                return NodesToBeAdded;
            }
            catch (Exception Ex)
            {
                // NodesToBeAdded is local to the try, so a failure returns null and never a partly
                // filled map.
                return null;
            }
        }
        #endregion

        #region Favorites Folder Child Nodes
        /// <summary>
        /// Created date : 26-10-2015
        /// This function is used to get data in dictionary format for My Favorites Child nodes.
        /// </summary>
        /// <returns>Dictionary<string /*NodeID*/, Dictionary< string /*Column Name*/, string /*Column Value*/>></returns>
        public Dictionary<string, Dictionary<string, string>> GetFavoritesChildNode()
        {
            // Builds two fixed leaf entries. Each PATH is the parent id, two forward slashes, then
            // the child id, for example "MWFV//MWFL". GetFolders instead joins path parts with a
            // single backslash.
            try
            {
                Dictionary<string, Dictionary<string, string>> NodesToBeAdded = new Dictionary<string, Dictionary<string, string>>();
                Dictionary<string, string> values = new Dictionary<string, string>();

                //Folders
                values = new Dictionary<string, string>();
                values.Add("NODETEXT", Resources.Resource.DVRootNode8);
                values.Add("TAG", "MWFL");
                values.Add("NODEID", "MWFL");
                // NOTES is added before PATH here. The order of Add calls does not affect lookups
                // by key.
                values.Add("NOTES", "");
                values.Add("PATH", "MWFV//MWFL");
                values.Add("ICON", "images/Folder/MWFL.png");
                values.Add("SEID", "3");
                values.Add("OWNERID", "3");
                values.Add("HASCHILD", "False");
                values.Add("Expanded", "True");
                NodesToBeAdded.Add("MWFL", values);

                //Documents
                values = new Dictionary<string, string>();
                values.Add("NODETEXT", Resources.Resource.DVRootNode3);
                values.Add("TAG", "MWFD");
                values.Add("NODEID", "MWFD");
                values.Add("NOTES", "");
                values.Add("PATH", "MWFV//MWFD");
                values.Add("ICON", "images/Folder/MWFD.png");
                values.Add("SEID", "3");
                values.Add("OWNERID", "3");
                values.Add("HASCHILD", "False");
                values.Add("Expanded", "True");
                NodesToBeAdded.Add("MWFD", values);

                // Returns both leaves keyed by their own ids.
                return NodesToBeAdded;
            }
            catch (Exception Ex)
            {
                // As in the other fixed-node methods, any exception yields null.
                return null;
            }
        }
        #endregion

        #region Recently Accessed Documents
        public Dictionary<string, Dictionary<string, string>> GetRecentDocumentChildNode()
        {
            // Builds three fixed leaf entries. Two of them have paths under "MWRA//".
            try
            {
                Dictionary<string, Dictionary<string, string>> NodesToBeAdded = new Dictionary<string, Dictionary<string, string>>();
                Dictionary<string, string> values = new Dictionary<string, string>();

                //Check Out
                values = new Dictionary<string, string>();
                values.Add("NODETEXT", Resources.Resource.DVRootNode5);//"Check Out");                    
                values.Add("TAG", "MWRAC");
                values.Add("NODEID", "MWRAC");
                values.Add("NOTES", "");
                values.Add("PATH", "MWRA//MWRAC");
                values.Add("ICON", "images/Folder/MWRAC.png");
                values.Add("SEID", "3");
                values.Add("OWNERID", "3");
                values.Add("HASCHILD", "False");
                values.Add("Expanded", "True");
                NodesToBeAdded.Add("MWRAC", values);

                // This entry's PATH is its own id alone, and its SEID (6) differs from its OWNERID
                // (3). Every other entry in this method has both set to 3.
                values = new Dictionary<string, string>();
                values.Add("NODETEXT", Resources.Resource.DVRootNode7);
                values.Add("TAG", "MWRAN");
                values.Add("NODEID", "MWRAN");
                values.Add("NOTES", "");
                values.Add("PATH", "MWRAN");
                values.Add("ICON", "images/Folder/MWRAN.png");
                values.Add("SEID", "6");
                values.Add("OWNERID", "3");
                values.Add("HASCHILD", "False");
                values.Add("Expanded", "True");
                NodesToBeAdded.Add("MWRAN", values);

                //Accessed
                values = new Dictionary<string, string>();
                values.Add("NODETEXT", Resources.Resource.DVRootNode6);//"Accessed");                    
                values.Add("TAG", "MWRAA");
                values.Add("NODEID", "MWRAA");
                values.Add("NOTES", "");
                values.Add("PATH", "MWRA//MWRAA");
                values.Add("ICON", "images/Folder/MWRAA.png");
                values.Add("SEID", "3");
                values.Add("OWNERID", "3");
                values.Add("HASCHILD", "False");
                values.Add("Expanded", "True");
                NodesToBeAdded.Add("MWRAA", values);

                // Returns all three entries keyed by their NODEID values.
                return NodesToBeAdded;
            }
            catch (Exception Ex)
            {
                return null;
            }
        }
        #endregion

        #region WorkFlow Nodes

        public Dictionary<string, Dictionary<string, string>> GetWorkFlowChildNodes()
        {
            // Builds three fixed workflow leaves. Their paths start with "WORKFLOW//", the id that
            // GetMainNodes gives its Workflow node.
            try
            {
                Dictionary<string, Dictionary<string, string>> NodesToBeAdded = new Dictionary<string, Dictionary<string, string>>();
                Dictionary<string, string> values = new Dictionary<string, string>();

                //All Task
                values = new Dictionary<string, string>();
                values.Add("NODETEXT", Resources.Resource.DVWorkFlow_Node1);//"All Tasks");                    
                values.Add("TAG", "WFLOWATM");
                values.Add("NODEID", "WFLOWATM");
                values.Add("NOTES", "");
                values.Add("PATH", "WORKFLOW//WFLOWATM");
                // Icons here use the lowercase "images/folder/" prefix, while most other fixed
                // nodes use "images/Folder/".
                values.Add("ICON", "images/folder/WFLOWATM.png");
                // SEID and OWNERID are "0" here, the same values GetMainNodes sets on its
                // top-level nodes.
                values.Add("SEID", "0");
                values.Add("OWNERID", "0");
                values.Add("HASCHILD", "False");
                values.Add("Expanded", "True");
                NodesToBeAdded.Add("WFLOWATM", values);

                //Pending By Me
                values = new Dictionary<string, string>();
                values.Add("NODETEXT", Resources.Resource.DVWorkFlow_Node2);//"My Task");                    
                values.Add("TAG", "WFLOWPBM");
                values.Add("NODEID", "WFLOWPBM");
                values.Add("NOTES", "");
                values.Add("PATH", "WORKFLOW//WFLOWPBM");
                values.Add("ICON", "images/folder/WFLOWPBM.png");
                values.Add("SEID", "0");
                values.Add("OWNERID", "0");
                values.Add("HASCHILD", "False");
                values.Add("Expanded", "True");
                NodesToBeAdded.Add("WFLOWPBM", values);

                //Completed By Me
                values = new Dictionary<string, string>();
                values.Add("NODETEXT", Resources.Resource.DVWorkFlow_Node3);//"Completed By Me");                    
                values.Add("TAG", "WFLOWMW");
                values.Add("NODEID", "WFLOWMW");
                values.Add("NOTES", "");
                values.Add("PATH", "WORKFLOW//WFLOWMW");
                values.Add("ICON", "images/folder/WFLOWMW.png");
                values.Add("SEID", "0");
                values.Add("OWNERID", "0");
                values.Add("HASCHILD", "False");
                values.Add("Expanded", "True");
                NodesToBeAdded.Add("WFLOWMW", values);

                // Returns the three workflow leaves keyed by id.
                return NodesToBeAdded;
            }
            catch (Exception Ex)
            {
                return null;
            }
        }
        #endregion

        #region Shared Link Nodes

        /// <summary>
        /// Created date : 30-05-2019
        /// This function is used to get data in dictionary format for Public Link, received Shared links and sent Shared links.
        /// </summary>
        /// <returns>Dictionary<string /*NodeID*/, Dictionary< string /*Column Name*/, string /*Column Value*/>></returns>
        public Dictionary<string, Dictionary<string, string>> GetPublicShareChildNode()
        {
            // Builds three fixed leaves whose paths start with "MWSL//". Each is keyed by an id
            // that contains a hyphen, such as "MWSL-SL".
            try
            {
                Dictionary<string, Dictionary<string, string>> NodesToBeAdded = new Dictionary<string, Dictionary<string, string>>();
                Dictionary<string, string> values = new Dictionary<string, string>();

                //Public Links
                values = new Dictionary<string, string>();
                values.Add("NODETEXT", Resources.Resource.DVRootNode11); //"Public Links");                    
                values.Add("TAG", "MWSL-SL");
                values.Add("NODEID", "MWSL-SL");
                values.Add("NOTES", "");
                values.Add("PATH", "MWSL//MWSL-SL");
                values.Add("ICON", "images/Folder/MWSL-SL.png");
                values.Add("SEID", "3");
                values.Add("OWNERID", "3");
                values.Add("HASCHILD", "False");
                values.Add("Expanded", "True");
                NodesToBeAdded.Add("MWSL-SL", values);

                //Received Shared links
                values = new Dictionary<string, string>();
                values.Add("NODETEXT", Resources.Resource.DVRootNode12);//"Shared with me");                    
                values.Add("TAG", "MWSL-RL");
                values.Add("NODEID", "MWSL-RL");
                values.Add("NOTES", "");
                values.Add("PATH", "MWSL//MWSL-RL");
                // This icon is taken from the images/ContextMenu folder instead of images/Folder.
                values.Add("ICON", "images/ContextMenu/docreqlink.png");
                values.Add("SEID", "3");
                values.Add("OWNERID", "3");
                values.Add("HASCHILD", "False");
                values.Add("Expanded", "True");
                NodesToBeAdded.Add("MWSL-RL", values);

                //Sent Shared links
                values = new Dictionary<string, string>();
                values.Add("NODETEXT", Resources.Resource.DVRootNode14); //"Sent Shares");                    
                values.Add("TAG", "MWSL-SR");
                values.Add("NODEID", "MWSL-SR");
                values.Add("NOTES", "");
                values.Add("PATH", "MWSL//MWSL-SR");
                values.Add("ICON", "images/Folder/MWSL-SR.png");
                values.Add("SEID", "3");
                values.Add("OWNERID", "3");
                values.Add("HASCHILD", "False");
                values.Add("Expanded", "True");
                NodesToBeAdded.Add("MWSL-SR", values);

                return NodesToBeAdded;
            }
            catch (Exception Ex)
            {
                // Any exception while building the entries yields null.
                return null;
            }
        }
        #endregion

        #region Main Node

        //This function retrieve Main nodes
        public Dictionary<string, Dictionary<string, string>> GetMainNodes()
        {
            // The session must hold a UserSettings object under "objUserSettings", and its module
            // access value must be a Hashtable. A missing session entry or a failed cast throws
            // here, and this method has no catch, so the exception reaches the caller.
            Hashtable Prop = (Hashtable)((JalraVex.MelranexUserSettings.UserSettings)System.Web.HttpContext.Current.Session["objUserSettings"]).GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.ModuleAccessRight, null);
            // Each of the three checks below adds at most one entry, so the result holds zero to
            // three nodes. It is empty when all three rights are false.
            Dictionary<string, Dictionary<string, string>> NodesToBeAdded = new Dictionary<string, Dictionary<string, string>>();
            Dictionary<string, string> values;
            // Each key must be present with a boolean value. A missing key returns null from the
            // Hashtable, and unboxing null to bool throws NullReferenceException.
            if ((bool)Prop["My Workspace"])
            {
                values = new Dictionary<string, string>();
                values.Add("NODETEXT", Resources.Resource.DVRootNode_Workspace);//"My Workspace");                    
                values.Add("TAG", "MW");
                values.Add("NODEID", "MW");
                values.Add("PATH", "MW");
                values.Add("NOTES", "");
                values.Add("ICON", "images/folder/MW.png");
                values.Add("SEID", "0");
                values.Add("OWNERID", "0");
                // The top-level nodes carry no "Expanded" key, unlike the fixed child nodes, so
                // readers must not assume it is present.
                values.Add("HASCHILD", "True");

                NodesToBeAdded.Add("MW", values);
            }
            if ((bool)Prop["Workflow"])
            {
                values = new Dictionary<string, string>();
                values.Add("NODETEXT", Resources.Resource.DVRootNode_Workflow); //"Workflow");                    
                values.Add("TAG", "WORKFLOW");
                values.Add("NODEID", "WORKFLOW");
                values.Add("PATH", "WORKFLOW");
                values.Add("NOTES", "");
                values.Add("ICON", "images/folder/workflow.png");
                values.Add("SEID", "0");
                values.Add("OWNERID", "0");
                values.Add("HASCHILD", "True");
                NodesToBeAdded.Add("WORKFLOW", values);
            }

            // Builds the same Documents node that GetMainNodes_External returns, but only when the
            // Documents right is true.
            if ((bool)Prop["Documents"])
            {
                values = new Dictionary<string, string>();
                // The test is a case-sensitive prefix match. A user id "EU12" gets
                // ExternalNodeName, while "eu12" or "U12" gets strMainNodeName.
                if (clsAppSetting.ApplicationSetting.UserID.StartsWith("EU"))
                {
                    values.Add("NODETEXT", clsAppSetting.ApplicationSetting.ExternalNodeName);//"Document Vault");
                }
                else
                {
                    values.Add("NODETEXT", clsAppSetting.ApplicationSetting.strMainNodeName);//"Document Vault");
                }
                values.Add("TAG", "DV");
                // NODEID and the outer key are "0" while TAG and PATH are "DV". The "0" matches
                // the FLID value that GetDrawers sends for the top level.
                values.Add("NODEID", "0");
                values.Add("PATH", "DV");
                values.Add("NOTES", "");
                values.Add("ICON", "images/repository.png");
                values.Add("SEID", "0");
                values.Add("OWNERID", "0");
                values.Add("HASCHILD", "True");
                NodesToBeAdded.Add("0", values);
            }

            // Returned without a try block, so any failure above propagates instead of turning
            // into null.
            return NodesToBeAdded;
        }

        //This function retrieve Main nodes
        public Dictionary<string, Dictionary<string, string>> GetMainNodes_External()
        {
            // Always returns exactly one entry with no access-right check. Its content is
            // identical to the Documents node in GetMainNodes, including the "EU" prefix choice of
            // label.
            Dictionary<string, Dictionary<string, string>> NodesToBeAdded = new Dictionary<string, Dictionary<string, string>>();
            Dictionary<string, string> values;

            values = new Dictionary<string, string>();
            if (clsAppSetting.ApplicationSetting.UserID.StartsWith("EU"))
            {
                values.Add("NODETEXT", clsAppSetting.ApplicationSetting.ExternalNodeName);//"Document Vault");
            }
            else
            {
                values.Add("NODETEXT", clsAppSetting.ApplicationSetting.strMainNodeName);//"Document Vault");
            }

            values.Add("TAG", "DV");
            values.Add("NODEID", "0");
            values.Add("PATH", "DV");
            values.Add("NOTES", "");
            values.Add("ICON", "images/repository.png");
            values.Add("SEID", "0");
            values.Add("OWNERID", "0");
            values.Add("HASCHILD", "True");
            NodesToBeAdded.Add("0", values);

            return NodesToBeAdded;
        }
        #endregion

        #region DrawerFolder Nodes
        //This function retrieve department nodes
        public Dictionary<string, Dictionary<string, string>> GetDrawers()
        {
            // Stays null until the query has returned. After this method runs, null means it
            // failed before any row was read, while a partly filled map means a later row failed.
            Dictionary<string, Dictionary<string, string>> NodesToBeAdded = null;
            DataSet DS = new DataSet();
            ArrayList alNames = null;
            ArrayList alValues = null;
            // Holds the SEID values that already passed the LIST check, so later rows with the
            // same SEID skip the lookup.
            ArrayList SEID_List = new ArrayList();

            try
            {

                alNames = new ArrayList();
                // Parameter names and values are matched by position, so both lists must keep the
                // same order.
                alNames.Add("INTID");
                alNames.Add("FLID");
                alNames.Add("UID");


                alValues = new ArrayList();
                // GetFolders sends 2 and a parent id in place of these values 1 and 0.
                alValues.Add(1);//1);
                alValues.Add(0);//NodeID
                alValues.Add(clsAppSetting.ApplicationSetting.UserID);

                // A new connection is created for every call. The finally block closes and
                // disposes it on success and on failure.
                DB = new clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();

                // The procedure must return at least two result sets. The first is named FOLDERST
                // by this call, and the second is renamed SECURITY next. If the second is absent,
                // Tables[1] throws and the catch reports the error.
                DS = DB.storeProcedureDataset("SELECTDRFL", alNames, alValues, "FOLDERST", null, null, null);
                DS.Tables[1].TableName = "SECURITY";
                // Copy gives an independent table for the Select calls, and the using block
                // disposes that copy once the loop ends.
                using (DataTable FolderSecurity = DS.Tables["SECURITY"].Copy())
                {

                    NodesToBeAdded = new Dictionary<string, Dictionary<string, string>>();
                    // The loop is bounded by FOLDERST but reads rows through Tables[0], so the
                    // first result set must be the folder rows.
                    for (int i = 0; i < DS.Tables["FOLDERST"].Rows.Count; i++)
                    {
                        Dictionary<string, string> values;
                        // Rows the user owns are always kept. For other rows, the check runs only
                        // the first time a SEID is seen. For example, two rows with SEID 5 owned
                        // by someone else trigger one check, and once 5 passes, the second row
                        // skips it.
                        if (clsAppSetting.ApplicationSetting.UserID != DS.Tables[0].Rows[i]["OWNERID"].ToString() && !SEID_List.Contains(DS.Tables[0].Rows[i]["SEID"]))
                        {
                            DataRow[] DR = null;
                            // Picks the security rows whose SECURITYID equals this row's SEID.
                            // When none match, Select returns an empty array, which is passed on
                            // as is.
                            DR = FolderSecurity.Select("SECURITYID='" + DS.Tables[0].Rows[i]["SEID"] + "'");
                            // A row without the LIST right is skipped. Its SEID is not cached, so
                            // another row with the same SEID is checked again.
                            if (!Common.FileFolderRight(DS.Tables[0].Rows[i]["SEID"].ToString(), DS.Tables[0].Rows[i]["OWNERID"].ToString(), RIGHT.LIST, null, DR))
                                continue;
                            SEID_List.Add(DS.Tables[0].Rows[i]["SEID"]);
                        }
                        values = new Dictionary<string, string>();
                        DataRow DRow = DS.Tables["FOLDERST"].Rows[i];
                        // The node text comes from DFNAME and the TAG from DFID.
                        values.Add("NODETEXT", DRow["DFNAME"].ToString());
                        values.Add("TAG", DRow["DFID"].ToString());
                        values.Add("NODEID", DRow["FOLDERID"].ToString());
                        // A top-level PATH is just the folder id. GetFolders later appends child
                        // ids to it with a backslash.
                        values.Add("PATH", DRow["FOLDERID"].ToString());
                        values.Add("NOTES", DRow["NOTES"].ToString());
                        // The icon file name is the row's ICONID plus ".png", and MapPath turns
                        // the relative folder into a server path before the existence test.
                        if (System.IO.File.Exists(System.Web.HttpContext.Current.Server.MapPath("images\\Folder\\" + DS.Tables["FOLDERST"].Rows[i]["ICONID"].ToString() + ".png")))
                        {
                            // The stored value is a forward-slash URL, not the mapped disk path.
                            values.Add("ICON", "images/Folder/" + DS.Tables[0].Rows[i]["ICONID"].ToString() + ".png");
                        }
                        else
                        {
                            try
                            {
                                // A non-numeric ICONID makes Convert.ToInt64 throw. A value that
                                // is not a byte array fails the cast, and a null result fails at
                                // fileContent.Length. Each of these goes to the catch below.
                                byte[] fileContent = (byte[])DB.cmdExecuteScalar("SELECT ICON FROM ICONMASTER WHERE ICONID=" + Convert.ToInt64(DS.Tables[0].Rows[i]["ICONID"]), false);
                                // A file left by a failed write is removed in the catch, so a
                                // later request rewrites the whole icon.
                                using (System.IO.FileStream outfile = new System.IO.FileStream(System.Web.HttpContext.Current.Server.MapPath("images\\Folder\\" + DS.Tables[0].Rows[i]["ICONID"].ToString() + ".png"), System.IO.FileMode.Create))
                                {
                                    outfile.Seek(0, System.IO.SeekOrigin.Begin);
                                    // FileMode.Create truncates any existing file, so the whole
                                    // blob replaces what was there.
                                    outfile.Write(fileContent, 0, fileContent.Length);
                                    outfile.Close();
                                }
                                // ICON is set only after the write has completed, so the node
                                // never points at a file this call failed to write.
                                values.Add("ICON", "images/Folder/" + DS.Tables[0].Rows[i]["ICONID"].ToString() + ".png");
                            }
                            catch (Exception ex)
                            {
                                string iconPath = System.Web.HttpContext.Current.Server.MapPath("images\\Folder\\" + DS.Tables[0].Rows[i]["ICONID"].ToString() + ".png");
                                if (System.IO.File.Exists(iconPath))
                                    System.IO.File.Delete(iconPath);
                                // The fallback icon here is 2.png, while GetFolders falls back to
                                // 1.png.
                                values.Add("ICON", "images/Folder/2.png");
                            }
                        }

                        // SEID and OWNERID come from Tables[0] at the same index, which is the
                        // same row as DRow.
                        values.Add("SEID", DS.Tables[0].Rows[i]["SEID"].ToString());
                        values.Add("OWNERID", DS.Tables[0].Rows[i]["OWNERID"].ToString());
                        values.Add("HASCHILD", DRow["HASCHILD"].ToString());
                        // WFINSTANCEID is present only on drawer and folder nodes. The external
                        // variants omit it, along with TAG, NOTES and OWNERID.
                        values.Add("WFINSTANCEID", DRow["WFINSTANCEID"].ToString());
                        // The key is FOLDERID. A duplicate id throws ArgumentException, which
                        // stops the loop and leaves only the nodes added before it.
                        NodesToBeAdded.Add(DRow["FOLDERID"].ToString(), values);
                    }
                }
            }
            catch (Exception Ex)
            {
                // The error is shown through ShowMessage and not rethrown, so the method still
                // returns whatever NodesToBeAdded holds.
                Common.ShowMessage(Resources.Resource.App_MessageTitle, Ex.ToString());
            }
            finally
            {
                DS.Dispose();
                // DB is still null if building the connection failed on this instance's first
                // call.
                if (DB != null)
                {
                    DB.closeConnection();
                    DB.Dispose();
                }
                alNames = null;
                alValues = null;
                SEID_List = null;
            }
            // May be null, partly filled or complete, depending on where a failure happened.
            return NodesToBeAdded;
        }

        //This function retrieve external folders
        public Dictionary<string, Dictionary<string, string>> GetDrawers_External()
        {
            // Follows the same null or partial result rules as GetDrawers, but applies no rights
            // check and writes no icon files.
            Dictionary<string, Dictionary<string, string>> NodesToBeAdded = null;
            System.Data.DataSet DS = new System.Data.DataSet();
            System.Collections.ArrayList alNames = null;
            System.Collections.ArrayList alValues = null;
            try
            {
                alNames = new System.Collections.ArrayList();
                alNames.Add("INTID");
                alNames.Add("FID");
                alNames.Add("UID");

                alValues = new System.Collections.ArrayList();
                alValues.Add(1);
                // DBNull makes the FID parameter SQL NULL for the top level. GetFolders_External
                // passes a parent id with the same INTID.
                alValues.Add(DBNull.Value);//NodeID
                alValues.Add(clsAppSetting.ApplicationSetting.UserID);

                DB = new clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();

                // Table 0 must hold folder rows with NAME, ID, ICONID and HASCHILD. Table 1 must
                // hold FOLDERID and URIGHTS for those folders.
                DS = DB.storeProcedureDataset("FILLFOLDERFILES_EXTERNAL", alNames, alValues, "FOLDERST", null, null, null);

                NodesToBeAdded = new Dictionary<string, Dictionary<string, string>>();
                for (int i = 0; i < DS.Tables["FOLDERST"].Rows.Count; i++)
                {
                    Dictionary<string, string> values = new Dictionary<string, string>();
                    System.Data.DataRow DR = DS.Tables["FOLDERST"].Rows[i];
                    // External nodes take their text from NAME and their id and path from ID, and
                    // carry no TAG or NOTES key.
                    values.Add("NODETEXT", DR["NAME"].ToString());
                    values.Add("NODEID", DR["ID"].ToString());
                    values.Add("PATH", DR["ID"].ToString());
                    if (System.IO.File.Exists(System.Web.HttpContext.Current.Server.MapPath("images\\Folder\\" + DS.Tables["FOLDERST"].Rows[i]["ICONID"].ToString() + ".png")))
                    {
                        values.Add("ICON", "images/Folder/" + DS.Tables[0].Rows[i]["ICONID"].ToString() + ".png");
                    }
                    else
                    {
                        // A missing icon file is not fetched from the database. The node simply
                        // uses 2.png.
                        values.Add("ICON", "images/Folder/2.png");
                    }
                    // SEID is the URIGHTS value of the first table 1 row whose FOLDERID equals
                    // this row's ID. If no row matches, indexing the empty array throws, the catch
                    // reports it, and the remaining rows are not added.
                    values.Add("SEID", DS.Tables[1].Select("FOLDERID='" + DR["ID"] + "'")[0]["URIGHTS"].ToString());
                    values.Add("HASCHILD", DR["HASCHILD"].ToString());
                    // Keyed by ID. A duplicate ID throws and ends the loop in the same way.
                    NodesToBeAdded.Add(DR["ID"].ToString(), values);
                }
            }
            catch (Exception Ex)
            {
                Common.ShowMessage(Resources.Resource.App_MessageTitle, Ex.ToString());
            }
            finally
            {
                DS.Dispose();
                if (DB != null)
                {
                    DB.closeConnection();
                    DB.Dispose();
                }
                alNames = null;
                alValues = null;
            }
            // May be null, partly filled or complete, depending on where a failure happened.
            return NodesToBeAdded;
        }
        #endregion

        #region Folder Nodes
        //This function retrieve folder nodes
        public Dictionary<string, Dictionary<string, string>> GetFolders(string ParentFolderID, string ParentPath)
        {
            // Follows the same flow as GetDrawers for one parent. It sends INTID 2 with
            // ParentFolderID, builds paths under ParentPath and falls back to 1.png for icons.
            Dictionary<string, Dictionary<string, string>> NodesToBeAdded = null;
            DataSet DS = new DataSet();
            ArrayList alNames = null;
            ArrayList alValues = null;
            // Caches SEID values that passed the LIST check, and lasts for this call only.
            ArrayList SEID_List = new ArrayList();

            try
            {
                alNames = new ArrayList();
                alNames.Add("INTID");
                alNames.Add("FLID");
                alNames.Add("UID");

                alValues = new ArrayList();
                alValues.Add(2);
                // The parent folder id is sent as given, as a string.
                alValues.Add(ParentFolderID);//NodeID
                alValues.Add(clsAppSetting.ApplicationSetting.UserID);

                DB = new clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();

                DS = DB.storeProcedureDataset("SELECTDRFL", alNames, alValues, "FOLDERST", null, null, null);
                DS.Tables[1].TableName = "SECURITY";
                using (DataTable FolderSecurity = DS.Tables["SECURITY"].Copy())
                {
                    NodesToBeAdded = new Dictionary<string, Dictionary<string, string>>();
                    // The loop bound uses Tables[0] while the icon check below uses FOLDERST, so
                    // both must name the first result set.
                    for (int i = 0; i < DS.Tables[0].Rows.Count; i++)
                    {
                        Dictionary<string, string> values;
                        // Uses the same owner and SEID cache rule as GetDrawers. Rows that fail
                        // the LIST check are skipped and are not cached.
                        if (clsAppSetting.ApplicationSetting.UserID != DS.Tables[0].Rows[i]["OWNERID"].ToString() && !SEID_List.Contains(DS.Tables[0].Rows[i]["SEID"]))
                        {
                            DataRow[] DR = null;
                            DR = FolderSecurity.Select("SECURITYID='" + DS.Tables[0].Rows[i]["SEID"] + "'");
                            if (!Common.FileFolderRight(DS.Tables[0].Rows[i]["SEID"].ToString(), DS.Tables[0].Rows[i]["OWNERID"].ToString(), RIGHT.LIST, null, DR))
                                continue;
                            SEID_List.Add(DS.Tables[0].Rows[i]["SEID"]);
                        }
                        values = new Dictionary<string, string>();
                        DataRow DRow = DS.Tables[0].Rows[i];
                        values.Add("NODETEXT", DRow["DFNAME"].ToString());
                        values.Add("TAG", DRow["DFID"].ToString());
                        values.Add("NODEID", DRow["FOLDERID"].ToString());
                        // ParentPath "10" and FOLDERID "25" give "10\25". Passing that path when
                        // expanding child 31 gives "10\25\31".
                        values.Add("PATH", ParentPath + "\\" + DRow["FOLDERID"].ToString());
                        values.Add("NOTES", DRow["NOTES"].ToString());
                        if (System.IO.File.Exists(System.Web.HttpContext.Current.Server.MapPath("images\\Folder\\" + DS.Tables["FOLDERST"].Rows[i]["ICONID"].ToString() + ".png")))
                        {
                            values.Add("ICON", "images/Folder/" + DS.Tables[0].Rows[i]["ICONID"].ToString() + ".png");
                        }
                        else
                        {
                            try
                            {
                                // Fetches the icon blob and writes it under images\Folder using
                                // the same steps as GetDrawers. The catch below removes any file
                                // left by a failed write.
                                byte[] fileContent = (Byte[])DB.cmdExecuteScalar("SELECT ICON FROM ICONMASTER WHERE ICONID=" + Convert.ToInt64(DS.Tables[0].Rows[i]["ICONID"]), false);
                                using (System.IO.FileStream outfile = new System.IO.FileStream(System.Web.HttpContext.Current.Server.MapPath("images\\Folder\\" + DS.Tables[0].Rows[i]["ICONID"].ToString() + ".png"), System.IO.FileMode.Create))
                                {
                                    outfile.Seek(0, System.IO.SeekOrigin.Begin);
                                    outfile.Write(fileContent, 0, fileContent.Length);
                                    outfile.Close();
                                }
                                values.Add("ICON", "images/Folder/" + DS.Tables[0].Rows[i]["ICONID"].ToString() + ".png");
                            }
                            catch (Exception ex)
                            {
                                string iconPath = System.Web.HttpContext.Current.Server.MapPath("images\\Folder\\" + DS.Tables[0].Rows[i]["ICONID"].ToString() + ".png");
                                if (System.IO.File.Exists(iconPath))
                                    System.IO.File.Delete(iconPath);
                                // The fallback icon is 1.png here, unlike the 2.png used for
                                // drawers.
                                values.Add("ICON", "images/Folder/1.png");
                            }
                        }
                        
                        // SEID and OWNERID are read from DRow, the row that passed the check
                        // above.
                        values.Add("SEID", DRow["SEID"].ToString());
                        values.Add("OWNERID", DRow["OWNERID"].ToString());
                        values.Add("HASCHILD", DRow["HASCHILD"].ToString());
                        values.Add("WFINSTANCEID", DRow["WFINSTANCEID"].ToString());
                        // A duplicate FOLDERID throws, which stops the loop with the nodes added
                        // so far.
                        NodesToBeAdded.Add(DRow["FOLDERID"].ToString(), values);
                    }
                }
            }
            catch (Exception Ex)
            {
                // The error is shown and the method returns whatever it had built.
                Common.ShowMessage(Resources.Resource.App_MessageTitle, Ex.ToString());
            }
            finally
            {
                DS.Dispose();
                if (DB != null)
                {
                    DB.closeConnection();
                    DB.Dispose();
                }
                alNames = null;
                alValues = null;
                SEID_List = null;
            }
            return NodesToBeAdded;
        }

        //This function retrieve external folders
        public Dictionary<string, Dictionary<string, string>> GetFolders_External(string ParentFolderID, string ParentPath, string SEID)
        {
            // Lists one level of external folders under ParentFolderID. Every child copies the
            // SEID passed in instead of reading its own rights, and no access check runs.
            Dictionary<string, Dictionary<string, string>> NodesToBeAdded = null;
            System.Data.DataSet DS = new System.Data.DataSet();
            System.Collections.ArrayList alNames = null;
            System.Collections.ArrayList alValues = null;
            try
            {
                alNames = new System.Collections.ArrayList();
                alNames.Add("INTID");
                alNames.Add("FID");
                alNames.Add("UID");

                alValues = new System.Collections.ArrayList();
                // INTID is 1 here, the same value GetDrawers_External sends, but FID carries the
                // parent id in place of DBNull.
                alValues.Add(1);
                alValues.Add(ParentFolderID);
                alValues.Add(clsAppSetting.ApplicationSetting.UserID);

                DB = new clsSQLDBOperation(Common.GetConnStr());
                DB.OpenConnection();

                DS = DB.storeProcedureDataset("FILLFOLDERFILES_EXTERNAL", alNames, alValues, "FOLDERST", null, null, null);

                NodesToBeAdded = new Dictionary<string, Dictionary<string, string>>();
                for (int i = 0; i < DS.Tables[0].Rows.Count; i++)
                {
                    Dictionary<string, string> values = new Dictionary<string, string>();
                    System.Data.DataRow DR = DS.Tables[0].Rows[i];
                    values.Add("NODETEXT", DR["NAME"].ToString());
                    values.Add("NODEID", DR["ID"].ToString());

                    // Builds the path with the same single-backslash rule as GetFolders.
                    values.Add("PATH", ParentPath + "\\" + DR["ID"].ToString());
                    if (System.IO.File.Exists(System.Web.HttpContext.Current.Server.MapPath("images\\Folder\\" + DS.Tables["FOLDERST"].Rows[i]["ICONID"].ToString() + ".png")))
                    {
                        values.Add("ICON", "images/Folder/" + DS.Tables[0].Rows[i]["ICONID"].ToString() + ".png");
                    }
                    else
                    {
                        // A missing icon file falls back to 1.png without reading ICONMASTER.
                        values.Add("ICON", "images/Folder/1.png");
                    }

                    // The caller's SEID is applied unchanged to every child node in this result.
                    values.Add("SEID", SEID);
                    values.Add("HASCHILD", DR["HASCHILD"].ToString());
                    // Keyed by ID. A duplicate ID throws and ends the loop with the nodes added so
                    // far.
                    NodesToBeAdded.Add(DR["ID"].ToString(), values);
                }
            }

            catch (Exception Ex)
            {
                Common.ShowMessage(Resources.Resource.App_MessageTitle, Ex.ToString());
            }
            finally
            {
                DS.Dispose();
                if (DB != null)
                {
                    DB.closeConnection();
                    DB.Dispose();
                }
                alNames = null;
                alValues = null;
            }
            // May be null, partly filled or complete, depending on where a failure happened.
            return NodesToBeAdded;
        }
        #endregion

        #region Dispose Methods

        /// <summary>
        /// Runs the disposing path once, then tells the runtime not to finalize this object.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Set by Dispose(bool), so only the first call does any work.
        /// </summary>
        private bool disposedValue = false; // To detect redundant calls

        /// <summary>
        /// With disposing true on the first call, it forces a full collection and waits for pending
        /// finalizers. It does not touch DB, because each method closes its own connection. The
        /// flag is set even when disposing is false.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!this.disposedValue)
            {
                if (disposing)
                {
                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                }
            }
            disposedValue = true;
        }

        #endregion
    }

}
