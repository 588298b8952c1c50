/*
 * Server-side code for the main page, with three parts. Page methods called from the browser
 * answer questions about sign requests, check-out flags, cabinet templates, share links and
 * workflow initiators. Private methods archive, unarchive and delete the selected items. Tree list
 * handlers fill a virtual-mode tree on demand. Most database methods open their own
 * clsSQLDBOperation, build SQL text with single quotes doubled by EscapeSql, and close the
 * connection in a finally block. The tree handlers share the Nodes member:
 * VirtualModeCreateChildren loads it for one parent and returns only key strings, and
 * VirtualModeNodeCreating then looks up each of those keys in that same Nodes, so the two must run
 * in that order.
 */
using System;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;

using System.Web.Services;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Security.Cryptography.X509Certificates;

using System.Data;
using System.Collections;
using System.Collections.Generic;

using System.Windows.Forms;

using System.Security.Cryptography;

using System.Security.AccessControl;
using DBOperation;
using System.Security.Principal;
using System.Resources;

using System.Data.SqlClient;
using DevExpress.Web;
using JalraVex.MelranexWorkflow;
using DevExpress.Utils;
using DevExpress.Web.ASPxTreeList;
using DevExpress.Utils.Internal;
using System.Drawing.Drawing2D;
using System.Collections;
using JalraVex;
using DevExpress.Drawing;
namespace EvlaVia
{
    public partial class Main : System.Web.UI.Page
    {
        #region Static Methods



        /// <summary>
        /// Reports whether any of the given IDs has a row in SIGNREQUEST_FILEINFO. A path is first
        /// cut down to its last segment. IDs that start with FD return false without a query. A
        /// comma-separated list becomes an IN list. Any exception is shown through
        /// Common.Error_Display and reported as false, so a caller cannot tell a failure from "no
        /// sign request".
        /// </summary>
        [WebMethod]
        public static bool IsSignRequest(string FFID)
        {
            // The connection object is created before the try so that the finally block can reach
            // it.
            DBOperation.clsSQLDBOperation clssql = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                // Only a backslash counts as a separator here, so a value with forward slashes is
                // queried unchanged.
                if (FFID.Contains("\\")){
                    FFID = System.IO.Path.GetFileName(FFID);    
                }
               
                clssql.OpenConnection();
                int Cnt;
                // This check comes after OpenConnection, so the early return still passes through
                // the finally block that closes the connection.
                if (FFID.StartsWith("FD")){return false;}
                if (FFID.Contains(","))
                {
                    // Each part is trimmed of spaces, then of single quotes, then of spaces again,
                    // before quotes are doubled; for example the input FL1, 'FL2' gives FILEID IN
                    // ('FL1','FL2').
                    string idList = string.Join("','", FFID.Split(',').Select(id => EscapeSql(id.Trim().Trim('\'').Trim())));
                    Cnt = Convert.ToInt32(clssql.cmdExecuteScalar("SELECT COUNT(*) FROM SIGNREQUEST_FILEINFO WHERE FILEID IN ('" + idList + "')",false).ToString());
                }
                else
                {
                    Cnt = Convert.ToInt32(clssql.cmdExecuteScalar("SELECT COUNT(*) FROM SIGNREQUEST_FILEINFO WHERE FILEID='" + EscapeSql(FFID) + "'",false).ToString());
                }
                if (Cnt > 0)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
            finally
            {
                // Closing is guarded by blnConOpen, so it is skipped when the connection never
                // opened.
                if (clssql.blnConOpen == true){ clssql.closeConnection(); }
            }
        }


        /// <summary>
        /// Cancels the sign request for a token on behalf of the current user. Returns the string
        /// "1" on success or "-1" after any exception has been shown, so the browser compares a
        /// string code rather than a bool.
        /// </summary>
        [WebMethod]
        public static string CancelSignRequest(string tokenid)
        {
            try
            {
                JalraVex.SignRequestMaster objSignRequest = new JalraVex.SignRequestMaster();
                objSignRequest.CancelRequest(tokenid, clsAppSetting.ApplicationSetting.UserID);
                objSignRequest.Dispose();
                return "1";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "-1";
            }
        }


        /// <summary>
        /// Finds one file ID linked to a sign-request token. It looks first in SIGNREQUEST_FILEINFO
        /// and then in SIGNREQHISTORY_FILEINFO, so a token found only in the history table still
        /// resolves. Returns an empty string when neither table has the token or when an error
        /// occurs.
        /// </summary>
        [WebMethod]
        public static string getfirstfile(string tokenid)
        {
            string tst;
            DBOperation.clsSQLDBOperation clssql = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                clssql.OpenConnection();
                // TOP 1 has no ORDER BY, so for a token with several files, which row comes back
                // is left to the database.
                string sqlcontainer = "SELECT top 1 [FILEID] FROM [SIGNREQUEST_FILEINFO] WHERE TOKENID='" + EscapeSql(tokenid) + "'";
                DataTable dst = clssql.cmdDataTable(sqlcontainer);
                if (dst.Rows.Count > 0)
                {
                    tst = dst.Rows[0]["FILEID"].ToString();
                }
                else
                {
                    string sqlhistory = "SELECT top 1 [FILEID] FROM [SIGNREQHISTORY_FILEINFO] WHERE TOKENID='" + EscapeSql(tokenid) + "'";
                    DataTable dshistory = clssql.cmdDataTable(sqlhistory);
                    if (dshistory.Rows.Count > 0)                    
                        tst= dshistory.Rows[0]["FILEID"].ToString();                    
                    else                    
                        tst= "";                                            
                }
                return tst;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
            finally { clssql.closeConnection();clssql.Dispose();}
        }

