/*
 * Manages the version records of stored files. It lists a file's versions with a display size and
 * icon, reads and writes a version note, deletes a version after moving it to recycle, and creates
 * a new version through a stored procedure. Each data method opens its own DBOperation connection
 * from Common.GetConnStr() and closes and disposes it in its finally block, so calls share no
 * connection state. Errors go to Common.Error_Display; most methods then carry on and return null,
 * an empty string or nothing. VersionMoveToRecycle rethrows instead, which stops DeleteVersion
 * before its DELETE runs.
 */
using System;
using System.Collections;
using System.Data;
using System.IO;
using System.Web;
namespace EvlaVia
{
    public class ClsVersions : IDisposable
    {
        DataRow DR;
        int maxVerNo;

        // To detect redundant calls
        private bool disposedValue;

        /// <summary>
        /// When called with disposing true, this forces a full garbage collection and waits for
        /// pending finalizers. The flag is set on every call, so later calls skip the collection.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                }
            }
            this.disposedValue = true;
        }

        public void Dispose()
        {
            // Do not change this code.  Put cleanup code in Dispose(bool disposing) above.
            Dispose(true);
            GC.SuppressFinalize(this);
        }


        public ClsVersions()
        {

        }

        /// <summary>
        /// Doubles each single quote so the value can sit inside a '...' literal in the SQL built
        /// below; O'Brien becomes O''Brien. A null input comes back as null, and string.Format
        /// writes it as an empty string.
        /// </summary>
        private static string SqlText(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// Fetches the rows from the GETALL procedure for this file and the current user. It fills
        /// two computed columns on each row and returns null if any step throws.
        /// </summary>
        public DataTable GetFileVersions(string FileID)
        {
            var db = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            var DT = new DataTable();
            try
            {
                ArrayList slstParamName;
                ArrayList slstParamValue;
                slstParamName = new ArrayList();
                slstParamValue = new ArrayList();
                slstParamName.Add("INTID");
                slstParamValue.Add(7);
                slstParamName.Add("FID");
                slstParamValue.Add(FileID);
                slstParamName.Add("UID");
                slstParamValue.Add(clsAppSetting.ApplicationSetting.UserID);
                DT = db.storeProcedureDataTable("GETALL", slstParamName, slstParamValue, null);
                // These columns are added after the fill, so they stay empty until the loop below
                // sets them. FILESIZE must convert to decimal; a DBNull there throws, and the
                // whole call returns null.
                DT.Columns.Add("DISPLAYSIZE", Type.GetType("System.String"));
                DT.Columns.Add("ICON", Type.GetType("System.Object"));

                string securePath = "";
                foreach (DataRow DR in DT.Rows)
                {
                    DR["DISPLAYSIZE"] = Common.DisplayFileSizeKB(Convert.ToDecimal(DR["FILESIZE"]));
                    // Path.GetExtension keeps the leading dot, so Substring(1) drops it; for
                    // "Report.PDF" this gives ".pdf" and then "pdf.png". A name with no extension
                    // gives an empty string, and that row gets the default icon.
                    securePath = Path.GetExtension(DR["SAVEASEXTNAME"].ToString().ToLower(Common.getculture()));
                    // The icon is used only if a matching image exists under images\Folder. The
                    // path is mapped against the current request, so this needs
                    // HttpContext.Current and works only during a web request. The length check
                    // makes sure there is at least one character after the dot.
                    if (securePath.Length > 1 && File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + securePath.Substring(1) + ".png")))
                    {
                        DR["ICON"] = securePath.Substring(1) + ".png";
                    }
                    else
                    {
                        DR["ICON"] = "Others.png";
                    }
                }
                // Marks the computed values as unchanged, so the returned table reads as
                // unmodified.
                DT.AcceptChanges();
                return DT;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
            finally
            {
                DT.Dispose();
                db.closeConnection();
                db.Dispose();
            }
        }

        /// <summary>
        /// The ID length chooses the table. An ID longer than 10 characters is read from
        /// FILEVERSION, and any other length from CONTAINER. Addversion4 sizes a source ID at 15
        /// characters and a destination ID at 10, which fits this split. If the query or the
        /// conversion to string throws, the error is shown and an empty string is returned.
        /// </summary>
        public string GetVersionNotes(string FileID)
        {
            var db = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            string strresult = "";
            try
            {
                string StrSQL = "";
                if (FileID.Length > 10)
                {
                    StrSQL = string.Format("SELECT FV.VERSIONNOTE FROM FILEVERSION FV WHERE FV.FILEID ='{0}' ", SqlText(FileID));
                }
                else
                {
                    StrSQL = string.Format("SELECT FV.VERSIONNOTE FROM CONTAINER FV WHERE FV.FILEID ='{0}' ", SqlText(FileID));
                }
                db.OpenConnection();
                strresult = db.cmdExecuteScalar(StrSQL, false).ToString();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                db.closeConnection();
                db.Dispose();
            }
            return strresult;
        }

        /// <summary>
        /// Uses the same length rule as GetVersionNotes to choose FILEVERSION or CONTAINER. Both
        /// the ID and the note are escaped before they go into the UPDATE text, and a failure is
        /// shown rather than thrown.
        /// </summary>
        public void UpdateVersionNotes(string FileID, string VersionNotes)
        {
            var db = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                string StrSQL = "";
                if (FileID.Length > 10)
                {
                    StrSQL = string.Format("UPDATE FILEVERSION SET VERSIONNOTE='{1}' WHERE FILEID ='{0}' ", SqlText(FileID), SqlText(VersionNotes));
                }
                else
                {
                    StrSQL = string.Format("UPDATE CONTAINER SET VERSIONNOTE='{1}' WHERE FILEID ='{0}' ", SqlText(FileID), SqlText(VersionNotes));
                }
                db.OpenConnection();
                db.cmdExecuteNonQuery(StrSQL, null, null, null, null);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                db.closeConnection();
                db.Dispose();
            }
        }

        /// <summary>
        /// Runs in a fixed order: recycle first, then delete the FILEVERSION row, then write the
        /// audit entry. If the recycle step fails, its rethrow skips both the delete and the audit
        /// entry.
        /// </summary>
        public void DeleteVersion(string VersionFileID, string verno)
        {
            var db = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                this.VersionMoveToRecycle(VersionFileID, "VERSION", clsAppSetting.ApplicationSetting.UserID);
                string strSQL;
                strSQL = string.Format("DELETE FROM FILEVERSION WHERE FILEID='{0}' ", SqlText(VersionFileID));
                db.OpenConnection();
                db.cmdExecuteNonQuery(strSQL, null, null, null, null);
                // The audit entry is filed under the first 10 characters of the version ID, and
                // verno is formatted into the resource remark. An ID shorter than 10 characters
                // makes Substring throw after the delete has already run; the error is caught and
                // shown.
                Common.AddEvent(VersionFileID.Substring(0, 10), AuditEvent.Delete, string.Format(Resources.Resource.AuditRemarks_VerDelete, verno), AuditAccess.Access, 2);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                db.closeConnection();
                db.Dispose();
            }
        }

        /// <summary>
        /// Sends the file ID, the type and the user ID to REC_VERSION_UNDOCHECKOUT. Unlike the
        /// other methods, it rethrows after displaying the error, so callers can tell that it
        /// failed.
        /// </summary>
        public void VersionMoveToRecycle(string strFileId, string type, string strUserId)
        {
            ArrayList slstParamName = new ArrayList();
            ArrayList slstParamValue = new ArrayList();
            var db = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                slstParamName.Add("FID");
                slstParamValue.Add(strFileId);
                slstParamName.Add("TYPE");
                slstParamValue.Add(type);
                slstParamName.Add("UID");
                slstParamValue.Add(strUserId);
                db.OpenConnection();
                db.storeProcedureNonQuery("REC_VERSION_UNDOCHECKOUT", slstParamName, slstParamValue);
                slstParamName.Clear();
                slstParamValue.Clear();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                // DeleteVersion depends on this rethrow so that it does not delete a row that was
                // never recycled.
                throw;
            }
            finally
            {
                db.closeConnection();
                db.Dispose();
            }
        }

        /// <summary>
        /// Calls NEWFILEVERSION with explicitly typed parameters. Five parallel lists describe the
        /// parameters, and each parameter adds exactly one entry to every list. Index i in all five
        /// lists must describe the same parameter, so keep the Add calls together and in order when
        /// you add or remove a parameter.
        /// </summary>
        public void Addversion4(string destFileid, string srcFileID, string strOpeariton, string strFile_Status)
        {
            ArrayList slstParamName = null;
            ArrayList slstParamValue = null;
            ArrayList slstParamDirection = null;
            ArrayList slstParamType = null;
            ArrayList slstParamSize = null;

            var db = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                slstParamName = new ArrayList();
                slstParamValue = new ArrayList();
                slstParamDirection = new ArrayList();
                slstParamType = new ArrayList();
                slstParamSize = new ArrayList();

                slstParamName.Add("OPERATION");
                // The operation and status are upper-cased before they are sent. A null argument
                // throws here; the error is caught and shown, and no version is created.
                slstParamValue.Add(strOpeariton.ToUpper());
                slstParamDirection.Add(System.Data.ParameterDirection.Input);
                slstParamType.Add(System.Data.SqlDbType.VarChar); slstParamSize.Add(10);

                slstParamName.Add("FILE_STATUS");
                slstParamValue.Add(strFile_Status.ToUpper());
                slstParamDirection.Add(System.Data.ParameterDirection.Input);
                slstParamType.Add(System.Data.SqlDbType.VarChar); slstParamSize.Add(10);

                slstParamName.Add("SRCFILEID");
                slstParamValue.Add(srcFileID);
                slstParamDirection.Add(System.Data.ParameterDirection.Input);
                slstParamType.Add(System.Data.SqlDbType.Char); slstParamSize.Add(15);

                slstParamName.Add("DESTFILEID");
                slstParamValue.Add(destFileid);
                slstParamDirection.Add(System.Data.ParameterDirection.Input);
                slstParamType.Add(System.Data.SqlDbType.Char); slstParamSize.Add(10);

                slstParamName.Add("CURRENTUSER");
                slstParamValue.Add(clsAppSetting.ApplicationSetting.UserID);
                slstParamDirection.Add(System.Data.ParameterDirection.Input);
                slstParamType.Add(System.Data.SqlDbType.Char); slstParamSize.Add(6);

                slstParamName.Add("SAVEASEXTNAME");
                // The name, both document fields and the hash are sent as DBNull, so the procedure
                // gets no document content from this call. The VarBinary parameters use size 0
                // here.
                slstParamValue.Add(DBNull.Value);
                slstParamDirection.Add(System.Data.ParameterDirection.Input);
                slstParamType.Add(System.Data.SqlDbType.NVarChar); slstParamSize.Add(255);

                slstParamName.Add("SAVEASDOCUMENT");
                slstParamValue.Add(DBNull.Value);
                slstParamDirection.Add(System.Data.ParameterDirection.Input);
                slstParamType.Add(System.Data.SqlDbType.VarBinary); slstParamSize.Add(0);

                slstParamName.Add("UPDATEDDOCUMENT");
                slstParamValue.Add(DBNull.Value);
                slstParamDirection.Add(System.Data.ParameterDirection.Input);
                slstParamType.Add(System.Data.SqlDbType.VarBinary); slstParamSize.Add(0);

                slstParamName.Add("HASHCODEB");
                slstParamValue.Add(DBNull.Value);
                slstParamDirection.Add(System.Data.ParameterDirection.Input);
                slstParamType.Add(System.Data.SqlDbType.Binary); slstParamSize.Add(8);

                db.OpenConnection();
                ArrayList tmbl = new ArrayList();
                // This overload of storeProcedureNonQuery also takes the direction, type and size
                // lists, plus tmbl by reference.
                db.storeProcedureNonQuery("NEWFILEVERSION", slstParamName, slstParamValue, slstParamDirection, ref tmbl, slstParamType, slstParamSize);
                slstParamName.Clear();
                slstParamValue.Clear();
                slstParamDirection.Clear();
                slstParamType.Clear();
                slstParamSize.Clear();
                tmbl.Clear();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                db.closeConnection();
                db.Dispose();
            }
        }
    }
}
