/*
 * Answers the main page's generic callback by reading a command keyword (optionally followed by
 * "##"-separated arguments) and returning a string code to the client, sometimes with a payload
 * after "##". The commands cover logout, context-menu refresh, reporting duplicate or failed
 * import lists kept in session, zipping the selected grid files for download, building the
 * workflow right-click menu, cancelling a workflow instance and sending a reminder email. The
 * remaining methods support the page: fetching a file's stored bytes, saving a per-user sort order
 * per folder, filling and trimming the task/workflow calendar, and exporting the main or workflow
 * grid. Several methods reuse the page-level objDB field, and each one creates, opens and closes
 * it itself.
 */
using System;
using System.Data;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using DevExpress.Web;
using DBOperation;
using DevExpress.Web.ASPxTreeList;
using DevExpress.Web.ASPxScheduler;
using ICSharpCode.SharpZipLib.Zip;
using JalraVex;
using DevExpress.XtraScheduler;
using System.Drawing;
using DevExpress.Compression;

namespace EvlaVia
{
    public partial class Main : System.Web.UI.Page
    {
        /// <summary>
        /// Branches are tested in order, and the later ones match with Contains/StartsWith, so a
        /// parameter such as "DOWNLOAD##FD..." is routed by its prefix. A branch that sets nothing
        /// leaves e.Result unset. Any exception goes to Common.Error_Display instead of reaching
        /// the client.
        /// </summary>
        protected void callbackMain_Callback(object source, DevExpress.Web.CallbackEventArgs e)
        {
            try
            {
               if (e.Parameter == "LOGOUT")
               {
                   e.Result = "LOGOUTSUCCESS";
               }
               else if (e.Parameter == "FLAG")
               {
                   // FLAG only rebuilds the context menu server-side and sends no result code.
                   UpdateContextMenu("TOUPDATE");
               }
               else if (e.Parameter == "DUPIMPORT")
               {
                   // The folder-duplicate table takes priority, and the failed-result table is
                   // only checked when it is absent. If neither is in session, this branch sets no
                   // result, whereas DUPFAILED falls back to CLRCUT.
                   if (HttpContext.Current.Session["DTDIMPORTFILEFOLDER"] != null)
                   {
                       DataTable dt = (DataTable)Session["DTDIMPORTFILEFOLDER"];
                       // A table that is present but empty answers "CLRCUT", not the list code.
                       if (dt.Rows.Count > 0)
                       {
                           e.Result = "DUPIMPORT";
                       }
                       else
                       { e.Result = "CLRCUT"; }
                   }
                   else if (HttpContext.Current.Session["DTFAILEDRESULT"] != null)
                   {
                       DataTable dt = (DataTable)Session["DTFAILEDRESULT"];
                       if (dt.Rows.Count > 0)
                       {
                           e.Result = "FAILEDLIST";
                       }
                       else
                       { e.Result = "CLRCUT"; }
                   }
               }
               else if (e.Parameter == "DUPFAILED")
               {
                   // Same two-step lookup as DUPIMPORT, but keyed on the duplicate-list table,
                   // with CLRCUT as the final fallback.
                   if (HttpContext.Current.Session["DTDUPFILEFOLDER"] != null)
                   {
                       DataTable dt = (DataTable)Session["DTDUPFILEFOLDER"];
                       if (dt.Rows.Count > 0)
                       {
                           e.Result = "DUPLIST";
                       }
                       else
                       { e.Result = "CLRCUT"; }
                   }
                   else if (HttpContext.Current.Session["DTFAILEDRESULT"] != null)
                   {
                       DataTable dt = (DataTable)Session["DTFAILEDRESULT"];
                       if (dt.Rows.Count > 0)
                       {
                           e.Result = "FAILEDLIST";
                       }
                       else
                       { e.Result = "CLRCUT"; }
                   }
                   else
                   { e.Result = "CLRCUT"; }
               }
               else if (e.Parameter.ToString().Contains("DOWNLOAD"))
               {
                   // For example, "DOWNLOAD##FD00000001" splits into two parts, and the second is
                   // passed on. ZipAllFiles turns an "FD" ID into a folder name and uses any other
                   // text as the zip's base name.
                   string[] strparam = e.Parameter.ToString().Split(new string[] { "##" }, StringSplitOptions.None);

                   string strDownload = ZipAllFiles(strparam[1]);
                   // ZipAllFiles returns "" only after an error it has already displayed. Its
                   // "NORIGHTS" and "NONE" codes are non-empty, so they also reach the client
                   // behind the DOWNLOADSUCCESS## prefix.
                   if (strDownload != "")
                   {
                       e.Result = "DOWNLOADSUCCESS##" + strDownload;
                   }
               }
               else if (e.Parameter.StartsWith("WORKFLOW"))//From Workflow Popup Right Click Mouse To Find FolderProfileID
               {
                   // param[1] is the clicked item's ID. An "FL" prefix looks the profile up in
                   // CONTAINER, an "FD" prefix looks it up in FOLDERSTRUCTURE, and any other
                   // prefix leaves strFPID empty.
                   string[] param = e.Parameter.ToString().Split(new string[] { "##" }, StringSplitOptions.None);
                   objDB = new clsSQLDBOperation(Common.GetConnStr());
                   objDB.OpenConnection();
                   string strFPID = "";
                   if (param[1].ToString().StartsWith("FL"))
                   {
                       strFPID = Convert.ToString(objDB.cmdExecuteScalar("SELECT PROFID FROM CONTAINER WHERE FILEID='" + param[1].ToString().Replace("'", "''") + "'", false));
                   }
                   else if (param[1].ToString().StartsWith("FD"))
                   {
                       strFPID = Convert.ToString(objDB.cmdExecuteScalar("SELECT PROFID FROM FOLDERSTRUCTURE WHERE FOLDERID='" + param[1].ToString().Replace("'", "''") + "'", false));
                   }
                   objDB.closeConnection();
                   // the item's running workflow (its newest instance, neither completed nor cancelled) picks the menu's mode; the result names it
                   DataTable dtRuns = new JalraVex.MelranexWorkflow.Workflow().GetWorkflowByFileID(param[1]);
                   JalraVex.MelranexWorkflow.WFInstance wfRun = dtRuns.Rows.Count > 0 ? new JalraVex.MelranexWorkflow.WFInstance(Convert.ToInt32(dtRuns.Rows[0]["INSTANCEID"])) : null;
                   // "-1" tells the client there is no running workflow.
                   e.Result = wfRun != null && !wfRun.Completed && !wfRun.Cancelled ? wfRun.InstanceID.ToString() : "-1";
                   // A running instance gets the in-process menu keyed by its instance ID.
                   // Otherwise the initiate menu is keyed by the profile ID found above.
                   if (e.Result != "-1") GenerateWorkMenu(WorkflowMode.InProcess, e.Result);
                   else GenerateWorkMenu(WorkflowMode.Initiate, strFPID);
               }
                else if (e.Parameter.ToString().StartsWith("CANCELWF") || e.Parameter.ToString().StartsWith("CANCELFROMWFGRID"))//Workflow Content Cancel Performed
               {
                       // The parameter has the shape "CANCELWF##<instanceID>##<reason>".
                       // Convert.ToInt16 throws OverflowException for IDs above 32767, and the
                       // outer catch handles it.
                       string DMSInstanceID = e.Parameter.ToString().Split(new string[] { "##" }, StringSplitOptions.None)[1];
                       string strReason = e.Parameter.ToString().Split(new string[] { "##" }, StringSplitOptions.None)[2];
                       JalraVex.MelranexWorkflow.WFInstance objWFInstance = new JalraVex.MelranexWorkflow.WFInstance(Convert.ToInt16(DMSInstanceID));
                       JalraVex.MelranexWorkflow.WFUserActions Action = new JalraVex.MelranexWorkflow.WFUserActions();
                       // Once any participant has acted, cancellation is refused and a warning is
                       // shown. The "performed" result code below is still returned in that case.
                       if (Action.IsActionTaken(objWFInstance.ProcessID, objWFInstance.InstanceID))
                       {
                           Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.W17);
                       }
                       else
                       {
                           objWFInstance.InstanceID = Convert.ToInt16(DMSInstanceID);
                           objWFInstance.CancellationType = JalraVex.WFCompletion_Cancel_Type.Workflow_Cancelled;
                           objWFInstance.CancelledBy = clsAppSetting.ApplicationSetting.UserID;
                           objWFInstance.Comments = strReason;
                           JalraVex.MelranexWorkflow.Workflow objWf = new JalraVex.MelranexWorkflow.Workflow(objWFInstance.WFID);
                           if (objWf.CTRANSCONVERTTOPDF)
                           {
                               // The first 10 characters of DocIDs are taken as the document ID,
                               // and a shorter string is used whole.
                               string strID = objWFInstance.DocIDs.Length >= 10 ? objWFInstance.DocIDs.Substring(0, 10) : objWFInstance.DocIDs;
                               // Only file IDs ("FL") get a PDF version before the workflow is
                               // cancelled.
                               if (strID.StartsWith("FL"))
                               {
                                   // DocNames_Log is split on '♠', and its first element is the
                                   // file name checked for PDF conversion.
                                   string[] strParam = objWFInstance.DocNames_Log.Split(Convert.ToChar("♠")).ToArray();
                                   if (Common.CanConvertPDFWhileCheckIn(strParam[0]))
                                   {
                                       Common.CreatePDFVersion(Common.ConvertPDFModule.WorkflowListing, strID, strParam[0]);
                                   }
                               }
                           }
                           objWf.Dispose();
                           // Performs the cancellation using the type, user and comment set just
                           // above.
                           objWFInstance.CancelledWorkflow();
                       }
                       // Both objects are disposed whether or not the cancel went ahead.
                       objWFInstance.Dispose();
                       Action.Dispose();
                       // The result code echoes which screen asked, so the client can refresh the
                       // matching view.
                       if (e.Parameter.ToString().StartsWith("CANCELWF"))
                       {
                           e.Result = "CANCELWFPERFORMED";
                       }
                       else if (e.Parameter.ToString().StartsWith("CANCELFROMWFGRID"))
                       {
                           e.Result = "CANCELFROMWFGRID";
                       }
               }
               else if (e.Parameter.ToString().Contains("SENDEMAILREMINDER"))
               {
                   // Stripping the prefix leaves the instance ID. The Convert.ToInt64 below throws
                   // on non-numeric text, and that exception lands in the outer catch.
                   string InstanceID = e.Parameter.ToString().Replace("SENDEMAILREMINDER##", "");

                   objDB = new clsSQLDBOperation(Common.GetConnStr());
                   objDB.OpenConnection();
                   // The target user is DELEGATEDTO when it is non-empty, otherwise
                   // NEXTPARTICIPANT. NULLIF turns '' into NULL so ISNULL can fall back. Only the
                   // first returned row is used.
                   DataTable dtUser = objDB.cmdDataTable(@"
                        SELECT  ISNULL(NULLIF(WFID.DELEGATEDTO,''),WFID.NEXTPARTICIPANT) PARTICIPATEDBY,DBO.GETNAMELIST(ISNULL(NULLIF(WFID.DELEGATEDTO,''),WFID.NEXTPARTICIPANT))PARTICIPANTS 
                        FROM WFINSTANCEMASTER WFIM INNER JOIN WFINSTANCEDETAILS WFID ON WFIM.INSTANCEID=WFID.INSTANCEID  AND WFIM.PROCESSID=WFID.PROCESSID                                        
                        WHERE WFIM.INSTANCEID=" + Convert.ToInt64(InstanceID));
                   if (dtUser.Rows.Count > 0)
                   {
                       // An empty participant means no one is waiting on the step. The connection
                       // is closed here because the early return skips every later close.
                       if (dtUser.Rows[0]["PARTICIPATEDBY"].ToString() == "")
                       {
                           objDB.closeConnection();
                           e.Result = "SENDEMAILREMINDER" + Resources.messages.W104;
                           return;
                       }
                       else
                       {
                            // Names and values are parallel lists, so each Add pair must stay in
                            // the same order.
                            ArrayList paramName = new ArrayList();
                            ArrayList paramValue = new ArrayList();
                            paramName.Add("USERLIST");
                            paramValue.Add(dtUser.Rows[0]["PARTICIPATEDBY"].ToString());
                            paramName.Add("EMAILFROM");
                            // EMAILFROM is sent as database NULL rather than an empty string.
                            paramValue.Add(System.DBNull.Value);
                            paramName.Add("INSTANCEID");
                            paramValue.Add(InstanceID);
                            paramName.Add("OPTION");
                            paramValue.Add(1);
                            objDB.storeProcedureNonQuery("WF_SENDEMAILREMINDER", paramName, paramValue);
                            objDB.closeConnection();
                            // The W103 text is formatted with the readable participant names
                            // returned by the query.
                            e.Result = "SENDEMAILREMINDER" + string.Format(Resources.messages.W103, dtUser.Rows[0]["PARTICIPANTS"].ToString());
                       }
                    }
                   else
                   {
                       // When the instance is not found, the connection is closed and no result is
                       // set.
                       objDB.closeConnection();
                   }
               }
            }
            catch (Exception ex)
            { Common.Error_Display(ex); }
        }
        /// <summary>
        /// Writes each selected GrdMain file the user may export into a fresh temp subfolder, zips
        /// those copies and deletes them. It returns the escaped zip path, "NORIGHTS" when nothing
        /// was exportable because of rights, "NONE" when nothing else was found, or "" on error.
        /// The finally block closes and disposes the shared objDB field.
        /// </summary>
        private string ZipAllFiles(string FolderId)
        {
            objDB = new clsSQLDBOperation(Common.GetConnStr());
            try
            {
                objDB.OpenConnection();
                string strName = string.Empty;

                // An "FD" ID names the zip after the folder. Any other argument is used as the
                // base name directly.
                if (FolderId.StartsWith("FD"))
                { strName = (string)objDB.cmdExecuteScalar("SELECT FOLDERNAME FROM FOLDERSTRUCTURE WHERE FOLDERID='" + FolderId.Replace("'", "''") + "'", false); } else
                {
                    strName = FolderId;
                }
                string FileName = string.Empty;
                // The name is the base name, "_", and the current server time with '/' replaced by
                // '_'. The next line replaces ':' with '.', so the name is valid on disk. The
                // exact text depends on the server culture.
                FileName = Path.GetFileName(strName) + '_' + DateTime.Now.ToString().Replace("/","_");
                FileName=FileName.ToString().Replace(":",".");
                Guid GId = new Guid();
                // A new GUID per call gives each download its own subfolder, so concurrent
                // requests never overwrite each other's files.
                GId = Guid.NewGuid();
                string SubDir = GId.ToString() + '/';
                Directory.CreateDirectory(Server.MapPath("Temp/" + SubDir));

                string ZipSavePath = Server.MapPath("Temp/" + SubDir + FileName + ".zip");                

                string FilePath = "";
                bool isfiledownloaded = true;
                ArrayList alFilePaths = new ArrayList();
                List<object> fileNames=new List<object>();
                // IDs come from the rows currently selected in GrdMain.
                var fileId = GrdMain.GetSelectedFieldValues(new string[] { "ID" });
                foreach (var value in fileId)
                {
                    // Items without the export right are skipped, and the flag records that at
                    // least one was refused.
                    if ((Common.FileFolderRight(value.ToString(), RIGHT.EXPORT, null) == true))
                    {
                        // Rows with DOCUMENTTYPE '1' are excluded. A selected ID with no matching
                        // row is skipped without affecting the rights flag.
                        using (DataTable dt = objDB.cmdDataTable("SELECT FILENAME,DOCUMENT FROM CONTAINER WHERE FILEID='" + value.ToString().Replace("'", "''") + "' AND DOCUMENTTYPE <> '1'"))
                        {
                            if (dt.Rows.Count > 0)
                            {
                                byte[] Buffer = (byte[])dt.Rows[0]["DOCUMENT"];
                                string strStoredName = Path.GetFileName(dt.Rows[0]["FILENAME"].ToString());
                                string strBaseName = strStoredName;
                                int intCopy = 1;
                                // Name clashes are resolved case-insensitively by numbering
                                // copies. Three files named "a.txt" become "a.txt", "a(1).txt" and
                                // "a(2).txt", because each attempt re-checks the list and intCopy
                                // keeps counting up.
                                while (fileNames.Any(n => string.Equals(n.ToString(), strStoredName, StringComparison.OrdinalIgnoreCase)))
                                {
                                    strStoredName = Path.GetFileNameWithoutExtension(strBaseName) + "(" + intCopy++ + ")" + Path.GetExtension(strBaseName);
                                }
                                FilePath = (Server.MapPath("Temp/" + SubDir + strStoredName));
                                // fileNames is kept in the same order as alFilePaths. The zip loop
                                // rebuilds each full path from these names.
                                fileNames.Add(strStoredName);
                                using (FileStream fs = new FileStream(FilePath, FileMode.Create))
                                {
                                    fs.Seek(0, SeekOrigin.Begin);
                                    fs.Write(Buffer, 0, Buffer.Length);
                                    fs.Close(); fs.Dispose();
                                }
                                alFilePaths.Add(FilePath);
                                Buffer = null;
                            }
                        }
                    }
                    else { isfiledownloaded = false; }
                }
                // An empty result separates "nothing allowed" from "nothing found". In either case
                // no zip file is created.
                if (alFilePaths.Count == 0)
                {
                    if (!isfiledownloaded)
                    {

                        return "NORIGHTS";
                    }
                    return "NONE";
                }
                // Data is copied in 4 KB chunks. The final Read returns 0, so a zero-length Write
                // happens before the loop ends.
                int sourceBytes;
                byte[] buffer = new byte[4096];

                // Disposing the ZipOutputStream also closes the file created for it.
                using (ZipOutputStream ZipStream = new ZipOutputStream(File.Create(ZipSavePath)))
                {
                    foreach (var path in fileNames)
                    {
                        string strFilePath1 = Server.MapPath("Temp/" + SubDir + path.ToString());
                        string strEntryName =path.ToString();
                        ZipEntry objEntry = new ZipEntry(strEntryName);
                        ZipStream.PutNextEntry(objEntry);
                        using (FileStream stream = File.OpenRead(strFilePath1))
                        {
                            do
                            {
                                sourceBytes = stream.Read(buffer, 0, buffer.Length);
                                ZipStream.Write(buffer, 0, sourceBytes);
                            } while (sourceBytes > 0);
                        }
                    }
                    buffer = null;
                }
                fileNames =null;
                // Only the loose copies are deleted. The zip and its GUID folder stay for the
                // client to download.
                foreach (string strfilepath in alFilePaths)
                {
                    if (File.Exists(strfilepath))
                    {
                        File.Delete(strfilepath);
                    }
                }
                alFilePaths.Clear();
                alFilePaths = null;

                string ZipPath;
                // Backslashes and double quotes are escaped so the path can be embedded in a
                // quoted string. The trailing "**" marks that some selected items were left out
                // for lack of rights.
                if (!isfiledownloaded)
                {
                    ZipPath = ZipSavePath.Replace("\\", "\\\\").Replace("\"", "\\\"").Replace("'", "'") + "**";
                }
                else
                {
                    ZipPath = ZipSavePath.Replace("\\", "\\\\").Replace("\"", "\\\"").Replace("'", "'");
                }
                
                return ZipPath;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                // "" makes the callback leave its result unset.
                return "";
            }
            finally
            {
                if (objDB != null)
                {
                    objDB.closeConnection(); objDB.Dispose();
                }
            }
        }
        /// <summary>
        /// Packs the whole directory into the archive root and saves it under savefilename. Errors
        /// are displayed, not rethrown.
        /// </summary>
        private void ArchiveDirectory(string path,string savefilename)
        {
            try
            {
                using (DevExpress.Compression.ZipArchive archive = new DevExpress.Compression.ZipArchive())
                {
                    archive.AddDirectory(path, @"/");
                    archive.Save(savefilename);
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

        }
        /// <summary>
        /// A 15-character ID is treated as a version ID whose first 10 characters are the container
        /// FILEID. The join returns that version's bytes with the current file name. Any other ID
        /// reads the container row, excluding DOCUMENTTYPE '1'. Returns null after a displayed
        /// error.
        /// </summary>
        protected DataTable FileDetails(string FileID)//Table To Get Address To Open Properties
        {
            try
            {
                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                DataTable dt;
                if (FileID.Length == 15)
                {
                    dt = objDB.cmdDataTable("SELECT F.DOCUMENT , C.FILENAME FROM FILEVERSION F, CONTAINER C WHERE SUBSTRING(F.FILEID,1,10)=C.FILEID AND F.FILEID='" + FileID.Substring(0, 15).Replace("'", "''") + "'");
                }
                else
                {
                    dt = objDB.cmdDataTable("SELECT FILENAME,DOCUMENT FROM CONTAINER WHERE FILEID='" + FileID.Replace("'", "''") + "' AND DOCUMENTTYPE <> '1'"); 
                }
                return dt;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
            finally
            {
                objDB.closeConnection();
                objDB.Dispose();
            }
        }
        /// <summary>
        /// Stores the user's sort order for the focused tree node or for search mode, replacing any
        /// earlier row. "NAME ASC" is treated as the default, so its row is only deleted and
        /// nothing is stored.
        /// </summary>
        private void SaveSorting()
        {
            clsSQLDBOperation objDB = new clsSQLDBOperation(Common.GetConnStr());
            try
            {
                objDB.OpenConnection();
             
                if (clsAppSetting.ApplicationSetting.sortString.ToUpper() == "NAME ASC")
                {
                    if (hdnAppMode.Value.ToString() != "Search")
                    {
                        // The "DV" root node is keyed by a NULL FOLDERID. Other nodes use the last
                        // segment of their PATH as the folder ID.
                        if (TreeMain.FocusedNode.GetValue("PATH").ToString() == "DV")
                        { objDB.cmdExecuteNonQuery("DELETE FROM FOLDERSETTING WHERE FOLDERID IS NULL AND PROPERTYID='SO0000' AND USERID='" + clsAppSetting.ApplicationSetting.UserID + "'"); }
                        else
                        { objDB.cmdExecuteNonQuery("DELETE FROM FOLDERSETTING WHERE FOLDERID='" + System.IO.Path.GetFileName(TreeMain.FocusedNode.GetValue("PATH").ToString()).Replace("'", "''") + "' AND PROPERTYID='SO0000' AND USERID='" + clsAppSetting.ApplicationSetting.UserID + "'"); }                        
                    }
                    else
                    {
                        // Search mode is keyed by the fixed FOLDERID 'FD99999999' instead of a
                        // tree node.
                        objDB.cmdExecuteNonQuery("DELETE FROM FOLDERSETTING WHERE FOLDERID='FD99999999' AND PROPERTYID='SO0000' AND USERID='" + clsAppSetting.ApplicationSetting.UserID + "'");
                    }
                }
                else
                {
                    if (hdnAppMode.Value.ToString() != "Search")
                    {
                        if (TreeMain.FocusedNode.GetValue("PATH").ToString() == "DV")
                        {
                            objDB.cmdExecuteNonQuery("DELETE FROM FOLDERSETTING WHERE FOLDERID IS NULL AND PROPERTYID='SO0000' AND USERID='" + clsAppSetting.ApplicationSetting.UserID + "'");
                            // Deleting before inserting keeps this code from adding a second row
                            // for the same user and folder.
                            objDB.cmdExecuteNonQuery("INSERT INTO FOLDERSETTING (FOLDERID, PROPERTYID, SORTORDER, USERID) VALUES (NULL,'SO0000','" + clsAppSetting.ApplicationSetting.sortString.Replace("'", "''") + "','" + clsAppSetting.ApplicationSetting.UserID + "')");
                        }
                        else
                        {
                            objDB.cmdExecuteNonQuery("DELETE FROM FOLDERSETTING WHERE FOLDERID='" + System.IO.Path.GetFileName(TreeMain.FocusedNode.GetValue("PATH").ToString()).Replace("'", "''") + "' AND PROPERTYID='SO0000' AND USERID='" + clsAppSetting.ApplicationSetting.UserID + "'");
                            objDB.cmdExecuteNonQuery("INSERT INTO FOLDERSETTING (FOLDERID, PROPERTYID, SORTORDER, USERID) VALUES ('" + System.IO.Path.GetFileName(TreeMain.FocusedNode.GetValue("PATH").ToString()).Replace("'", "''") + "','SO0000','" + clsAppSetting.ApplicationSetting.sortString.Replace("'", "''") + "','" + clsAppSetting.ApplicationSetting.UserID + "')");
                        }
                    }                        
                    else
                    {
                        objDB.cmdExecuteNonQuery("DELETE FROM FOLDERSETTING WHERE FOLDERID='FD99999999' AND PROPERTYID='SO0000' AND USERID='" + clsAppSetting.ApplicationSetting.UserID + "'");
                        // The inner catch reports a failed insert without skipping the outer
                        // finally, so the connection still closes.
                        try
                        {
                            objDB.cmdExecuteNonQuery("INSERT INTO FOLDERSETTING (FOLDERID, PROPERTYID, SORTORDER, USERID) VALUES ('FD99999999','SO0000','" + clsAppSetting.ApplicationSetting.sortString.Replace("'", "''") + "','" + clsAppSetting.ApplicationSetting.UserID + "')");
                        }
                        catch (Exception ex)
                        { Common.Error_Display(ex); }
                    }                        
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                if (objDB != null)
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
            }
        }
        /// <summary>
        /// Loads the user's calendar entries from TASKWORKFLOWSCHEDULE and binds the first returned
        /// table to the scheduler. A copy is kept in ViewState["FillCalendar"]. The method then
        /// hides the document buttons and preview that do not apply to the calendar view.
        /// </summary>
        protected void SchCalendar_Init()
        {
            clsSQLDBOperation objDb = new clsSQLDBOperation(Common.GetConnStr());
            try
            {
                SchCalendar.ClientVisible = true;
                objDb.OpenConnection();
                String Query = "TASKWORKFLOWSCHEDULE";
                DataSet ds = new DataSet();
                ArrayList alParameters = new ArrayList();
                ArrayList alParamValue = new ArrayList();
                alParameters.Add("USERID");
                alParamValue.Add(clsAppSetting.ApplicationSetting.UserID);
                ds = objDb.storeProcedureDataset(Query, alParameters, alParamValue);
                SchCalendar.AppointmentDataSource = ds;
                SchCalendar.AppointmentDataMember = ds.Tables[0].TableName;
                ViewState["FillCalendar"] = ds.Tables[0];
                SchCalendar.DataBind();
                SchCalendar.LimitInterval.AllDay = true;
                // The connection is closed here and again in finally. The finally covers the path
                // where the binding throws.
                objDb.closeConnection();
                // Labels 0 to 2 get fixed opaque colours, so the storage must already hold at
                // least three labels.
                SchCalendar.Storage.Appointments.Labels[0].Color =Color.FromArgb(255, 189, 215, 238);
                SchCalendar.Storage.Appointments.Labels[1].Color = Color.FromArgb(255, 255, 224, 158);
                SchCalendar.Storage.Appointments.Labels[2].Color = Color.FromArgb(255, 169, 208, 142);
                btnProfile.ClientVisible = false;
                btnNotes.ClientVisible = false;
                btnTask.ClientVisible = false;
                btnPreivew.ClientVisible = false;
                SetNoPreview();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                if (objDb != null)
                {
                    objDb.closeConnection();
                    objDb.Dispose();
                }
            }
        }
        /// <summary>
        /// Trims the scheduler's built-in right-click menus. Any exception is swallowed, so an
        /// unexpected menu layout just leaves the menu untouched.
        /// </summary>
        protected void SchCalendar_PopupMenuShowingEventArgs(object sender, DevExpress.Web.ASPxScheduler.PopupMenuShowingEventArgs e)
        {
            try
            {

                if (e.Menu.Id == SchedulerMenuItemId.AppointmentMenu)
                {
                    // Items are removed from the highest index down, so each removal leaves the
                    // lower positions still pointing at their intended items.
                    e.Menu.Items.RemoveAt(5);//Navigate To
                    e.Menu.Items.RemoveAt(4);//Change Status                   
                    e.Menu.Items.RemoveAt(3);//Recurrance                   
                    e.Menu.Items.RemoveAt(2);//Go To Date                   
                }
                else if (e.Menu.Id == SchedulerMenuItemId.DefaultMenu)
                {
                    DevExpress.Web.MenuItem newAppointment = new DevExpress.Web.MenuItem();
                    DevExpress.Web.MenuItem newAllDayEvent = new DevExpress.Web.MenuItem();
                    DevExpress.Web.MenuItem ChangeViewTo = new DevExpress.Web.MenuItem();
                    DevExpress.Web.MenuItem NewRecurringAppointment = new DevExpress.Web.MenuItem();
                    DevExpress.Web.MenuItem NewRecurringEvent = new DevExpress.Web.MenuItem();
                    newAppointment = e.Menu.Items.FindByName(@"NewAppointment");
                    newAllDayEvent = e.Menu.Items.FindByName(@"NewAllDayEvent");
                    ChangeViewTo = e.Menu.Items.FindByName(@"ChangeViewTo");
                    NewRecurringAppointment = e.Menu.Items.FindByName(@"NewRecurringAppointment");
                    NewRecurringEvent = e.Menu.Items.FindByName(@"NewRecurringEvent");                   

                    e.Menu.Items.Remove(NewRecurringAppointment);
                    e.Menu.Items.Remove(NewRecurringEvent);
                    // Renaming and the further removals happen only when both default items exist
                    // in this menu.
                    if (newAppointment != null && newAllDayEvent != null)
                    {
                        newAppointment.Text = Resources.Resource.NewSchText;
                        e.Menu.Items.Remove(newAllDayEvent);
                        newAppointment.Image.Url = "images/my-personal-task.png";
                        e.Menu.Items.Remove(ChangeViewTo);
                    }
                }

            }
            catch (Exception)
            {

            }
        }

        /// <summary>
        /// Blocks the form for a new appointment (Id null) that starts at least a full day after
        /// today. TimeSpan.Days truncates, so a start later today gives 0 and is allowed, while
        /// tomorrow 09:00 gives 1 and is refused. Past dates give negative values and are allowed.
        /// </summary>
        protected void SchCalendar_OnAppointmentFormShowing(object sender, AppointmentFormEventArgs e)
        {
            Appointment apt = e.Appointment;
            TimeSpan diffTime = apt.Start - DateTime.Today;
            if (apt.Id == null && diffTime.Days > 0)
            {
                Common.ShowMessage(Resources.Resource.Title_Melranex, Common.GetMessage("SCH01"));
                e.Cancel = true;
            }
        }

        /// <summary>
        /// GrdMain is rebound first so the exporter writes current data. An unknown item name
        /// writes nothing.
        /// </summary>
        protected void mnuExporter_ItemClick(string Item)
        {
            GrdMain.DataBind();
            switch (Item)
            {
                case "ExportToPDF":
                    gvExporter.WritePdfToResponse();
                    break;

                case "ExportToXLS":
                    gvExporter.WriteXlsToResponse();
                    break;

                case "ExportToXLSX":
                    gvExporter.WriteXlsxToResponse();
                    break;

                case "ExportToRTF":
                    gvExporter.WriteRtfToResponse();
                    break;

                case "ExportToCSV":
                    gvExporter.WriteCsvToResponse();
                    break;
            }
        }
        protected void mnuExporter_ItemClick1(object source, MenuItemEventArgs e)
        {
            // The parent menu item only opens the submenu and triggers no export.
            if (e.Item.Name.ToString() =="TIExporterMenu")
            {
                return;
            }
            // Workflow nodes export the workflow grid, and every other node exports the main grid.
            if (TreeMain.FocusedNode.Key == "WFLOWATM" || TreeMain.FocusedNode.Key == "WFLOWPBM" || TreeMain.FocusedNode.Key == "WFLOWMW")
            {
                gvExporter.GridViewID = "GrdWrkFlowMaster";
            }
            else
            {
                gvExporter.GridViewID = "GrdMain";
            }
            // The download is named after the focused node's text.
            gvExporter.FileName = TreeMain.FocusedNode["NODETEXT"].ToString();
            gvExporter.GridView.Columns["ICON"].Visible = false;
            // The icon columns are hidden so they are left out of the exported file. FLAGICON and
            // XICON are hidden only on the main grid.
            if (gvExporter.GridViewID != "GrdWrkFlowMaster")
            {
                gvExporter.GridView.Columns["FLAGICON"].Visible = false;
                gvExporter.GridView.Columns["XICON"].Visible = false;
            }

            switch (e.Item.Name.ToString())
            {
                case "TIPDF":
                    gvExporter.WritePdfToResponse();
                    break;

                case "TIXLS":
                    gvExporter.WriteXlsToResponse();
                    break;

                case "TIXLSX":
                    gvExporter.WriteXlsxToResponse();
                    break;

                case "TIRTF":
                    gvExporter.WriteRtfToResponse();
                    break;

                case "TICSV":
                    gvExporter.WriteCsvToResponse();
                    break;
            }
        }

    }
}