        /// <summary>
        /// Resends the link for each comma-separated token and collects the text each ResendLink
        /// call returns. For tokens T1,T2 that return a and b, the joined text is "a, b", formatted
        /// into message A483. If every call returned an empty string, the caller gets "Operation
        /// failed.", and any exception yields "-1".
        /// </summary>
        [WebMethod]
        public static string ResendLinkSignReq(string tokenid)
        {
            try
            {
                // The parts are not trimmed, so a space after a comma is passed on to ResendLink
                // as part of the token.
                string[] IDs = tokenid.Split(',');
                string unLinkedIDs = "";
                foreach (string id in IDs)
                {
                    string unLinkedID = "";
                    // A new SignRequestMaster is created and disposed for each token; one instance
                    // is not shared across the loop.
                    JalraVex.SignRequestMaster objSignRequest = new JalraVex.SignRequestMaster();
                    unLinkedID = objSignRequest.ResendLink(id, clsAppSetting.ApplicationSetting.UserID);
                    objSignRequest.Dispose();
                    // Empty results that come before the first non-empty one are dropped. After
                    // that, every result is appended with ", ", even an empty one.
                    if (unLinkedIDs == "") { unLinkedIDs = unLinkedID; }
                    else
                    {
                        unLinkedIDs = unLinkedIDs + ", " + unLinkedID;
                    }
                }
                string retResult = "";
                if (unLinkedIDs != ""){retResult = string.Format(Resources.messages.A483, unLinkedIDs);}
                else{retResult = "Operation failed.";}
                return retResult;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "-1";
            }
        }

        /// <summary>
        /// Returns the template name tied to a restricted cabinet. It returns an empty string when
        /// the cabinet is not restricted, when the join finds no template row, or when an error
        /// occurs. Only the first row of the join is read, so with several matching rows the name
        /// depends on row order.
        /// </summary>
        [WebMethod]
        public static string AlterNewFolderMenu(string CabinetID)
        {
            DBOperation.clsSQLDBOperation clssql = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                clssql.OpenConnection();

                if (IsCabinetRestricted(CabinetID))
                {
                    DataTable DtRestrictCabinet = clssql.cmdDataTable("SELECT FT.TEMPLATEID,FT.TEMPLATENAME,C.ICONID FROM CABINETRESTRICTION C INNER JOIN FOLDERTEMPLATEMASTER FT ON C.TEMPLATEID=FT.TEMPLATEID WHERE C.FOLDERID='" + EscapeSql(CabinetID) + "'");
                    if (DtRestrictCabinet.Rows.Count > 0)
                    {
                        return DtRestrictCabinet.Rows[0]["TEMPLATENAME"].ToString();
                    }
                    else { return ""; }
                }
                else
                {
                    return "";
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
            finally
            {
                if (clssql.blnConOpen == true)
                {
                    clssql.closeConnection();
                    clssql.Dispose();
                }
            }
        }

        /// <summary>
        /// Reads CHECKOUTFLG for a folder and converts it with Convert.ToBoolean. Any exception,
        /// including one from converting the scalar, is shown and reported as false, which is the
        /// same answer as "not checked out".
        /// </summary>
        [WebMethod]
        public static bool IsCheckOut(string FolderID)
        {
            DBOperation.clsSQLDBOperation clssql = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                clssql.OpenConnection();
                return Convert.ToBoolean(clssql.cmdExecuteScalar("SELECT CHECKOUTFLG FROM FOLDERSTRUCTURE WHERE FOLDERID='" + EscapeSql(FolderID) + "'",false));
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
            finally
            {
                if (clssql.blnConOpen == true)
                {
                    clssql.closeConnection();
                    clssql.Dispose();
                }
            }
        }
        #endregion

        #region Private Methods

        /// <summary>
        /// Runs ARC_UNARCHIVE for each selected ID the user may create versions of, skipping
        /// FD99999998. Afterwards it shows message A128B once if any ID lacked that right. It
        /// returns true even when some or all IDs were skipped, and false only when an exception is
        /// raised.
        /// </summary>
        private bool UnarchiveFile(string[] IDs)
        {
           
            DBOperation.clsSQLDBOperation clssql = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                ArrayList retRight = new ArrayList();
                ArrayList retLocked = new ArrayList();
                bool UnLockedRt = false;

                System.Collections.ArrayList ObjNames = null; ;
                System.Collections.ArrayList ObjValues = null;
                ObjNames = new System.Collections.ArrayList();
                ObjValues = new System.Collections.ArrayList();

                // One connection is opened for the whole loop and reused by every stored procedure
                // call in it.
                clssql.OpenConnection();
                for (int i = 0; (i <= IDs.Length - 1); i++)
                {
                    if ((IDs[i] == "FD99999998")) continue;

                    // IDs without the create-version right are not unarchived; they only set the
                    // flag for the single message shown after the loop.
                    if ((!Common.FileFolderRight(IDs[i].ToString(), RIGHT.CREATEVERSION)))
                    {
                        UnLockedRt = true;
                    }
                    else
                    {
                        // The same two lists are cleared and refilled for each ID, so each call
                        // gets exactly FFID and USERID in that order.
                        ObjNames.Clear();
                        ObjValues.Clear();
                        ObjNames.Add("FFID");
                        ObjValues.Add(IDs[i].ToString());
                        ObjNames.Add("USERID");
                        ObjValues.Add(clsAppSetting.ApplicationSetting.UserID);
                        
                        clssql.storeProcedureNonQuery("ARC_UNARCHIVE", ObjNames, ObjValues);
                    }
                }
                if (UnLockedRt) Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A128B);
                return true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
            finally
            {
                if (clssql.blnConOpen == true){clssql.closeConnection();clssql.Dispose();}
            }
        }
       
