/*
 * Serves file downloads and file or folder deletions for callers holding a cached token.
 * DownloadFile checks the token, asks FileFolderExist whether the ID is known, checks read rights,
 * then loads the stored bytes through FileDetails and labels them with GetMimeType. Delete runs
 * the token, existence, cabinet (IsDrawer) and delete-right checks in that order before calling a
 * stored procedure chosen by the ID prefix. Each helper assigns the shared DB field, opens it and
 * closes and disposes it in its finally block before the next step creates its own.
 */
using System;
using System.Collections;
using System.Data.SqlClient;
using System.Data;
using System.ServiceModel;
using System.ServiceModel.Web;
using System.IO;

namespace RESTMelranex
{
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete,IFillWorkFlow,IProfile_extended,IProfile_mappings
    {
        #region "Function"
        /// <summary>
        /// Returns the row holding DOCUMENT, FILENAME and VERSIONS for an ID, or null when the
        /// connection or query throws; the finally block closes and disposes DB on every path,
        /// including the returns inside try.
        /// </summary>
        protected DataTable FileDetails(string FileID)
        {
            try
            {
                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();

                // An ID of exactly 15 characters is read from FILEVERSION, joined to CONTAINER on
                // its first 10 characters, with SAVEASEXTNAME aliased to FILENAME so both branches
                // expose the column names DownloadFile reads.
                if (FileID.Length == 15)
                {
                    return DB.cmdDataTable("SELECT F.DOCUMENT , F.SAVEASEXTNAME FILENAME,F.VERSION VERSIONS FROM FILEVERSION F, CONTAINER C WHERE SUBSTRING(F.FILEID,1,10)=C.FILEID AND F.FILEID='" + FileID.Substring(0, 15).Replace("'", "''") + "'");
                }
                else
                {
                    // Single quotes are doubled so the ID stays inside its SQL string literal,
                    // e.g. O'Neil becomes O''Neil.
                    string safeFileID = FileID.Replace("'", "''");
                    // The subquery follows a link: when the CONTAINER row's LINKTO is null or only
                    // blanks the requested ID is used, otherwise LINKTO is, so a row X with LINKTO
                    // Y returns Y's document, and only if that row has FILEDELETEFLAG 'N'.
                    return DB.cmdDataTable("SELECT FILENAME,DOCUMENT,VERSIONS FROM CONTAINER WHERE FILEDELETEFLAG='N' AND FILEID = (SELECT CASE WHEN LINKTO IS NULL THEN '" +
                                        safeFileID + "' WHEN RTRIM(LTRIM(LINKTO)) = '' THEN  '" + safeFileID + "'" +
                                        "   WHEN LINKTO IS NOT NULL THEN LINKTO END FROM CONTAINER WHERE FILEID='" + safeFileID + "')");
                }
            }
            catch (Exception)
            {
                return null;
            }
            finally { DB.closeConnection(); DB.Dispose(); }
        }
        /// <summary>
        /// Looks up the lowercased extension as a key under the registry's classes root and returns
        /// its Content Type value, falling back to application/unknown when the key or value is
        /// absent; for Report.PDF the key .pdf is read.
        /// </summary>
        public string GetMimeType(string FileName)
        {
            string mimeType = "application/unknown";

            string ext = System.IO.Path.GetExtension(FileName).ToLower();
            using (Microsoft.Win32.RegistryKey regKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(ext))
            {
                if (regKey != null && regKey.GetValue("Content Type") != null)
                {
                    mimeType = regKey.GetValue("Content Type").ToString();
                }
            }
            return mimeType;
        }
        /// <summary>
        /// Callers compare the result with T and F; a null or empty ID returns F before any
        /// connection is made, and any exception also yields F.
        /// </summary>
        public string FileFolderExist(string ID)
        {
            if (string.IsNullOrEmpty(ID))
            {
                return "F";
            }
            try
            {
                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();
                return DB.cmdExecuteScalar("SELECT DBO.ISFILEFOLDEREXIST('" + ID.Replace("'", "''") + "')", false).ToString();
            }
            catch (Exception)
            {
                return "F";
            }
            finally { DB.closeConnection(); DB.Dispose(); }
        }
        /// <summary>
        /// Failed token or read-right checks set status 403 and return a null body; an ID not
        /// reported as T, or one with no row, returns null without changing the status.
        /// </summary>
        public Stream DownloadFile(string TokenID, string FileID)
        {
            Upload oUpload = new Upload();
            try
            {
                //Token Validate
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    oUpload.Result = getAllResponse(arrResponse);
                    System.ServiceModel.Web.WebOperationContext.Current.OutgoingResponse.StatusCode = System.Net.HttpStatusCode.Forbidden;
                    return null;
                }
                if (FileFolderExist(FileID) == "T")
                {
                    string userId = GetUserID(TokenID);
                    if (!(EvlaVia.Common.APIFileFolderRight(FileID, EvlaVia.RIGHT.READ, userId)))
                    {
                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add(common_security_msg);
                        oUpload.Result = getAllResponse(arrResponse);
                        System.ServiceModel.Web.WebOperationContext.Current.OutgoingResponse.StatusCode = System.Net.HttpStatusCode.Forbidden;
                        return null;
                    }

                    // When FileDetails returns null after an error, the Rows access throws and the
                    // outer catch answers with status 500.
                    DataTable dt = FileDetails(FileID);
                    if (dt.Rows.Count > 0)
                    {
                        System.ServiceModel.Web.WebOperationContext.Current.OutgoingResponse.ContentType = GetMimeType(dt.Rows[0]["FILENAME"].ToString());


                        Stream stream = new MemoryStream((byte[])dt.Rows[0]["DOCUMENT"]);
                        // Content-Length is the blob size, and the loop copies the in-memory
                        // stream into buffer until Read returns 0, so a 5000-byte blob yields a
                        // 5000-byte body.
                        int dataLengthToRead = (int)stream.Length;
                        System.ServiceModel.Web.WebOperationContext.Current.OutgoingResponse.ContentLength = dataLengthToRead;
                        byte[] buffer = new byte[dataLengthToRead];
                        int bytesRead = 0;
                        int bytesReadAtOneIteration = 0;
                        do
                        {
                            bytesReadAtOneIteration = stream.Read(buffer, bytesRead,
                                                dataLengthToRead - bytesRead);
                            bytesRead += bytesReadAtOneIteration;
                        }
                        while (bytesReadAtOneIteration > 0);
                        stream.Close();

                        // The view is written to the audit log and the user's recent list before
                        // the body is returned.
                        EvlaVia.Common.APIAddEvent(FileID, EvlaVia.AuditEvent.Viewed, "", EvlaVia.AuditAccess.Access, 2, userId);
                        EvlaVia.Common.APIUpdateRecentAccessed(FileID, userId);
                        try
                        {
                            // The attachment name is the stored name after RemoveSpecialChars with
                            // commas and apostrophes stripped, e.g. a,b'c.txt becomes abc.txt; a
                            // failure here is swallowed so the file still goes out without a
                            // Content-Disposition header.
                            String FileName = GalbeRio.ModMain.RemoveSpecialChars(dt.Rows[0]["FILENAME"].ToString());
                            FileName = FileName.Replace(",", "");
                            FileName = FileName.Replace("'", "");
                            System.Web.HttpContext.Current.Response.AddHeader("Content-Disposition", "attachment; filename=" + FileName);
                        }
                        catch (Exception)
                        { }

                        // A new stream over buffer is returned because the one read above is
                        // already closed.
                        return new MemoryStream(buffer);
                    }
                    return null;
                }
                return null;
            }
            catch (Exception)
            {
                System.ServiceModel.Web.WebOperationContext.Current.OutgoingResponse.StatusCode = System.Net.HttpStatusCode.InternalServerError;
                return null;
            }
        }

