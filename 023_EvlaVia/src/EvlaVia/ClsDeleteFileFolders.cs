/*
 * Deletes, permanently removes and restores drawers, files and folders held in SQL tables, mostly
 * through stored procedures, after rights and state checks done by Common. Delete(string[]) takes
 * a batch of IDs and routes each one to DeleteDrawer, to Delete(string), to a direct CONTAINER
 * delete for link files, or to DelFileFolders. The recycle bin methods act only on items that
 * Common reports as already deleted. Every method points the shared DB field at a new connection
 * and closes it in finally, so nested work runs on a separate ClsDeleteFileFolders instance. Most
 * failures are passed to Common.Error_Display instead of being rethrown.
 */
using System;
using System.Collections;
using System.Data;
using System.Linq;
using System.Web;
using DBOperation;
using Resources;
using System.IO;
using System.Collections.Generic;
using System.Security.Cryptography;
using System.Data.SqlClient;
using System.Web.Hosting;
using DevExpress.Web;

namespace EvlaVia
{
    public class ClsDeleteFileFolders
    {
        clsSQLDBOperation DB;

        /// <summary>
        /// This function is used to permanment Drawer delete.
        /// </summary>
        /// <param name="DrID"></param>
        public void DeleteDrawer(string DrID)
        {
            ArrayList Sparam_Array1 = null;
            ArrayList Sparam_Array2 = null;
            bool blnIstran = false;

            DB = new clsSQLDBOperation(Common.GetConnStr());
            DB.OpenConnection();
            try
            {
                // Without the overwrite-and-delete right the method shows A49 and returns. The
                // finally block still closes and disposes the connection.
                if (Common.FileFolderRight(DrID, RIGHT.OVERWRITEANDDELETE, null) == false)
                {
                    Common.ShowMessage(Resource.App_MessageTitle, messages.A49);
                    return;
                }
                int intFlag = 0;
                // intFlag first counts child folders under this drawer that are flagged deleted.
                // Only if that count is zero does it count CONTAINER files in the drawer flagged
                // deleted. Doubling each quote keeps the ID inside its SQL string literal.
                intFlag = Convert.ToInt32(DB.cmdExecuteScalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERHEADER='" + DrID.Replace("'", "''") + "' AND FOLDERDELETEFLAG='Y'"));
                if (intFlag == 0)
                {
                    intFlag = Convert.ToInt32(DB.cmdExecuteScalar("SELECT COUNT(*) FROM CONTAINER WHERE FOLDERID='" + DrID.Replace("'", "''") + "' AND FILEDELETEFLAG='Y'"));
                }
                string strSQL = null;
                // When any flagged child exists, the drawer row is flagged deleted too, and
                // PERMANENT_DELETEFILEFOLDER then runs on the separate instance. The audit and
                // trail steps below are skipped on this path.
                if (intFlag > 0)
                {
                    strSQL = "UPDATE FOLDERSTRUCTURE  SET FOLDERDELETEFLAG='Y' WHERE FOLDERID='" + DrID.Replace("'", "''") + "'";
                    DB.cmdExecuteNonQuery(strSQL);
                    new ClsDeleteFileFolders().PermanentDelete(DrID);
                }
                else
                {
                    // A transaction is begun only when none is active. blnIstran records that this
                    // method owns it, so the method commits only what it began.
                    if (!DB.blnTran)
                    {
                        DB.BeginTran();
                        blnIstran = true;
                    }
                    Common.AddEvent(DrID, AuditEvent.PermanentDeleted, "", AuditAccess.Access, 3);

                    // The path from GetPath is split on ">" and element 1 is sent as FILEPATH. A
                    // path with no ">" makes the [1] index throw, and the catch below reports
                    // that.
                    var filePaths = Common.GetPath(DrID, "X").Split(new[] { ">" }, StringSplitOptions.None);
                    Sparam_Array1 = new ArrayList();
                    Sparam_Array2 = new ArrayList();
                    Sparam_Array1.Add("FILEID");
                    Sparam_Array2.Add(DrID);
                    Sparam_Array1.Add("FILEPATH");
                    Sparam_Array2.Add(filePaths[1]);
                    // PERMANENT_DELTRAIL receives the drawer ID and its path before the drawer's
                    // AUDITEVENT rows and its FOLDERSTRUCTURE row are deleted.
                    DB.storeProcedureNonQuery("PERMANENT_DELTRAIL", Sparam_Array1, Sparam_Array2);
                    strSQL = string.Format("DELETE FROM AUDITEVENT WHERE FILEID='{0}'", DrID.Replace("'", "''"));
                    DB.cmdExecuteNonQuery(strSQL);
                    strSQL = string.Format("DELETE FROM FOLDERSTRUCTURE WHERE FOLDERID='{0}'", DrID.Replace("'", "''"));
                    DB.cmdExecuteNonQuery(strSQL);
                    if (blnIstran)
                    {
                        DB.CommitTran();
                    }
                }
            }
            catch (Exception e)
            {
                Common.Error_Display(e);
            }
            finally
            {
                DB.closeConnection();
                DB.Dispose();
            }
        }

        /// <summary>
        /// This function is used to permanment delelte the specified 
       /// file or folder based on ID.
        /// </summary>
        /// <param name="strFileFolderID"></param>
        /// <returns></returns>
        public bool PermanentDelete(string strFileFolderID)
        {
            // Returns true once PERMANENT_DELETEFILEFOLDER completes without an exception, and
            // false if any step throws. This method does not open a transaction of its own.
            bool blnResult = false;
            ArrayList Sparam_Array1 = null;
            ArrayList Sparam_Array2 = null;
            ArrayList Sparam_Array3 = null;
            ArrayList Sparam_Array4 = null;
            ArrayList Sparam_Array5 = null;
            ArrayList Sparam_Array6 = null;

            DB = new clsSQLDBOperation(Common.GetConnStr());
            DB.OpenConnection();
            try
            {
                var path = Common.GetPath(strFileFolderID, "X").Split(new[] { ">" }, StringSplitOptions.None);

                // The lists run in parallel, so entry k of each one describes parameter k.
                // Sparam_Array5 holds the name, Sparam_Array6 the value, Sparam_Array1 a code,
                // Sparam_Array3 the SQL type and Sparam_Array4 the size. A new parameter must be
                // appended to all five lists at the same position.
                Sparam_Array5 = new ArrayList();
                Sparam_Array6 = new ArrayList();
                Sparam_Array1 = new ArrayList();
                Sparam_Array2 = new ArrayList();
                Sparam_Array3 = new ArrayList();
                Sparam_Array4 = new ArrayList();
                Sparam_Array5.Add("FILEFOLDERID");
                Sparam_Array6.Add(strFileFolderID);
                Sparam_Array1.Add(1);
                Sparam_Array3.Add(SqlDbType.Char);
                Sparam_Array4.Add(10);
                Sparam_Array5.Add("UID");
                Sparam_Array6.Add(clsAppSetting.ApplicationSetting.UserID);
                Sparam_Array1.Add(1);
                Sparam_Array3.Add(SqlDbType.Char);
                Sparam_Array4.Add(6);
                Sparam_Array5.Add("STATE");
                Sparam_Array6.Add("Y");
                Sparam_Array1.Add(1);
                Sparam_Array3.Add(SqlDbType.Char);
                Sparam_Array4.Add(1);
                // VERID and FEXTN carry code 2 and start as DBNull, unlike the three parameters
                // before them, which carry code 1. Sparam_Array2 is passed by ref for the call to
                // fill.
                Sparam_Array5.Add("VERID");
                Sparam_Array6.Add(DBNull.Value);
                Sparam_Array1.Add(2);
                Sparam_Array3.Add(SqlDbType.NVarChar);
                Sparam_Array4.Add(4000);
                Sparam_Array5.Add("FEXTN");
                Sparam_Array6.Add(DBNull.Value);
                Sparam_Array1.Add(2);
                Sparam_Array3.Add(SqlDbType.NVarChar);
                Sparam_Array4.Add(4000);
                DB.storeProcedureNonQuery("PERMANENT_DELETEFILEFOLDER", Sparam_Array5, Sparam_Array6, Sparam_Array1, ref Sparam_Array2, Sparam_Array3, Sparam_Array4);
                blnResult = true;
            }
            catch (Exception e)
            {
                Common.Error_Display(e);
                blnResult = false;
            }
            finally
            {
                // The connection is closed only if it is still open, then disposed in every case.
                if (DB.blnConOpen) { DB.closeConnection(); }
                DB.Dispose();
            }
            return blnResult;
        }


        /// <summary>
        /// This function is used to delete the specified mutilple file or 
       /// folders
        /// </summary>
        /// <param name="FileFolderID"></param>
        public void Delete(string[] FileFolderID)
        {
            // The flags collect outcomes across the whole batch, so each message appears at most
            // once after the loop. For example, three IDs the user may not delete still produce a
            // single A49.
            bool FStatus = false, RStatus = false, ErrFlag = false, Status7 = false, retStatus = false;

            try
            {
                for (int i = 0; i <= FileFolderID.Count() - 1; i++)
                {
                    if (Common.IsFileFolderExist(FileFolderID[i]) == true)
                    {
                        if (Common.FileFolderRight(FileFolderID[i], RIGHT.OVERWRITEANDDELETE, null) == true)
                        {
                            // An item under retention gets no flag and no message. It is silently
                            // skipped.
                            if (Common.IsRetentionApplied(FileFolderID[i]) == false)
                            {
                                // A drawer that still has children only sets FStatus (A47) and is
                                // left in place. An empty drawer goes to DeleteDrawer.
                                if (Common.IsDrawer(FileFolderID[i]) == true)
                                {
                                    if (Common.HasChild(FileFolderID[i]) == true)
                                    {
                                        FStatus = true;
                                    }
                                    else
                                    {
                                        DeleteDrawer(FileFolderID[i].ToString());/* Perform Drawer Deletion Process */
                                    }
                                }
                                else if (FileFolderID[i].Substring(0, 2) == "FL")
                                {
                                    // A file in a workflow sets retStatus (W7). A file with a sign
                                    // request sets Status7 (A4781). Neither file is deleted.
                                    if (Common.IsFileUnderWorkflowProcess(FileFolderID[i]) == false)
                                    {
                                        if (Common.IsSignRequest(FileFolderID[i]) == false)
                                        {
                                            // Only files whose document type is "0" are deleted.
                                            // Any other type is skipped and no message is shown.
                                            if (Common.GetDocumentType(FileFolderID[i]) == "0")
                                            {
                                                // The extension comes from the ID string itself, and
                                                // ToUpper makes the match case-insensitive, so an ID
                                                // ending in ".lnk" gives ".LNK". Only the CONTAINER
                                                // row is removed, on a separate wrapper, so the DB
                                                // field is not touched.
                                                if (Path.GetExtension(FileFolderID[i]).ToUpper(Common.getculture()) == ".LNK")
                                                {
                                                    clsSQLDBOperation lnkDB = new clsSQLDBOperation(Common.GetConnStr());
                                                    lnkDB.OpenConnection();
                                                    try
                                                    {
                                                        lnkDB.cmdExecuteNonQuery("DELETE FROM CONTAINER WHERE FILEID='" + FileFolderID[i].Replace("'", "''") + "'");
                                                    }
                                                    finally
                                                    {
                                                        if (lnkDB.blnConOpen) { lnkDB.closeConnection(); }
                                                        lnkDB.Dispose();
                                                    }
                                                }
                                                else
                                                {
                                                    // Other files go through Delete(string), which runs
                                                    // DELETESINGLEFILE.
                                                    Delete(FileFolderID[i].ToString()); /* Perform File Deletion Process */
                                                }
                                            }
                                        }
                                        else
                                        {
                                            Status7 = true;
                                        }
                                    }
                                    else
                                    {
                                        retStatus = true;
                                    }
                                }
                                else
                                {
                                    // Any ID that is neither a drawer nor "FL" is handled as a
                                    // folder. DelFileFolders' boolean result is ignored here.
                                    if (Common.IsFileUnderWorkflowProcess(FileFolderID[i]) == false)
                                    {
                                        DelFileFolders(FileFolderID[i].ToString());/* Perform Folder Deletion Process */
                                    }
                                    else
                                    {
                                        retStatus = true;
                                    }
                                }
                            }
                        }
                        else
                        {
                            RStatus = true;
                        }
                    }
                    else
                    {
                        ErrFlag = true;

                    }
                }
                // Messages appear in a fixed order: A47, A44, A49, W7, A4781. Each one is shown
                // only if some item in the batch set its flag.
                if (FStatus == true)
                {
                    Common.ShowMessage(Resource.App_MessageTitle, messages.A47);
                }
                if (ErrFlag == true)
                {
                    Common.ShowMessage(Resource.App_MessageTitle, messages.A44);
                }
                if (RStatus == true)
                {
                    Common.ShowMessage(Resource.App_MessageTitle, messages.A49);
                }
                if (retStatus == true)
                {
                    Common.ShowMessage(Resource.App_MessageTitle, messages.W7);
                }
                if (Status7 == true)
                {
                    Common.ShowMessage(Resource.App_MessageTitle, messages.A4781);
                }
            }
            catch (Exception ex)
            {
                // An exception stops the remaining IDs and also skips the messages, because they
                // are shown inside the try block.
                Common.Error_Display(ex);
            }

        }

        /// <summary>
        /// This function is used to delete the specified Folder or File 
        /// </summary>
        /// <param name="FileFolderID"></param>
        public bool Delete(string FileFolderID)
        {
            // For "FL" IDs the method runs DELETESINGLEFILE and returns true. Any other ID is
            // handed to DelFileFolders, whose result is returned unchanged.
            ArrayList Sparam_Array1 = null;
            ArrayList Sparam_Array2 = null;
            ArrayList Sparam_Array3 = null;
            ArrayList Sparam_Array4 = null;

            ArrayList Sparam_Array5 = null;
            ArrayList Sparam_Array6 = null;
            bool blnIstran = false;
            try
            {

                if (FileFolderID.Substring(0, 2) == "FL")
                {

                    Sparam_Array5 = new ArrayList();
                    Sparam_Array6 = new ArrayList();
                    Sparam_Array1 = new ArrayList();
                    Sparam_Array2 = new ArrayList();
                    Sparam_Array3 = new ArrayList();
                    Sparam_Array4 = new ArrayList();
                    Sparam_Array5.Add("FILEID");
                    Sparam_Array6.Add(FileFolderID.ToString());
                    Sparam_Array1.Add(1);
                    Sparam_Array3.Add(SqlDbType.Char);
                    Sparam_Array4.Add(10);
                    Sparam_Array5.Add("USERID");
                    Sparam_Array6.Add(clsAppSetting.ApplicationSetting.UserID);
                    Sparam_Array1.Add(1);
                    Sparam_Array3.Add(SqlDbType.Char);
                    Sparam_Array4.Add(6);
                    // The connection is created only on the file branch, after all six parameter
                    // lists are filled.
                    DB = new clsSQLDBOperation(Common.GetConnStr());
                    DB.OpenConnection();
                    // The transaction rule matches DeleteDrawer. The catch below rolls back only a
                    // transaction that this method began and that is still active.
                    if (!DB.blnTran) { DB.BeginTran(); blnIstran = true; }
                    DB.storeProcedureNonQuery("DELETESINGLEFILE", Sparam_Array5, Sparam_Array6, Sparam_Array1, ref Sparam_Array2, Sparam_Array3, Sparam_Array4);
                    if (blnIstran) { DB.CommitTran(); }
                    return true;
                }
                else
                {
                    return DelFileFolders(FileFolderID.ToString());
                }
            }
            catch (Exception e)
            {
                Common.Error_Display(e);
                if (blnIstran && DB.blnTran)
                {
                    DB.RollbackTran();
                }
                return false;
            }
            finally
            {
                DB.closeConnection();
                DB.Dispose();
            }
        }

        // delete file folder from database
        private bool DelFileFolders(string strFLFD)
        {
            ArrayList Sparam_Array1 = null;
            ArrayList Sparam_Array2 = null;
            ArrayList Sparam_Array3 = null;
            ArrayList Sparam_Array4 = null;
            ArrayList Sparam_Array5 = null;
            ArrayList Sparam_Array6 = null;
            bool blnIstran = false;

            DB = new clsSQLDBOperation(Common.GetConnStr());
            DB.OpenConnection();
            try
            {
                Sparam_Array5 = new ArrayList();
                Sparam_Array6 = new ArrayList();
                Sparam_Array1 = new ArrayList();
                Sparam_Array2 = new ArrayList();
                Sparam_Array3 = new ArrayList();
                Sparam_Array4 = new ArrayList();
                Sparam_Array5.Add("FILEFOLDERID");
                Sparam_Array6.Add(strFLFD.ToString());
                Sparam_Array1.Add(1);
                Sparam_Array3.Add(SqlDbType.Char);
                Sparam_Array4.Add(10);
                Sparam_Array5.Add("UID");
                Sparam_Array6.Add(clsAppSetting.ApplicationSetting.UserID);
                Sparam_Array1.Add(1);
                Sparam_Array3.Add(SqlDbType.Char);
                Sparam_Array4.Add(6);
                // ISRIGHT is the only parameter with code 2. It is a Bit that starts as DBNull,
                // and the call returns it as the first entry of Sparam_Array2.
                Sparam_Array5.Add("ISRIGHT");
                Sparam_Array6.Add(DBNull.Value);
                Sparam_Array1.Add(2);
                Sparam_Array3.Add(SqlDbType.Bit);
                Sparam_Array4.Add(1);
                if (!DB.blnTran) { DB.BeginTran(); blnIstran = true; }
                DB.storeProcedureNonQuery("DELETEFILEFOLDER", Sparam_Array5, Sparam_Array6, Sparam_Array1, ref Sparam_Array2, Sparam_Array3, Sparam_Array4);
                // If that entry is still DBNull, Convert.ToBoolean throws InvalidCastException.
                // The catch then rolls back and the method returns false.
                bool res = Convert.ToBoolean(Sparam_Array2[0]);
                if (blnIstran) { DB.CommitTran(); }
                return res;
            }
            catch (Exception e)
            {
                Common.Error_Display(e);
                if (blnIstran && DB.blnTran)
                {
                    DB.RollbackTran();
                }
                return false;
            }
            finally
            {

                if (DB.blnConOpen) { DB.closeConnection(); }
                DB.Dispose();
            }
        }

        /// <summary>
        /// This function is used to perform delete operation from recycle bin.
        /// </summary>
        /// <param name="selectItems"></param>
        public void RecycleBinDelete(ArrayList selectItems)
        {
            bool blnIstran = false;
            bool Status1 = false;
            string strfileID = "";
            DB = new clsSQLDBOperation(Common.GetConnStr());
            DB.OpenConnection();
            try
            {
                //For each row
                foreach (object obj in selectItems)
                {
                    strfileID = obj.ToString();
                    // A transaction is begun whenever none is active, and it is committed at the
                    // end of each pass that this method opened.
                    if (!DB.blnTran)
                    {
                        DB.BeginTran();
                        blnIstran = true;
                    }
                    if (Common.IsFileFolderDeleted(strfileID) == true)
                    {
                        // PermanentDelete catches its own errors and returns a bool that is
                        // ignored here, so a failure inside it does not reach this method's
                        // rollback.
                        new ClsDeleteFileFolders().PermanentDelete(strfileID);
                    }
                    if (blnIstran)
                    {
                        DB.CommitTran();
                    }
                }
                if (Status1 == true)
                {
                    Common.ShowMessage(Resource.App_MessageTitle, messages.A67);
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                if (blnIstran)
                {
                    DB.RollbackTran();
                }
            }
            finally
            {
                if (DB.blnConOpen) { DB.closeConnection(); }
                DB.Dispose();
            }
        }

        /// <summary>
        /// This function is used to perform restore operation from recycle bin.
        /// </summary>
        /// <param name="Grd"></param>
        public void RecycleBinRestore(ASPxGridView Grd)
        {
            bool blnIstran = false;
            bool Status4 = false;
            string strfileID = "";
            string strParentID = "";
            string strName = "";

            ArrayList Sparam_Array1 = null;
            ArrayList Sparam_Array2 = null;

            DB = new clsSQLDBOperation(Common.GetConnStr());
            DB.OpenConnection();
            try
            {
                //For each row
                foreach (object obj in (List<object>)Grd.GetSelectedFieldValues("FILE_FOLDERID", "FILEFOLDERNAME", "PARENTID"))
                {
                    strfileID = ((object[])obj)[0].ToString();
                    strParentID = ((object[])obj)[2].ToString();
                    strName = ((object[])obj)[1].ToString();
                    if (!DB.blnTran)
                    {
                        DB.BeginTran();
                        blnIstran = true;
                    }
                    // A deleted item is restored under its PARENTID by RESTOREFILEFOLDER, stamped
                    // with the current user ID.
                    if (Common.IsFileFolderDeleted(strfileID) == true)
                    {
                        Sparam_Array1 = new ArrayList();
                        Sparam_Array2 = new ArrayList();
                        Sparam_Array1.Add("FILEFOLDERID");
                        Sparam_Array2.Add(strfileID.ToString() + "");
                        Sparam_Array1.Add("PARENTID");
                        Sparam_Array2.Add(strParentID.ToString() + "");
                        Sparam_Array1.Add("UID");
                        Sparam_Array2.Add(clsAppSetting.ApplicationSetting.UserID);
                        DB.storeProcedureNonQuery("RESTOREFILEFOLDER", Sparam_Array1, Sparam_Array2);
                    }
                    else
                    {
                        // A68 is shown once for each item that is not deleted. A67 is then shown
                        // once after the loop if any such item was found.
                        Status4 = true;
                        Common.ShowMessage(Resource.App_MessageTitle, messages.A68);
                    }
                    if (blnIstran)
                    {
                        DB.CommitTran();
                    }
                }
                if (Status4 == true)
                {
                    Common.ShowMessage(Resource.App_MessageTitle, messages.A67);
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                if (blnIstran)
                {
                    DB.RollbackTran();
                }
            }
            finally
            {
                if (DB.blnConOpen) { DB.closeConnection(); }
                DB.Dispose();
            }
        }
    }
}