        /// <summary>
        /// Archives the selected files, pairing each ID in IDs with the entry at the same index in
        /// FDIDs to find the folder to record. A first pass drops FD99999998 and IDs with retention
        /// applied. With exactly one ID left, each failed check shows its own message and returns
        /// false. With several IDs, failures only set flags, which are summarized once at the end,
        /// and the method returns true. Both paths call ARC_ARCHIVE-EXECUTION with FILEID,
        /// FOLDERID, USERID and REMARKS.
        /// </summary>
        private bool ArchiveFile(string []IDs,string []FDIDs)
        {
            DBOperation.clsSQLDBOperation clssql = new DBOperation.clsSQLDBOperation(Common.GetConnStr());

            try
            {
                // ArrList and ArrFolderList are filled in step: each ID added to one gets exactly
                // one entry in the other, so index i in both refers to the same item.
                System.Collections.ArrayList ArrList = new System.Collections.ArrayList();
                System.Collections.ArrayList ArrFolderList = new System.Collections.ArrayList();
                clssql.OpenConnection();
                // FDIDs is read with the same index as IDs, so it must have at least as many
                // entries.
                for (int i = 0; (i <= IDs.Count() - 1); i++)
                {
                    if ((IDs[i] == "FD99999998"))continue;
                    if (Common.IsRetentionApplied(IDs[i]))continue;

                    // if file added to ArrayList.
                    ArrList.Add(IDs[i]);
                    // A 10-character value is used as the folder ID itself. A longer one is
                    // treated as a path and the name of its parent directory is used: for example,
                    // A\B\C gives B. Anything shorter becomes empty and is later sent as DBNull.
                    if (FDIDs[i].Length == 10) ArrFolderList.Add(FDIDs[i]);
                    else if (FDIDs[i].Length > 10) ArrFolderList.Add(System.IO.Directory.GetParent(FDIDs[i]).Name);
                    else ArrFolderList.Add("");
                }

                bool NotExist = false;
                bool ViewRt = false;
                bool IsWorkflow = false;
                System.Collections.ArrayList ObjNames = null;
                System.Collections.ArrayList ObjValues = null;

                ObjNames = new System.Collections.ArrayList();
                ObjValues = new System.Collections.ArrayList();

                // If the first pass removed every ID, Count is 0 and the multi-item branch runs
                // with no iterations, so no message is shown and true is returned.
                if (ArrList.Count == 1)
                {

                    // The checks run in a fixed order (existence, right, workflow, sign request,
                    // state), and the first one that fails decides the single message shown.
                    if ((!Common.IsFileFolderExist(ArrList[0].ToString())))
                    {
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A44);
                        return false;
                    }
                    else if ((!Common.FileFolderRight(ArrList[0].ToString(), RIGHT.CREATEVERSION)))
                    {
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A49);
                        return false;
                    }
                    else if (Common.IsFileUnderWorkflowProcess(ArrList[0].ToString()))
                    {
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.W6A);
                        return false;
                    }
                    else if (IsSignRequest(ArrList[0].ToString()))
                    {
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A474A);
                        return false;
                    }
                    else
                    {
                        // An empty state lets archiving go ahead. "WFL" shows W8A, any other
                        // non-empty value shows A502, and both stop with false.
                        string state = checkState(ArrList[0].ToString());
                        if (state != "")
                        {
                            if (state == "WFL")
                            {
                                Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.W8A);
                                return false;
                            }
                            else { Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A502); }
                            return false;
                        }
                        ObjNames.Clear();
                        ObjValues.Clear();
                        ObjNames.Add("FILEID");
                        ObjValues.Add(ArrList[0].ToString());
                        ObjNames.Add("FOLDERID");
                        // An empty folder entry is sent as DBNull rather than as an empty string.
                        if (string.IsNullOrEmpty(ArrFolderList[0].ToString()))
                        {
                            ObjValues.Add(System.DBNull.Value);
                        }
                        else
                        {
                            ObjValues.Add(ArrFolderList[0].ToString());
                        }

                        ObjNames.Add("USERID");
                        ObjValues.Add(clsAppSetting.ApplicationSetting.UserID);
                        ObjNames.Add("REMARKS");
                        ObjValues.Add(Resources.Resource.AuditRemarks_Archivemanually);
                        clssql.storeProcedureNonQuery("ARC_ARCHIVE-EXECUTION", ObjNames, ObjValues);
                        return true;
                    }
                }
                else
                {
                    // Each item goes through the same checks as in the single case, but a failure
                    // only sets a flag and the loop moves on. Items that pass are archived even
                    // when others in the same selection fail.
                    for (int i = 0; (i <= ArrList.Count - 1); i++)
                    {
                        if ((!Common.IsFileFolderExist(ArrList[i].ToString()))) { NotExist = true; }
                        else if ((!Common.FileFolderRight(ArrList[i].ToString(), RIGHT.CREATEVERSION))) { ViewRt = true; }
                        else if (Common.IsFileUnderWorkflowProcess(ArrList[i].ToString())) { IsWorkflow = true; }
                        else if (IsSignRequest(ArrList[i].ToString())) { IsWorkflow = true; }                    
                        else
                        {
                            string state = checkState(ArrList[i].ToString());
                            if (state != "")
                            {
                                IsWorkflow = true;
                            }
                            else
                            {
                                ObjNames.Clear();
                                ObjValues.Clear();
                                ObjNames.Add("FILEID");
                                ObjValues.Add(ArrList[i].ToString());
                                ObjNames.Add("FOLDERID");
                                if (string.IsNullOrEmpty(ArrFolderList[i].ToString()))
                                {
                                    ObjValues.Add(System.DBNull.Value);
                                }
                                else
                                {
                                    ObjValues.Add(ArrFolderList[i].ToString());
                                }
                                ObjNames.Add("USERID");
                                ObjValues.Add(clsAppSetting.ApplicationSetting.UserID);
                                ObjNames.Add("REMARKS");
                                ObjValues.Add(Resources.Resource.AuditRemarks_Archivemanually);
                                clssql.storeProcedureNonQuery("ARC_ARCHIVE-EXECUTION", ObjNames, ObjValues);
                            }
                        }
                    }
                    // Up to three messages can be shown, at most one per kind of failure and in
                    // this order, however many items hit each kind.
                    if (ViewRt == true) Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A128A);
                    if (NotExist == true) Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A44);
                    if (IsWorkflow == true) Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A501);
                    return true;
                }
               
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
            finally
            {
                if (clssql.blnConOpen == true) { clssql.closeConnection(); clssql.Dispose(); }
            }
        }

        /// <summary>
        /// Deletes the selected items through ClsDeleteFileFolders. A single ID gets per-type
        /// checks. FD99999998 is refused with A497, and retention or absence stops the deletion. A
        /// drawer is deleted only when it has no children. An FL item is deleted only if its
        /// document type is "0" and it is neither in workflow nor under a sign request. Any other
        /// ID only needs to be out of workflow. Several IDs skip these checks, except the cabinet
        /// rules when the first ID is a drawer.
        /// </summary>
        private bool DeleteFileFolder(string[] IDs)
        {
            try
            {
                if(IDs.Count() == 1)
                {
                    if ((IDs[0] == "FD99999998"))
                    {
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A497);
                        return false;
                    }
                    else if (Common.IsRetentionApplied(IDs[0]))return false;
                    else if ((!Common.IsFileFolderExist(IDs[0])))
                    {
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A44);
                        return false;
                    }
                    else if (Common.IsDrawer(IDs[0]))
                    {
                       
                        if (Common.HasChild(IDs[0]))
                        {
                            Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A32); //"The cabinet is not empty."
                            return false;
                        }
                        else
                        {
                            ClsDeleteFileFolders objDelete = new ClsDeleteFileFolders();
                            objDelete.DeleteDrawer(IDs[0]);                                    
                            return true;
                        }
                    }
                    else if ((IDs[0].Substring(0,2)== "FL"))
                    {
                        // Items of any document type other than "0" are not deleted, and no
                        // message is shown for them.
                        if (Common.GetDocumentType(IDs[0]) == "0")
                        {
                            //call delete assistant
                            if (!Common.IsFileUnderWorkflowProcess(IDs[0]))
                            {
                                if (!IsSignRequest(IDs[0]))
                                {
                                    ClsDeleteFileFolders objDelete = new ClsDeleteFileFolders();
                                    // A .LNK item is removed by deleting its CONTAINER row
                                    // directly rather than through ClsDeleteFileFolders. True is
                                    // returned whether or not a row was actually deleted.
                                    if (System.IO.Path.GetExtension(IDs[0]).ToUpper(Common.getculture()) == ".LNK")
                                    {
                                        // The inner finally block closes and disposes this
                                        // connection before the return below takes effect.
                                        clsSQLDBOperation clssql = new clsSQLDBOperation(Common.GetConnStr());
                                        try
                                        {
                                            clssql.OpenConnection();
                                            clssql.cmdExecuteNonQuery("DELETE FROM CONTAINER WHERE FILEID='" + EscapeSql(IDs[0]) + "'");
                                        }
                                        finally
                                        {
                                            if (clssql.blnConOpen == true) { clssql.closeConnection(); }
                                            clssql.Dispose();
                                        }
                                        return true;
                                    }
                                    else { return objDelete.Delete(IDs[0]); }                                    
                                }
                                else
                                {
                                    Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A4781);
                                    return false;
                                }
                            }
                            else
                            {
                                Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.W6);
                                return false;
                            }
                        }
                        else
                        {
                            return false;
                        }
                    }
                   
                    else
                    {
                        if (!Common.IsFileUnderWorkflowProcess(IDs[0]))
                        {
                            ClsDeleteFileFolders objDelete = new ClsDeleteFileFolders();
                            return objDelete.Delete(IDs[0]);
                        }
                        else
                        {
                            Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.W6);
                            return false;
                        }
                    }

                }
                else
                {
                    // Only the first ID decides this branch. If it is a drawer, AllCabinets then
                    // decides whether the archive and emptiness checks apply to the whole
                    // selection.
                    if( Common.IsDrawer(IDs[0]))
                    {
                        if(Common.AllCabinets(IDs))
                        {
                            if(Common.CheckForArchiveCabinets(IDs))
                            {
                                Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A497); //"Archive Cabinet cannot deleted."
                                return false;
                            }
                            else
                            {
                                if (!Common.CheckForEmptyCabinets(IDs))
                                {
                                    Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A32); //"The cabinet is not empty."
                                    return false;
                                }
                                else
                                {
                                    ClsDeleteFileFolders objDelete = new ClsDeleteFileFolders();
                                    // The result of the multi-ID Delete is not checked; true is
                                    // returned once the call completes without throwing.
                                    objDelete.Delete(IDs);
                                    return true;
                                }
                            } 
                        }
                        else
                        {
                            // A mixed selection whose first item is a drawer is deleted without
                            // the cabinet checks.
                            ClsDeleteFileFolders objDelete = new ClsDeleteFileFolders();
                            objDelete.Delete(IDs);
                            return true;
                        }
                    }
                    else
                    {
                        ClsDeleteFileFolders objDelete = new ClsDeleteFileFolders();
                        objDelete.Delete(IDs);
                        return true;
                    }
                    
                }       
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
        }

        /// <summary>
        /// Doubles each single quote so the value stays inside a quoted SQL string literal: for
        /// example, ab'c becomes ab''c. Null is returned as null, which concatenates as an empty
        /// string in the callers' query text.
        /// </summary>
        private static string EscapeSql(string value)
        {
            if (value == null) return null;
            return value.Replace("'", "''");
        }

        #endregion

        #region TreeList Events
        /// <summary>
        /// Supplies the child keys for a tree node. A null NodeObject means the root level. The
        /// fixed keys MW, MWRA, MWFV, MWSL, WORKFLOW and "0" each use their own ClsTree loader, and
        /// any other key is treated as a folder whose PATH column is read from the existing node.
        /// Each branch stores the loaded dictionary in Nodes and returns its NODEID values as keys.
        /// A null result returns early and leaves e.Children unset, so the node gets no children.
        /// </summary>
        protected void TreeMain_VirtualModeCreateChildren(object sender, TreeListVirtualModeCreateChildrenEventArgs e)
        {
            try
            {
                // ClsTree is disposed when the block ends, after Nodes has already been filled.
                using (ClsTree objTree = new ClsTree())
                {
                    if ((e.NodeObject == null))
                    {
                        Nodes = objTree.GetMainNodes();
                        if ((Nodes == null))return;
                        // Keys is sized from Nodes.Count and filled in the enumeration order of
                        // Nodes, so children appear in that order.
                        var Keys = new string[Nodes.Count];
                        int i = 0;
                        foreach (KeyValuePair<string, Dictionary<string, string>> kvp in Nodes)
                        {
                            Keys[i] = kvp.Value["NODEID"];
                            i++;
                        }
                        e.Children = Keys;
                    }
                    else if ((e.NodeObject).ToString() == "MW")
                    {
                        Nodes = objTree.GetMyWorkSpaceChildNode();

                        if ((Nodes == null))return;
                        var Keys = new string[Nodes.Count];
                        int i = 0;
                        foreach (KeyValuePair<string, Dictionary<string, string>> kvp in Nodes)
                        {
                            Keys[i] = kvp.Value["NODEID"];
                            i++;
                        }
                        e.Children = Keys;
                    }
                    else if ((e.NodeObject).ToString() == "MWRA")
                    {
                        Nodes = objTree.GetRecentDocumentChildNode();

                        if ((Nodes == null))return;
                        var Keys = new string[Nodes.Count];
                        int i = 0;
                        foreach (KeyValuePair<string, Dictionary<string, string>> kvp in Nodes)
                        {
                            Keys[i] = kvp.Value["NODEID"];
                            i++;
                        }
                        e.Children = Keys;
                    }
                    else if ((e.NodeObject).ToString() == "MWFV")
                    {
                        Nodes = objTree.GetFavoritesChildNode();

                        if ((Nodes == null))return;
                        var Keys = new string[Nodes.Count];
                        int i = 0;
                        foreach (KeyValuePair<string, Dictionary<string, string>> kvp in Nodes)
                        {
                            Keys[i] = kvp.Value["NODEID"];
                            i++;
                        }
                        e.Children = Keys;
                    }
                    else if ((e.NodeObject).ToString() == "MWSL")
                    {
                        Nodes = objTree.GetPublicShareChildNode();

                        if ((Nodes == null))return;
                        var Keys = new string[Nodes.Count];
                        int i = 0;
                        foreach (KeyValuePair<string, Dictionary<string, string>> kvp in Nodes)
                        {
                            Keys[i] = kvp.Value["NODEID"];
                            i++;
                        }
                        e.Children = Keys;
                    }
                    else if ((e.NodeObject).ToString() == "WORKFLOW")
                    {
                        Nodes = objTree.GetWorkFlowChildNodes();

                        if ((Nodes == null))return;
                        var Keys = new string[Nodes.Count];
                        int i = 0;
                        foreach (KeyValuePair<string, Dictionary<string, string>> kvp in Nodes)
                        {
                            Keys[i] = kvp.Value["NODEID"];
                            i++;
                        }
                        e.Children = Keys;
                    }
                    else if ((e.NodeObject).ToString() == "0")
                    {
                        // Under node "0", every drawer except FD99999998 is placed first, and
                        // FD99999998, if present, goes into the last slot. For example, drawers A,
                        // FD99999998, B give keys A, B, FD99999998.
                        Nodes = objTree.GetDrawers();
                        if ((Nodes == null))return;
                        var Keys = new string[Nodes.Count];
                        int i = 0;
                        foreach (KeyValuePair<string, Dictionary<string, string>> kvp in Nodes)
                        {
                            if( kvp.Value["NODEID"]!="FD99999998")
                            {
                                Keys[i] = kvp.Value["NODEID"];
                                i++;
                            }
                        }
                        foreach (KeyValuePair<string, Dictionary<string, string>> kvp in Nodes)
                        {
                            if (kvp.Value["NODEID"] == "FD99999998")
                            {
                                Keys[i] = kvp.Value["NODEID"];
                                break;
                            }
                        }
                            e.Children = Keys;
                    }
                    else
                    {
                        // FindNodeByKeyValue must find the node, because its PATH value is read
                        // without a null check; a missing node throws and ends in the catch block.
                        var objNode = TreeMain.FindNodeByKeyValue(e.NodeObject.ToString());

                        // Ordinary folder nodes pass both their key and their PATH column to
                        // GetFolders.
                        Nodes = objTree.GetFolders(e.NodeObject.ToString(), objNode.GetValue("PATH").ToString());
                        if ((Nodes == null))return;
                        var Keys = new string[Nodes.Count];
                        int i = 0;
                        foreach (KeyValuePair<string, Dictionary<string, string>> kvp in Nodes)
                        {
                            Keys[i] = kvp.Value["NODEID"];
                            i++;
                        }
                        e.Children = Keys;
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Fills one node's columns from the Nodes entry whose key equals the node key. It relies
        /// on Nodes still holding the dictionary loaded by the latest VirtualModeCreateChildren
        /// call, with outer keys equal to the NODEID values returned as children. This handler does
        /// not catch a failed lookup. A node is a leaf unless HASCHILD is exactly the text "True".
        /// </summary>
        protected void TreeMain_VirtualModeNodeCreating(object sender, TreeListVirtualModeNodeCreatingEventArgs e)
        {

            e.NodeKeyValue = e.NodeObject.ToString();

            var dic = Nodes[e.NodeKeyValue + ""];
            e.IsLeaf = (dic["HASCHILD"] != "True");

            e.SetNodeValue("NODETEXT", dic["NODETEXT"]);
            e.SetNodeValue("ICON", dic["ICON"]);
            e.SetNodeValue("TAG", dic["TAG"]);
            e.SetNodeValue("NODEID", dic["NODEID"]);
            e.SetNodeValue("PATH", dic["PATH"]);
            e.SetNodeValue("NOTES", dic["NOTES"]);
            e.SetNodeValue("ICON", dic["ICON"]);

            // Nodes whose key contains CALENDAR skip SEID and OWNERID, so their dictionaries do
            // not need those entries.
            if (!e.NodeKeyValue.ToString().Contains("CALENDAR"))
            {
                e.SetNodeValue("SEID", dic["SEID"]);
                e.SetNodeValue("OWNERID", dic["OWNERID"]);
            }

            
            // WFINSTANCEID is optional and is set only when the dictionary contains it.
            if (dic.ContainsKey("WFINSTANCEID"))
            {
                e.SetNodeValue("WFINSTANCEID", dic["WFINSTANCEID"]);
            }

        }
        /// <summary>
        /// On the first load only, a node is expanded when the latest Nodes holds a single entry or
        /// when its key is "0". On postbacks this handler expands nothing.
        /// </summary>
        protected void TreeMain_VirtualModeNodeCreated(object sender, TreeListVirtualNodeEventArgs e)
        {
            if (!this.IsPostBack)
            {
                if (Nodes.Count == 1)
                {
                    e.Node.Expanded = true;
                }
                if (e.Node.Key == "0")
                {
                    e.Node.Expanded = true;
                }
            }
        }
        #endregion
        #region    Global Method

        /// <summary>
        /// Resets login state and installs one certificate. First, every user and external user row
        /// that has a session ID is marked logged out and has SID and LOGINFROM cleared. Then the
        /// first CERTIFICATES row for user UR0000 with STATUS 0 has its CRTFILE bytes written to a
        /// temp file. That certificate is added to the local machine's intermediate certification
        /// authority store when no certificate with the same thumbprint is found there. Errors are
        /// written with Common.WriteLog instead of being displayed.
        /// </summary>
        [WebMethod]
        public static void Application_Start()
        {
            // Fires when the application is started
            clsSQLDBOperation clssql = null;
            try
            {
                clssql = new clsSQLDBOperation(Common.GetConnStr());
                clssql.OpenConnection();
                clssql.cmdExecuteNonQuery("UPDATE USERMASTER SET LOGIN='0',SID=NULL,LOGINFROM=NULL WHERE SID IS NOT NULL");
                clssql.cmdExecuteNonQuery("UPDATE EXTERNALUSER SET LOGIN='0',SID=NULL,LOGINFROM=NULL WHERE SID IS NOT NULL");
                DataTable dt = clssql.cmdDataTable("SELECT CRID, USERID,CRTNO, CRTFILE,PFXFILE,PASSWORD,EXPIRY,COMMONNAME,EMAIL_ADD,DOTKEY FROM CERTIFICATES WHERE USERID='UR0000' AND STATUS=0 ");
                if (dt.Rows.Count > 0)
                {
                    byte[] cf = (byte[])dt.Rows[0]["CRTFILE"];
                    // The file name is fixed, so each run overwrites the same file in the temp
                    // directory.
                    string crpath = System.IO.Path.GetTempPath().ToString() + "CoCA.CRT";
                    System.IO.File.WriteAllBytes(crpath, cf);
                    X509Store any = new X509Store(StoreName.CertificateAuthority, StoreLocation.LocalMachine);
                    try
                    {
                        any.Open(OpenFlags.ReadWrite);
                        X509Certificate2 certificate = new X509Certificate2(X509Certificate.CreateFromCertFile(crpath));
                        // Find with validOnly set to true only returns certificates that pass
                        // validation, so a stored copy that fails validation does not prevent Add.
                        X509Certificate2Collection colxyz = any.Certificates.Find(X509FindType.FindByThumbprint, certificate.Thumbprint, true);
                        if (colxyz.Count == 0)
                        {
                            any.Add(certificate);
                        }
                    }
                    finally
                    {
                        // The store is closed even when loading or adding the certificate throws.
                        any.Close();
                    }
                }
                clssql.closeConnection();
            }
            catch (Exception ex)
            {
                Common.WriteLog(ex.ToString());
            }
            finally
            {
                if (clssql != null)
                {
                    if (clssql.blnConOpen == true) { clssql.closeConnection(); }
                    clssql.Dispose();
                }
            }
        }
        /// <summary>
        /// Passes the current session's ID to Common.RaiseSessionKillEvent and returns "SUCCESS".
        /// It returns "Log out failed." if anything throws, including when no session is available.
        /// </summary>
        [WebMethod]
        public static string RaiseSessionKillEvent()
        {
            try
            {
                Common.RaiseSessionKillEvent(HttpContext.Current.Session.SessionID.ToString());
                return "SUCCESS";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "Log out failed.";
            }
        }
        /// <summary>
        /// Clears the login flag and session ID of any user or external user that holds the given
        /// session ID. The UPDATEs run through cmdExecuteScalar and no row count is checked, so a
        /// session ID that matches no row still reports "SUCCESS".
        /// </summary>
        [WebMethod]
        public static string LogOut_Session(string SessionID)
        {
            clsSQLDBOperation clssql = null;
            try
            {
                clssql = new clsSQLDBOperation(Common.GetConnStr());
                clssql.OpenConnection();
                clssql.cmdExecuteScalar("UPDATE USERMASTER SET LOGIN='False',SID=NULL WHERE SID='" + EscapeSql(SessionID) + "'", false);
                clssql.cmdExecuteScalar("UPDATE EXTERNALUSER SET LOGIN='False',SID=NULL WHERE SID='" + EscapeSql(SessionID) + "'", false);
                return "SUCCESS";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "Log out failed.";
            }
            finally
            {
                if (clssql != null)
                {
                    if (clssql.blnConOpen == true) { clssql.closeConnection(); }
                    clssql.Dispose();
                }
            }

        }
        #endregion

        #region"Share"
        /// <summary>
        /// Checks or removes a share link, depending on status. CREATE returns EXIST if the item
        /// already has a SHARELINK row, otherwise NOTEXIST:: followed by the last segment of the
        /// item's name path. EDIT returns EXIST:: plus that segment when the token exists,
        /// otherwise NOTEXIST. DELETE removes the token's row and records an audit event, returning
        /// an empty string on success or NOTEXIST. Any other status returns an empty string, and
        /// exceptions return EX.
        /// </summary>
        [WebMethod]
        public static string chkShare(string status, string FFID, string TOKENID = "")
        {
            clsSQLDBOperation objsql = null;
            string ret = "";
            try
            {
                // CheckUserLogin runs inside the try before any branch, so whatever it throws is
                // reported as EX.
                Common.CheckUserLogin(false);

                if (status == "CREATE")
                {
                    objsql = new clsSQLDBOperation(Common.GetConnStr());
                    objsql.OpenConnection();
                    // The (int) cast unboxes the scalar directly, so the COUNT result must arrive
                    // as an int.
                    int cnt = (int)objsql.cmdExecuteScalar("SELECT COUNT(TOKENID) FROM SHARELINK WHERE FFID='" + EscapeSql(FFID) + "'",false);
                    if (cnt > 0)
                    {
                        ret = "EXIST";
                    }
                    else
                    {
                        string objpath = objsql.cmdExecuteScalar("SELECT DBO.ABSOLUTENAMEPATH('" + EscapeSql(FFID) + "','N')",false).ToString();
                        // Only the text after the last '>' is kept: for example, A>B>C gives C.
                        // Text with no '>' is returned whole.
                        objpath = objpath.Split('>').Last().ToString();
                        ret = "NOTEXIST::" + objpath;
                    }
                    // Each branch closes and disposes its own connection; the finally block acts
                    // only if an exception left the connection open.
                    objsql.closeConnection();
                    objsql.Dispose();
                }
                else if (status == "EDIT")
                {
                    objsql = new clsSQLDBOperation(Common.GetConnStr());
                    objsql.OpenConnection();
                    int cnt = (int)objsql.cmdExecuteScalar("SELECT COUNT(TOKENID) FROM SHARELINK WHERE TOKENID='" + EscapeSql(TOKENID) + "'",false);
                    if (cnt > 0)
                    {
                        string objpath = objsql.cmdExecuteScalar("SELECT DBO.ABSOLUTENAMEPATH('" + EscapeSql(FFID) + "','N')",false).ToString();
                        objpath = objpath.Split('>').Last().ToString();
                        ret = "EXIST::" + objpath;
                    }
                    else
                    {
                        ret = "NOTEXIST";
                    }
                    objsql.closeConnection();
                    objsql.Dispose();
                }
                else if (status == "DELETE")
                {
                    objsql = new clsSQLDBOperation(Common.GetConnStr());
                    objsql.OpenConnection();
                    int cnt = (int)objsql.cmdExecuteScalar("SELECT COUNT(TOKENID) FROM SHARELINK WHERE TOKENID='" + EscapeSql(TOKENID) + "'",false);
                    if (cnt > 0)
                    {
                        objsql.cmdExecuteNonQuery("DELETE FROM SHARELINK WHERE TOKENID='" + EscapeSql(TOKENID) + "'");
                        // The audit event is recorded against FFID, so a DELETE caller must pass
                        // the item's ID as well as the token.
                        Common.AddEvent(FFID, AuditEvent.Shared, Resources.Resource.AuditRemarks_ShareDeleted, AuditAccess.Access, 2);   
                    }
                    else
                    {
                        ret = "NOTEXIST";
                    }
                    objsql.closeConnection();
                    objsql.Dispose();
                }
                return ret;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "EX";
            }
            finally
            {
                if (objsql != null && objsql.blnConOpen == true)
                {
                    objsql.closeConnection();
                    objsql.Dispose();
                }
            }
        }
        #endregion

        /// <summary>
        /// Admins always pass. For other users, the Workflow object built from WFID decides through
        /// IsValidInitiator for the current user ID. Errors are shown and answered with false.
        /// </summary>
        [WebMethod]
        public static bool chkWorkFlowInitiator(string WFID)
        {
            try
            {
                if (!(clsAppSetting.ApplicationSetting.IsAdmin))
                {
                    JalraVex.MelranexWorkflow.Workflow objWF = new JalraVex.MelranexWorkflow.Workflow(WFID);
                    if (objWF.IsValidInitiator(clsAppSetting.ApplicationSetting.UserID) == false)
                    {
                        objWF.Dispose();
                        return false;
                    }
                    objWF.Dispose();
                    return true;
                }
                else
                {
                    return true;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
        }
        #region "Word Plugin"
        
        /// <summary>
        /// Checks out a document for the current user, who must hold at least one of two rights:
        /// create-version or overwrite-and-delete. Without either, message A49 is returned. Only
        /// items whose CONTAINER.DOCUMENTTYPE is "0" go on; others get A433. The method returns
        /// SUCCESS or a failure text, and it has no catch block, so exceptions reach the caller.
        /// </summary>
        [WebMethod]
        public static string CheckOutFile(string FileID, string FileName)
        {
            string ret = "";           
            if (!Common.FileFolderRight(FileID, RIGHT.CREATEVERSION) && !Common.FileFolderRight(FileID, RIGHT.OVERWRITEANDDELETE))
            {
                return Resources.messages.A49;
            }
            else
            {
                clsSQLDBOperation clssql2 = new clsSQLDBOperation(Common.GetConnStr());
                try
                {
                    clssql2.OpenConnection();
                    string Ptype = clssql2.cmdExecuteScalar("SELECT DOCUMENTTYPE FROM CONTAINER WHERE FILEID='" + EscapeSql(FileID) + "'",false).ToString();
                    if (Ptype != "0")
                    {
                        // The connection is closed before the early return; the finally block
                        // closes it again only if blnConOpen is still true, and it always disposes
                        // it.
                        clssql2.closeConnection();
                        return Resources.messages.A433; // "Only Documents can be checked out"
                    }
                    clssql2.closeConnection();
                }
                finally
                {
                    if (clssql2.blnConOpen == true) { clssql2.closeConnection(); }
                    clssql2.Dispose();
                }
                // ClsCheckInOut is disposed by the using block whatever result CheckOut gives.
                using (ClsCheckInOut objCheckout = new ClsCheckInOut())
                {
                    bool res=objCheckout.CheckOut(FileID, FileName, false, clsAppSetting.ApplicationSetting.UserID, true, false);
                    if (res == true)
                    {
                        ret = "SUCCESS";
                    }
                    else
                    {
                        ret = "Check out Failed.";
                    }
                }
            }
            return ret;
        }

        /// <summary>
        /// Forwards the calling module, file ID and name to Common.CreatePDFVersion. Any exception
        /// is shown and turned into the text ERROR.
        /// </summary>
        [WebMethod]
        public static string CreatePDFVersion(Common.ConvertPDFModule  CallFrom, string FileID, string FileName)
        {
            try 
            {

            return Common.CreatePDFVersion(CallFrom, FileID,  FileName);

            }
            catch (Exception ex) 
            {
                Common.Error_Display(ex);
                return "ERROR"; 
            }
                    }
        
        /// <summary>
        /// Uses the same rights check as CheckOutFile and the same CheckOut call with the same
        /// arguments, but has no document-type check. Any item on which the user holds either right
        /// can therefore be checked out through this method.
        /// </summary>
        [WebMethod]
        public static string ImportNewVersion(string FileID, string FileName)
        {
            string ret = "";
            if (!Common.FileFolderRight(FileID, RIGHT.CREATEVERSION) && !Common.FileFolderRight(FileID, RIGHT.OVERWRITEANDDELETE))
            {
                return Resources.messages.A49;
            }
            else
            {
                using (ClsCheckInOut objCheckout = new ClsCheckInOut())
                {
                    bool res = objCheckout.CheckOut(FileID, FileName, false, clsAppSetting.ApplicationSetting.UserID, true, false);
                    if (res == true)
                    {
                        ret = "SUCCESS";
                    }
                    else
                    {
                        ret = "Check out Failed.";
                    }
                }
            }
            return ret;
        }
        /// <summary>
        /// Undoes a check-out for the current user; this method does no rights check of its own.
        /// Returns SUCCESS when UndoCheckout returns true, and otherwise the same "Check out
        /// Failed." text that CheckOutFile uses.
        /// </summary>
        [WebMethod]
        public static string UndoCheckOutFile(string FileID, string FileName)
        {
            string ret = "";
            using (ClsCheckInOut objCheckout = new ClsCheckInOut())
            {
                bool res = objCheckout.UndoCheckout(FileID, FileName, false, clsAppSetting.ApplicationSetting.UserID);
                if (res == true)
                {
                    ret = "SUCCESS";
                }
                else
                {
                    ret = "Check out Failed.";
                }
            }
            return ret;
        }
        #endregion
       
    }
}