        #endregion
        #region "Methods"
        /// <summary>
        /// Reports the outcome in Remove.Result as code 0, or code 1 with a message; exceptions
        /// become a code-1 result with the exception text appended, and the finally block applies
        /// the Format query parameter to the response on every path.
        /// </summary>
        public Remove Delete(clsSetMethod objDelete)
        {
            Remove oUpload = new Remove();
            try
            {
                //Token Validate
                if (!cacheExist(objDelete.TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    oUpload.Result = getAllResponse(arrResponse);
                    return oUpload;
                }
                //check the FID/FID whether file/folder
                if (FileFolderExist(objDelete.FFID) == "F")
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No such File/Folder exists or blank FFID passed");
                    oUpload.Result = getAllResponse(arrResponse);
                    return oUpload;
                }
                // The cabinet check runs only for FD-prefixed IDs, and IsDrawer disposes its own
                // DB before the delete procedure creates another.
                if (objDelete.FFID.StartsWith("FD") && IsDrawer(objDelete.FFID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Cabinets cannot be deleted using APIs");
                    oUpload.Result = getAllResponse(arrResponse);
                    return oUpload;
                }
                #region UserId
                string userId = GetUserID(objDelete.TokenID);
                #endregion
                if (!(EvlaVia.Common.APIFileFolderRight(objDelete.FFID, EvlaVia.RIGHT.OVERWRITEANDDELETE, userId)))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(common_security_msg);
                    oUpload.Result = getAllResponse(arrResponse);
                    return oUpload;
                }
                // These five lists are parallel: index i of each describes the same procedure
                // parameter, so entries must be added to all of them in the same order.
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrType = new ArrayList();
                arrReturn = new ArrayList();
                arrDbType = new ArrayList();
                arrSize = new ArrayList();
                // FL-prefixed IDs go to DELETESINGLEFILE with a 10-character file ID and a
                // 6-character user ID; this branch reads no return value.
                if (objDelete.FFID.StartsWith("FL"))
                {
                    arrParam.Add("FILEID");
                    arrValue.Add(objDelete.FFID);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(10);

                    arrParam.Add("USERID");
                    arrValue.Add(userId);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);

                    DB = new DBOperation.clsSQLDBOperation(connStr);
                    try
                    {
                        DB.OpenConnection();
                        DB.storeProcedureNonQuery("DELETESINGLEFILE", arrParam, arrValue, arrType, ref arrReturn, arrDbType, arrSize);
                    }
                    finally { DB.closeConnection(); DB.Dispose(); }
                }
                else if (objDelete.FFID.StartsWith("FD"))
                {
                    // FD-prefixed IDs go to DELETEFILEFOLDER, whose ISRIGHT entry is the only one
                    // of type 2, starts as DBNull and comes back in arrReturn[0].
                    arrParam.Add("FILEFOLDERID");
                    arrValue.Add(objDelete.FFID);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(10);

                    arrParam.Add("UID");
                    arrValue.Add(userId);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);

                    arrParam.Add("ISRIGHT");
                    arrValue.Add(DBNull.Value);
                    arrType.Add(2);
                    arrDbType.Add(SqlDbType.Bit);
                    arrSize.Add(6);

                    DB = new DBOperation.clsSQLDBOperation(connStr);
                    try
                    {
                        DB.OpenConnection();
                        DB.storeProcedureNonQuery("DELETEFILEFOLDER", arrParam, arrValue, arrType, ref arrReturn, arrDbType, arrSize);
                    }
                    finally { DB.closeConnection(); DB.Dispose(); }
                    // A false ISRIGHT makes the method return code 1 with the W6 resource text
                    // instead of success.
                    if (Convert.ToBoolean(arrReturn[0]) == false)
                    {
                        string NorigthtMessageDelete = Resources.messages.W6;

                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add(NorigthtMessageDelete.ToString());
                        oUpload.Result = getAllResponse(arrResponse);
                        return oUpload;
                    }
                }
                // An ID with neither prefix skips both branches and still reaches this success
                // response.
                arrParam.Clear();
                arrValue.Clear();
                arrType.Clear();
                arrReturn.Clear();
                arrDbType.Clear();
                arrSize.Clear();

                arrResponse = new ArrayList();
                arrResponse.Add("0");
                arrResponse.Add(common_success_msg);
                oUpload.Result = getAllResponse(arrResponse);
                return oUpload;
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                oUpload.Result = getAllResponse(arrResponse);
                return oUpload;
            }
            finally { ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"]; WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat); }
        }
        /// <summary>
        /// IDs starting with DR are true without a query; otherwise the ISDRAWER database function
        /// decides, and any exception, including Substring on an ID shorter than two characters,
        /// yields false.
        /// </summary>
        public bool IsDrawer(string FID)
        {
            try
            {
                if (FID.Substring(0, 2) == "DR")///checking first two character of ID 
                {
                    return true;
                }
                else//if not starting with DR check from DB
                {
                    DB = new DBOperation.clsSQLDBOperation(connStr);
                    DB.OpenConnection();
                    if (Convert.ToBoolean(DB.cmdExecuteScalar("SELECT DBO.ISDRAWER('" + FID.Replace("'", "''") + "')", false)) == true)
                    {
                        return true;
                    }
                    return false;
                }
            }
            catch (Exception)
            {
                return false;
            }
            finally { DB.closeConnection(); DB.Dispose(); }
        }
        #endregion
    }
}
