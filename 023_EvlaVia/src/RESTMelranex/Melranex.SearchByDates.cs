/*
 * Two search operations return files and folders either created within a given number of days or
 * modified within a given date range. Each checks the token, builds a SQL date condition and an
 * optional subfolder join from the LookIn path, and wraps them in INSERT…SELECT statements over
 * CONTAINER (files) and FOLDERSTRUCTURE (folders). Each statement goes, with the caller's user id,
 * to the API_ADVANCESEARCH procedure, and the returned tables are gathered into one DataSet,
 * counted and passed to FillSearchDetails. Both methods share the instance fields DB, arrResponse
 * and ResponseFormat and the parallel parameter lists arrParam, arrValue, arrType, arrDbType,
 * arrSize and arrReturn.
 */
using System;
using System.Collections;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Runtime;
using System.Data;
using System.Data.SqlTypes;
using System.Data.SqlClient;
using DBOperation;
using System.Security.Cryptography;
using System.ServiceModel.Web;
using System.ServiceModel.Activation;
using System.DirectoryServices;
namespace RESTMelranex
{
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
        #region Search
        /// <summary>
        /// Days counts back from today, and -99 switches the date filter off. LookIn is a folder
        /// path that limits the search to that folder's subtree. SearchFor chooses FILES, FOLDERS
        /// or, when null or empty, both. The result code is "0" when any row is found and "1" for a
        /// bad token, no rows or an exception.
        /// </summary>
        public SearchMembers SearchByCreatedDays(string TokenID, int Days, string LookIn = "", string SearchFor = "")
        {
            SearchMembers objResult = new SearchMembers();
            int Param_Days = -99;
            LoginDetails lg = new LoginDetails();
            try
            {
                string strResult, Param_DocWhere, Param_FldrWhere, FLDRINCFLDR, Param_LookIn, strSearchInContent, strSearchInNotes;
                DataSet DS = new DataSet();
                // The token must be cached and must resolve to login details. A rejected token
                // returns before any database connection is opened, though the finally block still
                // runs.
                if (!cacheExist(TokenID) || GetLoginDetail(TokenID) == null)
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objResult.Result = getAllResponse(arrResponse);
                    return objResult;
                }
                Param_Days = Convert.ToInt32(Days);
                Param_DocWhere = "";
                Param_FldrWhere = "";
                string Param_Through_str;
                int total_rec;
                // -99 is the only value that skips the date filter: Param_DocWhere and
                // Param_FldrWhere then hold an always-true condition.
                if (Param_Days != -99)
                {
                    // With Days = 7, TmpFrom is today minus seven days and the range runs from its
                    // midnight to 23:59:59 today, which is eight calendar days. Days = 0 covers
                    // today only. A negative Days other than -99, such as -2, puts the start after
                    // the end, so BETWEEN matches nothing.
                    DateTime TmpFrom = Convert.ToDateTime(System.DateTime.Today.AddDays(-Convert.ToInt32(Param_Days)));
                    // The date text is built by hand in year-month-dayThh:mm:ss form, and PadLeft
                    // makes month 5 into "05", so the text compares as a SQL literal. The end uses
                    // DateTime.Now while the start uses DateTime.Today.
                    string Param_From_str = TmpFrom.Year.ToString() + '-' + TmpFrom.Month.ToString().PadLeft(2, '0') + '-' + TmpFrom.Day.ToString().PadLeft(2, '0') + 'T' + "00:00:00";
                    Param_Through_str = System.DateTime.Now.Year.ToString() + '-' + System.DateTime.Now.Month.ToString().PadLeft(2, '0') + '-' + System.DateTime.Now.Day.ToString().PadLeft(2, '0') + 'T' + "23:59:59";
                    // Param_DocWhere was set to empty just above, so this branch runs whenever a
                    // day count other than -99 is given.
                    if (string.IsNullOrEmpty(Param_DocWhere))
                    {
                        Param_DocWhere = "(F.FILECREATEDDATE BETWEEN '" + Param_From_str + "' AND '" + Param_Through_str + "')";
                        Param_FldrWhere = "(F.FOLDERCREATEDATE BETWEEN '" + Param_From_str + "' AND '" + Param_Through_str + "')";
                    }

                }
                else
                {
                    Param_DocWhere = "(1=1)";
                    Param_FldrWhere = "(1=1)";
                }
                // DB is an instance field. It is opened only after validation, so the early return
                // above never leaves a connection open.
                DB = new clsSQLDBOperation(connStr);
                DB.OpenConnection();

                // The LookIn path is resolved to a folder id by DBO.IDFROMPATH, with single quotes
                // doubled inside the literal. A null LookIn is treated as an empty path.
                Param_LookIn = DB.cmdExecuteScalar("SELECT DBO.IDFROMPATH('" + (LookIn ?? "").Replace("'", "''") + "')", false).ToString();

                // An empty id or "-1" means no folder restriction, so FLDRINCFLDR adds nothing to
                // either query.
                if (string.IsNullOrEmpty(Param_LookIn) || Param_LookIn == "-1")
                {
                    FLDRINCFLDR = "";
                }
                else
                {
                    // The join keeps only rows whose FOLDERID appears in GETSUBFOLDERSID for the
                    // chosen folder. For files that is the containing folder. For folders it is
                    // the folder's own id.
                    FLDRINCFLDR = " INNER JOIN (SELECT FID FROM GETSUBFOLDERSID('" + Param_LookIn + "')) FR ON F.FOLDERID=FR.FID";
                }

                // The statement is not run here. It is passed as the STRSEARCH value to
                // API_ADVANCESEARCH, so its column list has to fit #MYTABLESEARCH as used there.
                // Deleted files, files with no folder and files with a non-empty BATCHID are left
                // out, and names are sorted without regard to case.
                strSearchInContent = "INSERT INTO #MYTABLESEARCH(FFID,FNAME,FDESC,CRDATE,ACDATE,MDDATE,SEID,ATID,FSIZE,OWNERID,CKOUT,CKNAME, NOTES,LINKTO,VERSIONS,PAGECOUNTS,FLAGIMAGE,SECTIONNAME,SECTIONID,VERSIONNOTE,ONAME,PROFID,OCR_FLAG,DOCUMENTTYPE,TOKENID,VERSIONOWNER,VOWNERNAME,LOCATION,FLGNAME,PARENTID,HASCHILD,PAGES,DOCID) " +
                "SELECT F.FILEID,F.FILENAME,F.FILEDESC,F.FILECREATEDDATE,F.FILEACCESSEDDATE,F.FILEMODIFIEDDATE, F.SECURITYID,F.AUDITID,F.FILESIZE,F.OWNERID,F.CHECKOUTBY," +
                "CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END, F.NOTES,F.LINKTO,F.VERSIONS,	F.PAGECOUNT, FM.FLAGIMAGEID, SE.SECTIONNAME, F.SECTIONID, F.VERSIONNOTE, U1.USERNAME, F.PROFID, F.OCR_FLAG,F.DOCUMENTTYPE,NULL AS TOKENID, F.VERSIONOWNER,DBO.GETUSERNAME(F.VERSIONOWNER) AS VOWNERNAME,DBO.NAMEPATH(F.FILEID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERID,NULL AS HASCHILD,F.PAGECOUNT,F.DOCID " +
                "FROM CONTAINER F " +
                "LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID " +
                "LEFT OUTER JOIN USERMASTER U1 ON F.OWNERID=U1.USERID " +
                "LEFT OUTER JOIN FLAGMASTER FM ON FM.FLAGID=F.FLAGID " +
                "LEFT OUTER JOIN SECTION SE ON F.SECTIONID=SE.SECTIONID" +
                FLDRINCFLDR + " WHERE FILEDELETEFLAG <>'Y' AND F.FOLDERID IS NOT NULL AND (F.BATCHID IS NULL OR F.BATCHID ='') AND " +
                Param_DocWhere + " ORDER BY UPPER(F.FILENAME)"; //---------Contents Insertion FINISH---------


                // For folders, FOLDERHEADER fills PARENTID, and rows with a null FOLDERHEADER are
                // excluded. Columns that only files have are filled with NULL, and FILESIZE maps
                // to NULL as well.
                strSearchInNotes = "INSERT INTO #MYTABLESEARCH(FFID,FNAME,FDESC,CRDATE,ACDATE,MDDATE,SEID,PFID,ATID,FSIZE,OWNERID,CKOUT, CKNAME,FLAGIMAGE,SECTIONNAME,SECTIONID,ICONID,NOTES,ONAME,PROFID,TOKENID,VERSIONOWNER,VOWNERNAME,LOCATION,FLGNAME,PARENTID,HASCHILD,PAGES,DOCID) " +
                           " SELECT  F.FOLDERID,F.FOLDERNAME,F.FOLDERDESC,F.FOLDERCREATEDATE,F.FOLDERACCESSEDDATE, F.FOLDERMODIFIEDDATE,F.SECURITYID,F.PROFILEID,F.AUDITID,NULL,F.OWNERID,F.CHECKOUTBY, CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END, FM.FLAGIMAGEID, SE.SECTIONNAME, F.SECTIONID, ICONID, F.NOTES, U1.USERNAME,F.PROFID,NULL AS TOKENID, NULL AS VERSIONOWNER,NULL AS VOWNERNAME,DBO.NAMEPATH(F.FOLDERID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERHEADER,F.HASCHILD,NULL AS PAGES,F.DOCID FROM FOLDERSTRUCTURE F " +
                            " LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID " +
                            "LEFT OUTER JOIN USERMASTER U1 ON F.OWNERID=U1.USERID " +
                            "LEFT OUTER JOIN FLAGMASTER FM ON FM.FLAGID=F.FLAGID " +
                            "LEFT OUTER JOIN SECTION SE ON F.SECTIONID=SE.SECTIONID" +
                            FLDRINCFLDR + " WHERE (F.FOLDERDELETEFLAG<>'Y' AND F.FOLDERHEADER IS NOT NULL) AND (" + Param_FldrWhere + ")  ORDER BY UPPER(F.FOLDERNAME)"; //--------Foldernotes Insertion FINISH-----------
                // The SearchFor comparison ignores case. Any value other than FILES or FOLDERS
                // makes no procedure call, so DS stays empty and the blank-data response is
                // returned.
                if (string.IsNullOrEmpty(SearchFor))
                {

                    // Each index across the parallel lists describes one procedure parameter: its
                    // name, value, type code, SQL type and size. Only arrParam and arrValue are
                    // handed to storeProcedureDataTable.
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(strSearchInContent);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(strSearchInContent.Length);
                    arrParam.Add("UID");
                    // The token was validated on entry. If the lookup returns null at this point,
                    // the fixed id UR0001 is sent as UID instead.
                    lg = GetLoginDetail(TokenID);
                    if (lg == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(lg.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    // UID is declared as a six-character Char parameter.
                    arrSize.Add(6);
                    DataTable users = new DataTable("FILES");
                    users = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue);
                    // In the both-kinds case, the file table is added to DS first and the folder
                    // table second.
                    DS.Tables.Add(users);


                    // The shared lists are replaced so that the folder call carries only its own
                    // STRSEARCH and UID. Without this, it would receive both pairs.
                    arrParam = new ArrayList();
                    arrValue = new ArrayList();
                    arrType = new ArrayList();
                    arrReturn = new ArrayList();
                    arrDbType = new ArrayList();
                    arrSize = new ArrayList();

                    arrParam.Add("STRSEARCH");
                    arrValue.Add(strSearchInNotes);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(strSearchInContent.Length);
                    arrParam.Add("UID");
                    lg = GetLoginDetail(TokenID);
                    if (lg == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(lg.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);
                    DataTable users1 = new DataTable("FOLDER");
                    users1 = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue);
                    DS.Tables.Add(users1);
                }
                else if (SearchFor.ToUpper() == "FILES")
                {
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(strSearchInContent);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(strSearchInContent.Length);
                    arrParam.Add("UID");
                    lg = GetLoginDetail(TokenID);
                    if (lg == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(lg.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);
                    DataTable users = new DataTable("FILES");
                    users = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue);
                    DS.Tables.Add(users);


                }
                else if (SearchFor.ToUpper() == "FOLDERS")
                {
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(strSearchInNotes);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(strSearchInContent.Length);
                    arrParam.Add("UID");
                    lg = GetLoginDetail(TokenID);
                    if (lg == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(lg.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);
                    DataTable users = new DataTable("FOLDER");
                    users = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue);
                    DS.Tables.Add(users);
                }
                // The connection is closed here on the success path. An exception thrown earlier
                // goes to the catch block, which closes it.
                DB.closeConnection();
                // Rows are summed over every table in DS. One file plus zero folders still counts
                // as a success.
                total_rec = 0;
                for (int I = 0; I < DS.Tables.Count; I++)
                {
                    total_rec = total_rec + DS.Tables[I].Rows.Count;
                }
                if (total_rec > 0)
                {
                    // The user id from GetUserID is passed to FillSearchDetails together with the
                    // gathered tables.
                    strResult = GetUserID(TokenID);
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objResult.Result = getAllResponse(arrResponse);
                    objResult.Detail = FillSearchDetails(DS, strResult);
                }
                else
                {
                    // No rows is reported with the failure code "1" and the blank-data message,
                    // and no Detail is set.
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    objResult.Result = getAllResponse(arrResponse);
                }
                return objResult;
            }
            catch (Exception ex)
            {
                // Any exception, whether from token lookup, SQL or conversion, becomes code "1"
                // with the exception message appended to the common text.
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objResult.Result = getAllResponse(arrResponse);
                // Closing is wrapped in its own try so that a failure while closing cannot replace
                // the response already built.
                try { if (DB != null) DB.closeConnection(); } catch { }
                return objResult;
            }
            finally
            {
                // The finally block runs on every exit, including the early token rejection, so
                // the output format always follows the Format query parameter through
                // getReturnResponse.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// From and Through are required date strings in year/month/day order. The match is on
        /// FILEMODIFIEDDATE and FOLDERMODIFIEDDATE, including the whole Through day. LookIn and
        /// SearchFor behave as in SearchByCreatedDays.
        /// </summary>
        public SearchMembers SearchByModifiedDates(string TokenID, string From, string Through, string LookIn = "", string SearchFor = "")
        {
            SearchMembers objResult = new SearchMembers();
            string Param_From_str = null;
            string Param_Through_str = null;
            LoginDetails lg = new LoginDetails();
            try
            {
                string strResult, Param_DocWhere, Param_FldrWhere, FLDRINCFLDR, strSearchInContent, strSearchInNotes;
                DataSet DS = new DataSet();

                //-----------CheckToken----------------
                if (!cacheExist(TokenID) || GetLoginDetail(TokenID) == null)
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objResult.Result = getAllResponse(arrResponse);
                    return objResult;
                }
                //----------CheckFrom Date--------------:
                if (string.IsNullOrEmpty(From))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid or no From date specified");
                    objResult.Result = getAllResponse(arrResponse);
                    return objResult;
                }
                //-----------CheckThrough Date----------------
                if (string.IsNullOrEmpty(Through))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid or no Through date specified");
                    objResult.Result = getAllResponse(arrResponse);
                    return objResult;
                }
                // From is split on '/' and needs at least three parts, with year, month and day in
                // that order. Only the text before the first space of the year part is used. Too
                // few parts or non-numeric text throws, and the catch block reports it as code
                // "1".
                string[] FromDate = From.ToString().Split('/');
                // The DateTime constructor also rejects impossible values, such as month 13 or day
                // 32, by throwing.
                DateTime TmpFrom = new DateTime(Convert.ToInt32(FromDate[0].Split(' ')[0]), Convert.ToInt32(FromDate[1]), Convert.ToInt32(FromDate[2]), 00, 00, 00);
                // PadLeft turns month 3 into "03", giving a fixed-width literal that starts at
                // 00:00:00.
                Param_From_str = TmpFrom.Year.ToString() + '-' + TmpFrom.Month.ToString().PadLeft(2, '0') + '-' + TmpFrom.Day.ToString().PadLeft(2, '0') + 'T' + "00:00:00";
                string[] ThroughDate = Through.ToString().Split('/');
                // Through is fixed at 23:59:59 so that rows modified any time on the last day
                // still match.
                DateTime TmpThrough = new DateTime(Convert.ToInt32(ThroughDate[0].Split(' ')[0]), Convert.ToInt32(ThroughDate[1]), Convert.ToInt32(ThroughDate[2]), 23, 59, 59);
                Param_Through_str = TmpThrough.Year.ToString() + '-' + TmpThrough.Month.ToString().PadLeft(2, '0') + '-' + TmpThrough.Day.ToString().PadLeft(2, '0') + 'T' + "23:59:59";
                // BETWEEN includes both ends. A From later than Through matches nothing and ends
                // in the blank-data response.
                Param_DocWhere = "(F.FILEMODIFIEDDATE  BETWEEN '" + Param_From_str + "' AND '" + Param_Through_str + "')";
                Param_FldrWhere = "(F.FOLDERMODIFIEDDATE BETWEEN '" + Param_From_str + "' AND '" + Param_Through_str + "')";

                DB = new clsSQLDBOperation(connStr);
                DB.OpenConnection();


                //------------Find LookIn...
                string Param_LookIn_id = DB.cmdExecuteScalar("SELECT DBO.IDFROMPATH('" + (LookIn ?? "").Replace("'", "''") + "')", false).ToString();
                // As in the created-date search, an empty id or "-1" leaves out the subfolder join
                // and searches every folder.
                if (string.IsNullOrEmpty(Param_LookIn_id) || Param_LookIn_id == "-1")
                {
                    FLDRINCFLDR = "";
                }
                else
                {
                    FLDRINCFLDR = " INNER JOIN (SELECT FID FROM GETSUBFOLDERSID('" + Param_LookIn_id + "')) FR ON F.FOLDERID=FR.FID";
                }


                //------------strSearchInContent...

                strSearchInContent = "INSERT INTO #MYTABLESEARCH(FFID,FNAME,FDESC,CRDATE,ACDATE,MDDATE,SEID,ATID,FSIZE,OWNERID,CKOUT,CKNAME, NOTES,LINKTO,VERSIONS,PAGECOUNTS,FLAGIMAGE,SECTIONNAME,SECTIONID,VERSIONNOTE,ONAME,PROFID,OCR_FLAG,DOCUMENTTYPE,TOKENID,VERSIONOWNER,VOWNERNAME,LOCATION,FLGNAME,PARENTID,HASCHILD,PAGES,DOCID) " +
                "SELECT F.FILEID,F.FILENAME,F.FILEDESC,F.FILECREATEDDATE,F.FILEACCESSEDDATE,F.FILEMODIFIEDDATE, F.SECURITYID,F.AUDITID,F.FILESIZE,F.OWNERID,F.CHECKOUTBY," +
                "CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END, F.NOTES,F.LINKTO,F.VERSIONS,	F.PAGECOUNT, FM.FLAGIMAGEID, SE.SECTIONNAME, F.SECTIONID, F.VERSIONNOTE, U1.USERNAME, F.PROFID, F.OCR_FLAG,F.DOCUMENTTYPE,NULL AS TOKENID , F.VERSIONOWNER,DBO.GETUSERNAME(F.VERSIONOWNER) AS VOWNERNAME,DBO.NAMEPATH(F.FILEID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERID,NULL AS HASCHILD,F.PAGECOUNT,F.DOCID " +
                "FROM CONTAINER F " +
                "LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID " +
                "LEFT OUTER JOIN USERMASTER U1 ON F.OWNERID=U1.USERID " +
                "LEFT OUTER JOIN FLAGMASTER FM ON FM.FLAGID=F.FLAGID " +
                "LEFT OUTER JOIN SECTION SE ON F.SECTIONID=SE.SECTIONID" +
                FLDRINCFLDR + " WHERE FILEDELETEFLAG <>'Y' AND F.FOLDERID IS NOT NULL AND (F.BATCHID IS NULL OR F.BATCHID ='') AND " +
                Param_DocWhere + " ORDER BY UPPER(F.FILENAME)"; //---------Contents Insertion FINISH---------

                //------------strSearchInNotes...

                strSearchInNotes = "INSERT INTO #MYTABLESEARCH(FFID,FNAME,FDESC,CRDATE,ACDATE,MDDATE,SEID,PFID,ATID,FSIZE,OWNERID,CKOUT, CKNAME,FLAGIMAGE,SECTIONNAME,SECTIONID,ICONID,NOTES,ONAME,PROFID,TOKENID,VERSIONOWNER,VOWNERNAME,LOCATION,FLGNAME,PARENTID,HASCHILD,PAGES,DOCID) " +
                                   " SELECT  F.FOLDERID,F.FOLDERNAME,F.FOLDERDESC,F.FOLDERCREATEDATE,F.FOLDERACCESSEDDATE, F.FOLDERMODIFIEDDATE,F.SECURITYID,F.PROFILEID,F.AUDITID,NULL,F.OWNERID,F.CHECKOUTBY, CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END, FM.FLAGIMAGEID, SE.SECTIONNAME, F.SECTIONID, ICONID, F.NOTES, U1.USERNAME,F.PROFID,NULL AS TOKENID , NULL AS VERSIONOWNER,NULL AS VOWNERNAME,DBO.NAMEPATH(F.FOLDERID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERHEADER,F.HASCHILD,NULL AS PAGES,F.DOCID FROM FOLDERSTRUCTURE F " +
                                   " LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID " +
                                    "LEFT OUTER JOIN USERMASTER U1 ON F.OWNERID=U1.USERID " +
                                    "LEFT OUTER JOIN FLAGMASTER FM ON FM.FLAGID=F.FLAGID " +
                                    "LEFT OUTER JOIN SECTION SE ON F.SECTIONID=SE.SECTIONID" +
                                    FLDRINCFLDR + " WHERE (F.FOLDERDELETEFLAG<>'Y' AND F.FOLDERHEADER IS NOT NULL) AND (" + Param_FldrWhere + ")  ORDER BY UPPER(F.FOLDERNAME)"; //--------Foldernotes Insertion FINISH-----------
                // SearchFor picks the calls exactly as in SearchByCreatedDays: empty runs both,
                // FILES or FOLDERS runs one, and any other value runs none.
                if (string.IsNullOrEmpty(SearchFor))
                {

                    arrParam.Add("STRSEARCH");
                    arrValue.Add(strSearchInContent);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(strSearchInContent.Length);
                    arrParam.Add("UID");
                    // If login details cannot be read at this point, the fixed id UR0001 stands in
                    // as UID.
                    lg = GetLoginDetail(TokenID);
                    if (lg == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(lg.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);
                    DataTable users = new DataTable("FILES");
                    users = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue);
                    DS.Tables.Add(users);


                    // Fresh lists keep the file parameters out of the folder call, which must
                    // carry just one STRSEARCH and one UID.
                    arrParam = new ArrayList();
                    arrValue = new ArrayList();
                    arrType = new ArrayList();
                    arrReturn = new ArrayList();
                    arrDbType = new ArrayList();
                    arrSize = new ArrayList();

                    arrParam.Add("STRSEARCH");
                    arrValue.Add(strSearchInNotes);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(strSearchInContent.Length);
                    arrParam.Add("UID");
                    lg = GetLoginDetail(TokenID);
                    if (lg == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(lg.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);
                    DataTable users1 = new DataTable("FOLDER");
                    users1 = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue);
                    // DS now holds the file table first and the folder table second.
                    DS.Tables.Add(users1);
                }
                else if (SearchFor.ToUpper() == "FILES")
                {
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(strSearchInContent);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(strSearchInContent.Length);
                    arrParam.Add("UID");
                    lg = GetLoginDetail(TokenID);
                    if (lg == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(lg.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);
                    DataTable users = new DataTable("FILES");
                    users = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue);
                    DS.Tables.Add(users);


                }
                else if (SearchFor.ToUpper() == "FOLDERS")
                {
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(strSearchInNotes);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(strSearchInContent.Length);
                    arrParam.Add("UID");
                    lg = GetLoginDetail(TokenID);
                    if (lg == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(lg.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);
                    DataTable users = new DataTable("FOLDER");
                    users = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue);
                    DS.Tables.Add(users);
                }
                // The connection closes here on success. The catch block closes it after a
                // failure.
                DB.closeConnection();
                // A total above zero in any table makes the call successful.
                int total_rec = 0;
                for (int I = 0; I < DS.Tables.Count; I++)
                {
                    total_rec = total_rec + DS.Tables[I].Rows.Count;
                }
                if (total_rec > 0)
                {
                    // The user id from GetUserID goes to FillSearchDetails together with the
                    // collected tables.
                    strResult = GetUserID(TokenID);
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objResult.Result = getAllResponse(arrResponse);
                    objResult.Detail = FillSearchDetails(DS, strResult);
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    objResult.Result = getAllResponse(arrResponse);
                }
                return objResult;
            }
            catch (Exception ex)
            {
                // Parsing and database errors both end here with code "1" and the exception
                // message.
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objResult.Result = getAllResponse(arrResponse);
                // Errors while closing are ignored so that the error response above is still
                // returned.
                try { if (DB != null) DB.closeConnection(); } catch { }
                return objResult;
            }
            finally
            {
                // The response format is set on every exit, including the validation returns, from
                // the Format query parameter.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
        #endregion

    }
}
