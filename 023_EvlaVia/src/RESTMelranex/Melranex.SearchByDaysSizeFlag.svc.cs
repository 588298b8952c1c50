/*
 * Serves three advanced searches over stored files and folders: by how recently they were
 * modified, by file size, and by flag name. Each method first checks the token with cacheExist,
 * then builds a WHERE condition from its inputs. It resolves the optional LookIn path to a folder
 * id with DBO.IDFROMPATH and composes full INSERT INTO #MYTABLESEARCH statements, which are passed
 * as text, with the caller's user id, to the API_ADVANCESEARCH stored procedure. The returned
 * tables are gathered in one DataSet: a nonzero total row count gives result code "0" and details
 * from FillSearchDetails, and otherwise the code is "1". The class fields DB and the arr* lists
 * carry state between these steps, and every exit passes through a finally block that sets the
 * response format.
 */
using System;
using System.Data;
using System.ServiceModel.Web;
using System.Collections;
using DBOperation;

namespace RESTMelranex
{
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch,
        IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {

        #region Advance_Search
        /// <summary>
        /// Returns files, folders or both whose modified date falls between midnight Days days
        /// before today and 23:59:59 today; Days = -99 drops the date filter. LookIn narrows the
        /// search by folder, and SearchFor picks which kinds are searched.
        /// </summary>
        public SearchMembers SearchByModifiedDays(string TokenID, int Days, string LookIn = "", string SearchFor = "")
        {
            SearchMembers res = new SearchMembers();
            // nDays starts at the no-filter value -99, but it is always overwritten from Days
            // before it is read.
            int nDays = -99;
            LoginDetails ld = new LoginDetails();
            try
            {
                string strSQLFile, strSQLFolder, strFolderQry;
                string strContent, strContentFolder, strContentFile;
                string _UserID;
                DataTable dtSearch;
                DataSet dsSearchData = new DataSet();
                // The token is checked before any connection is opened, so an unknown token
                // returns code "1" with InvalidTokenResponse without touching the database; the
                // finally block still runs on this return.
                if ((!cacheExist(TokenID)))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    // The response list holds the result code first and the message second.
                    // getAllResponse turns it into res.Result, and Detail is left unassigned.
                    res.Result = getAllResponse(arrResponse);
                    return res;
                }
                nDays = Convert.ToInt32(Days);
                strSQLFile = "";
                strSQLFolder = "";
                // The date range is built only when Days is not -99. With -99, strSQLFile and
                // strSQLFolder hold an always-true condition, so no date filter applies.
                if ((nDays != -99))
                {
                    // A positive Days moves the start back: Days = 7 starts seven days before
                    // today, and Days = 0 covers only today. A negative Days puts the start after
                    // today, so BETWEEN matches no rows.
                    DateTime dtt = Convert.ToDateTime(DateTime.Today.AddDays(-Convert.ToInt32(nDays)));

                    // The start is written as year, zero-padded month and zero-padded day joined
                    // by dashes, followed by T00:00:00.
                    string strFromDate = dtt.Year.ToString() + "-" + dtt.Month.ToString().PadLeft(2, '0') + "-" + dtt.Day.ToString().PadLeft(2, '0') + "T00:00:00";

                    // The end takes only the date part of DateTime.Now and fixes the time at
                    // 23:59:59 so all of today is included; BETWEEN is inclusive at both ends.
                    string strToDate = DateTime.Now.Year.ToString() + "-" + DateTime.Now.Month.ToString().PadLeft(2, '0') + "-" + DateTime.Now.Day.ToString().PadLeft(2, '0') + "T23:59:59";

                    // strSQLFile was set to an empty string just above, so this test always passes
                    // and both conditions are set together.
                    if (string.IsNullOrEmpty(strSQLFile))
                    {
                        strSQLFile = "(F.FILEMODIFIEDDATE BETWEEN '" + strFromDate + "' AND '" + strToDate + "')";
                        strSQLFolder = "(F.FOLDERMODIFIEDDATE BETWEEN '" + strFromDate + "' AND '" + strToDate + "')";
                    }
                }
                else
                {
                    strSQLFile = "(1=1)";
                    strSQLFolder = "(1=1)";
                }
                // The connection opened here serves the path lookup and every procedure call
                // below, and it is closed after the last of them.
                DB = new clsSQLDBOperation(connStr);
                DB.OpenConnection();
                // Single quotes in LookIn are doubled so the path stays one SQL string literal,
                // and a null LookIn is treated as empty. The scalar result is read as text, so
                // "-1" and an empty value are compared as strings.
                string strid = DB.cmdExecuteScalar("SELECT DBO.IDFROMPATH('" + (LookIn ?? "").Replace("'", "''") + "')", false).ToString();
                // An empty result or "-1" from the lookup means no folder restriction, so the
                // search covers all folders.
                if ((string.IsNullOrEmpty(strid) || strid == "-1"))
                {
                    strFolderQry = "";
                }
                else
                {
                    // Otherwise the join keeps only rows whose FOLDERID appears in the FID set
                    // that GETSUBFOLDERSID returns for the resolved id; as an INNER JOIN, it drops
                    // every row outside that set.
                    strFolderQry = " INNER JOIN (SELECT FID FROM GETSUBFOLDERSID('" + strid + "')) FR ON F.FOLDERID=FR.FID";
                }
                // The file statement reads CONTAINER and excludes rows marked deleted with 'Y',
                // rows without a folder and rows with a nonempty BATCHID. Because <> is never true
                // against NULL, a row whose FILEDELETEFLAG is NULL is excluded too. Checked-out
                // user and owner names come from two separate joins to USERMASTER, and the INSERT
                // column list must stay in step with the SELECT list.
                strContentFile = "INSERT INTO #MYTABLESEARCH(FFID,FNAME,FDESC,CRDATE,ACDATE,MDDATE,SEID,ATID,FSIZE,OWNERID,CKOUT,CKNAME," +
                    " NOTES,LINKTO,VERSIONS,PAGECOUNTS,FLAGIMAGE,SECTIONNAME,SECTIONID,VERSIONNOTE,ONAME,PROFID,OCR_FLAG,DOCUMENTTYPE,TOKENID,VERSIONOWNER,VOWNERNAME,LOCATION,FLGNAME,PARENTID,HASCHILD,PAGES,DOCID) SELECT " +
                    " F.FILEID,F.FILENAME,F.FILEDESC,F.FILECREATEDDATE,F.FILEACCESSEDDATE,F.FILEMODIFIEDDATE, " +
                    " F.SECURITYID,F.AUDITID,F.FILESIZE,F.OWNERID,F.CHECKOUTBY,CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END, " +
                    " F.NOTES,F.LINKTO,F.VERSIONS,	F.PAGECOUNT, FM.FLAGIMAGEID, SE.SECTIONNAME, F.SECTIONID, F.VERSIONNOTE, U1.USERNAME, F.PROFID, F.OCR_FLAG,F.DOCUMENTTYPE,NULL AS TOKENID , F.VERSIONOWNER,DBO.GETUSERNAME(F.VERSIONOWNER) AS VOWNERNAME,DBO.NAMEPATH(F.FILEID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERID,NULL AS HASCHILD,F.PAGECOUNT,F.DOCID FROM CONTAINER F LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID " +
                    " LEFT OUTER JOIN USERMASTER U1 ON F.OWNERID=U1.USERID LEFT OUTER JOIN FLAGMASTER FM ON FM.FLAGID=F.FLAGID " +
                    " LEFT OUTER JOIN SECTION SE ON F.SECTIONID=SE.SECTIONID " + strFolderQry +
                    " WHERE FILEDELETEFLAG <>'Y' AND F.FOLDERID IS NOT NULL AND (F.BATCHID IS NULL OR F.BATCHID ='') AND " + strSQLFile +
                    " ORDER BY UPPER(F.FILENAME)";
                // The folder statement fills the same temporary table from FOLDERSTRUCTURE, with
                // NULL in the size and version owner columns, and it writes FOLDERHEADER to
                // PARENTID. Rows need FOLDERHEADER to be set and FOLDERDELETEFLAG other than 'Y'.
                // strSQLFolder is wrapped in its own parentheses so that it joins the other
                // conditions with AND as one term.
                strContentFolder = "INSERT INTO #MYTABLESEARCH(FFID,FNAME,FDESC,CRDATE,ACDATE,MDDATE,SEID,PFID,ATID,FSIZE,OWNERID,CKOUT, " +
                    " CKNAME,FLAGIMAGE,SECTIONNAME,SECTIONID,ICONID,NOTES,ONAME,PROFID,TOKENID,VERSIONOWNER,VOWNERNAME,LOCATION,FLGNAME,PARENTID,HASCHILD,PAGES,DOCID) SELECT " +
                    " F.FOLDERID,F.FOLDERNAME,F.FOLDERDESC,F.FOLDERCREATEDATE,F.FOLDERACCESSEDDATE, " +
                    " F.FOLDERMODIFIEDDATE,F.SECURITYID,F.PROFILEID,F.AUDITID,NULL,F.OWNERID,F.CHECKOUTBY, " +
                    " CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END, " +
                    " FM.FLAGIMAGEID, SE.SECTIONNAME, F.SECTIONID, ICONID, F.NOTES, U1.USERNAME,F.PROFID,NULL AS TOKENID , NULL AS VERSIONOWNER,NULL AS VOWNERNAME,DBO.NAMEPATH(F.FOLDERID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERHEADER,F.HASCHILD,NULL AS PAGES,F.DOCID FROM FOLDERSTRUCTURE F " +
                    " LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID LEFT OUTER JOIN USERMASTER U1 ON F.OWNERID=U1.USERID " +
                    " LEFT OUTER JOIN FLAGMASTER FM ON FM.FLAGID=F.FLAGID " +
                    " LEFT OUTER JOIN SECTION SE ON F.SECTIONID=SE.SECTIONID " + strFolderQry +
                    " WHERE (F.FOLDERDELETEFLAG<>'Y' AND F.FOLDERHEADER IS NOT NULL) AND (" + strSQLFolder + ") " +
                    " ORDER BY UPPER(F.FOLDERNAME)";

                // An empty or null SearchFor runs both searches, files first, so the file table
                // comes before the folder table in the DataSet. "FILES" and "FOLDERS" each run one
                // search, and any other value runs none, which ends in the blank-data response.
                if (string.IsNullOrEmpty(SearchFor))
                {
                    strContent = strContentFile;
                    // The whole INSERT statement is sent as the STRSEARCH parameter, declared as
                    // NVarChar with a size equal to its length.
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(strContent);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(strContent.Length);

                    arrParam.Add("UID");
                    // When GetLoginDetail returns null, the UID parameter falls back to the fixed
                    // id "UR0001"; UID is sent as a six-character Char.
                    ld = GetLoginDetail(TokenID);
                    if (ld == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(ld.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);
                    dtSearch = new DataTable("FILES");
                    dtSearch = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                    dsSearchData.Tables.Add(dtSearch);

                    // The parameter lists are class members, so they are replaced here; without
                    // this step the folder call would also carry the file call's STRSEARCH and UID
                    // entries.
                    arrParam = new ArrayList();
                    arrValue = new ArrayList();
                    arrType = new ArrayList();
                    arrReturn = new ArrayList();
                    arrDbType = new ArrayList();
                    arrSize = new ArrayList();

                    strContent = strContentFolder;
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(strContent);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(strContentFile.Length);

                    arrParam.Add("UID");
                    ld = GetLoginDetail(TokenID);
                    if (ld == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(ld.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);
                    dtSearch = new DataTable("FOLDER");
                    dtSearch = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                    dsSearchData.Tables.Add(dtSearch);
                }
                else if (SearchFor.ToUpper() == "FILES")
                {
                    strContent = strContentFile;
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(strContent);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(strContent.Length);

                    arrParam.Add("UID");
                    ld = GetLoginDetail(TokenID);
                    if (ld == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(ld.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);
                    // Only the file statement is run, so the DataSet ends up with a single table.
                    dtSearch = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                    dsSearchData.Tables.Add(dtSearch);
                }
                else if (SearchFor.ToUpper() == "FOLDERS")
                {
                    strContent = strContentFolder;
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(strContent);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(strContentFile.Length);

                    arrParam.Add("UID");
                    ld = GetLoginDetail(TokenID);
                    if (ld == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(ld.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);
                    // Only the folder statement is run, and its table is the only one in the
                    // DataSet.
                    dtSearch = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                    dsSearchData.Tables.Add(dtSearch);
                }


                // The connection is closed once all procedure calls are done, and the counting
                // below reads only the DataSet in memory.
                DB.closeConnection();
                int dRowCount = 0;
                // Rows are summed over all tables, so a match in either files or folders is enough
                // for success; for example, 0 file rows and 3 folder rows give 3.
                for (int i = 0; i < dsSearchData.Tables.Count; i++)
                {
                    dRowCount += dsSearchData.Tables[i].Rows.Count;
                }
                if ((dRowCount > 0))
                {
                    // The user id is looked up again through GetUserID and passed to
                    // FillSearchDetails together with the whole DataSet.
                    _UserID = GetUserID(TokenID);
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    res.Result = getAllResponse(arrResponse);
                    res.Detail = FillSearchDetails(dsSearchData, _UserID);
                }
                else
                {
                    // No rows in any table gives code "1" with the blank-data message; this
                    // includes the case where SearchFor matched no branch and no table was added.
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    res.Result = getAllResponse(arrResponse);
                }
                return res;

            }
            catch (Exception exception)
            {
                // Every exception becomes result code "1", with the exception's message appended
                // to the common message, instead of a transport-level fault.
                if (DB != null)
                {
                    DB.closeConnection();
                }
                // The message is the common exception text followed directly by exception.Message,
                // and Detail is not filled.
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + exception.Message);
                res.Result = getAllResponse(arrResponse);
                return res;
            }
            finally
            {
                // The finally block runs on every return, including the token and exception paths,
                // and sets the outgoing format from the Format query parameter through
                // getReturnResponse.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Searches only files, keeping those whose FILESIZE lies between From and To kilobytes
        /// inclusive, optionally within the LookIn folder set. There is no SearchFor choice, so no
        /// folder table is produced.
        /// </summary>
        public SearchMembers SearchBySize(string TokenID, int From, int To, string LookIn = "")
        {
            SearchMembers res = new SearchMembers();
            LoginDetails ld = new LoginDetails();
            try
            {

                string strSQLFile;
                string strFolderQry, strContentFile;
                string _UserID;
                DataTable dtSearch;
                DataSet dsSearchData = new DataSet();
                // As in the date search, the token check comes before any database work.
                if ((!cacheExist(TokenID)))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    res.Result = getAllResponse(arrResponse);
                    return res;
                }

                strSQLFile = "";

                // Kilobytes are converted to bytes. For example, From = 10 and To = 20 gives
                // BETWEEN 10240 AND 20480. If From is greater than To, BETWEEN matches nothing.
                // The multiplication is long arithmetic, so every int input fits in
                // the product.
                strSQLFile = "(F.FILESIZE BETWEEN " + ((long)From * 1024).ToString() + " AND " + ((long)To * 1024).ToString() + ")";

                DB = new clsSQLDBOperation(connStr);
                DB.OpenConnection();
                // The path lookup matches the date search: quotes are doubled, null is treated as
                // empty, and "-1" or an empty result means no folder restriction.
                string strid = DB.cmdExecuteScalar("SELECT DBO.IDFROMPATH('" + (LookIn ?? "").Replace("'", "''") + "')", false).ToString();
                if ((string.IsNullOrEmpty(strid) || strid == "-1"))
                {
                    strFolderQry = "";
                }
                else
                {
                    strFolderQry = " INNER JOIN (SELECT FID FROM GETSUBFOLDERSID('" + strid + "')) FR ON F.FOLDERID=FR.FID";
                }
                strContentFile = "INSERT INTO #MYTABLESEARCH(FFID,FNAME,FDESC,CRDATE,ACDATE,MDDATE,SEID,ATID,FSIZE,OWNERID,CKOUT,CKNAME," +
                    " NOTES,LINKTO,VERSIONS,PAGECOUNTS,FLAGIMAGE,SECTIONNAME,SECTIONID,VERSIONNOTE,ONAME,PROFID,OCR_FLAG,DOCUMENTTYPE,TOKENID,VERSIONOWNER,VOWNERNAME,LOCATION,FLGNAME,PARENTID,HASCHILD,PAGES,DOCID) SELECT " +
                    " F.FILEID,F.FILENAME,F.FILEDESC,F.FILECREATEDDATE,F.FILEACCESSEDDATE,F.FILEMODIFIEDDATE, " +
                    " F.SECURITYID,F.AUDITID,F.FILESIZE,F.OWNERID,F.CHECKOUTBY,CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END, " +
                    " F.NOTES,F.LINKTO,F.VERSIONS,	F.PAGECOUNT, FM.FLAGIMAGEID, SE.SECTIONNAME, F.SECTIONID, F.VERSIONNOTE, U1.USERNAME, F.PROFID, F.OCR_FLAG,F.DOCUMENTTYPE,NULL AS TOKENID , F.VERSIONOWNER,DBO.GETUSERNAME(F.VERSIONOWNER) AS VOWNERNAME,DBO.NAMEPATH(F.FILEID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERID,NULL AS HASCHILD,F.PAGECOUNT,F.DOCID FROM CONTAINER F LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID " +
                    " LEFT OUTER JOIN USERMASTER U1 ON F.OWNERID=U1.USERID LEFT OUTER JOIN FLAGMASTER FM ON FM.FLAGID=F.FLAGID " +
                    " LEFT OUTER JOIN SECTION SE ON F.SECTIONID=SE.SECTIONID " + strFolderQry +
                    " WHERE FILEDELETEFLAG <>'Y' AND F.FOLDERID IS NOT NULL AND (F.BATCHID IS NULL OR F.BATCHID ='') AND " + strSQLFile +
                    " ORDER BY UPPER(F.FILENAME)";



                // Only one procedure call is made here, so the parameter lists are not replaced
                // afterwards.
                string strSQLContent = strContentFile;
                arrParam.Add("STRSEARCH");
                arrValue.Add(strSQLContent);
                arrType.Add(1);
                arrDbType.Add(SqlDbType.NVarChar);
                // STRSEARCH carries the full INSERT statement with the size condition at its end,
                // and UID follows with the login's user id or "UR0001".
                arrSize.Add(strSQLContent.Length);

                arrParam.Add("UID");
                ld = GetLoginDetail(TokenID);
                if (ld == null)
                {
                    arrValue.Add("UR0001");
                }
                else
                {
                    arrValue.Add(ld.UserId);
                }
                arrType.Add(1);
                arrDbType.Add(SqlDbType.Char);
                arrSize.Add(6);
                dtSearch = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                dsSearchData.Tables.Add(dtSearch);


                // The connection is closed after the single call and before counting; the catch
                // block closes it on failure.
                DB.closeConnection();
                int dRowCount = 0;
                for (int i = 0; i < dsSearchData.Tables.Count; i++)
                {
                    dRowCount += dsSearchData.Tables[i].Rows.Count;
                }
                // With a single table, the total is just that table's row count.
                if ((dRowCount > 0))
                {
                    _UserID = GetUserID(TokenID);
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    res.Result = getAllResponse(arrResponse);
                    res.Detail = FillSearchDetails(dsSearchData, _UserID);
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    res.Result = getAllResponse(arrResponse);
                }
                return res;

            }
            catch (Exception exception)
            {
                // DB is a class field, so it is checked for null before it is closed.
                if (DB != null)
                {
                    DB.closeConnection();
                }
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + exception.Message);
                res.Result = getAllResponse(arrResponse);
                return res;
            }
            finally
            {
                // As in the date search, this runs on every return, so the format is set even for
                // an invalid token.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Searches files, folders or both whose flag name contains FlagName, ignoring case. LookIn
        /// and SearchFor work as in the date search.
        /// </summary>
        public SearchMembers SearchByFlag(string TokenID, string FlagName, string LookIn = "", string SearchFor = "")
        {
            SearchMembers res = new SearchMembers();
            LoginDetails ld = new LoginDetails();
            try
            {
                string strSQLFile, strSQLFolder;
                string _UserID, strFolderQry;
                string strContent, strContentFolder, strContentFile;
                DataTable dtSearch;
                DataSet dsSearchData = new DataSet();
                if ((!cacheExist(TokenID)))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    res.Result = getAllResponse(arrResponse);
                    return res;
                }
                // A null or empty FlagName returns code "1" with its own message before any
                // connection is opened.
                if ((string.IsNullOrEmpty(FlagName)))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid or no FlagName specified");
                    res.Result = getAllResponse(arrResponse);
                    return res;
                }

                // The flag name is upper-cased, its quotes are doubled, and it is matched as a
                // substring: "urgent" gives UPPER(FLGNAME) LIKE '%URGENT%', which also matches a
                // flag named "NOT URGENT". The % and _ characters keep their LIKE meaning as
                // wildcards. FLGNAME comes from the left join to FLAGMASTER, so an item with no
                // flag has NULL there and never matches.
                strSQLFile = "(UPPER(FLGNAME) LIKE '%" + FlagName.ToUpper().Replace("'", "''") + "%')";
                // The folder condition uses the same text and is applied to the folder query's own
                // FLAGMASTER join.
                strSQLFolder = "(UPPER(FLGNAME) LIKE '%" + FlagName.ToUpper().Replace("'", "''") + "%')";
                DB = new clsSQLDBOperation(connStr);
                DB.OpenConnection();
                // Same path lookup as the other searches, with a null LookIn treated as empty.
                string strid = DB.cmdExecuteScalar("SELECT DBO.IDFROMPATH('" + (LookIn ?? "").Replace("'", "''") + "')", false).ToString();
                if ((string.IsNullOrEmpty(strid) || strid == "-1"))
                {
                    strFolderQry = "";
                }
                else
                {
                    strFolderQry = " INNER JOIN (SELECT FID FROM GETSUBFOLDERSID('" + strid + "')) FR ON F.FOLDERID=FR.FID";
                }
                // The file and folder statements are the same as in the date search; only the
                // condition at the end differs.
                strContentFile = "INSERT INTO #MYTABLESEARCH(FFID,FNAME,FDESC,CRDATE,ACDATE,MDDATE,SEID,ATID,FSIZE,OWNERID,CKOUT,CKNAME," +
                    " NOTES,LINKTO,VERSIONS,PAGECOUNTS,FLAGIMAGE,SECTIONNAME,SECTIONID,VERSIONNOTE,ONAME,PROFID,OCR_FLAG,DOCUMENTTYPE,TOKENID,VERSIONOWNER,VOWNERNAME,LOCATION,FLGNAME,PARENTID,HASCHILD,PAGES,DOCID) SELECT " +
                    " F.FILEID,F.FILENAME,F.FILEDESC,F.FILECREATEDDATE,F.FILEACCESSEDDATE,F.FILEMODIFIEDDATE, " +
                    " F.SECURITYID,F.AUDITID,F.FILESIZE,F.OWNERID,F.CHECKOUTBY,CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END, " +
                    " F.NOTES,F.LINKTO,F.VERSIONS,	F.PAGECOUNT, FM.FLAGIMAGEID, SE.SECTIONNAME, F.SECTIONID, F.VERSIONNOTE, U1.USERNAME, F.PROFID, F.OCR_FLAG,F.DOCUMENTTYPE,NULL AS TOKENID , F.VERSIONOWNER,DBO.GETUSERNAME(F.VERSIONOWNER) AS VOWNERNAME,DBO.NAMEPATH(F.FILEID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERID,NULL AS HASCHILD,F.PAGECOUNT,F.DOCID FROM CONTAINER F LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID " +
                    " LEFT OUTER JOIN USERMASTER U1 ON F.OWNERID=U1.USERID LEFT OUTER JOIN FLAGMASTER FM ON FM.FLAGID=F.FLAGID " +
                    " LEFT OUTER JOIN SECTION SE ON F.SECTIONID=SE.SECTIONID " + strFolderQry +
                    " WHERE FILEDELETEFLAG <>'Y' AND F.FOLDERID IS NOT NULL AND (F.BATCHID IS NULL OR F.BATCHID ='') AND " + strSQLFile +
                    " ORDER BY UPPER(F.FILENAME)";
                strContentFolder = "INSERT INTO #MYTABLESEARCH(FFID,FNAME,FDESC,CRDATE,ACDATE,MDDATE,SEID,PFID,ATID,FSIZE,OWNERID,CKOUT, " +
                    " CKNAME,FLAGIMAGE,SECTIONNAME,SECTIONID,ICONID,NOTES,ONAME,PROFID,TOKENID,VERSIONOWNER,VOWNERNAME,LOCATION,FLGNAME,PARENTID,HASCHILD,PAGES,DOCID) SELECT " +
                    " F.FOLDERID,F.FOLDERNAME,F.FOLDERDESC,F.FOLDERCREATEDATE,F.FOLDERACCESSEDDATE, " +
                    " F.FOLDERMODIFIEDDATE,F.SECURITYID,F.PROFILEID,F.AUDITID,NULL,F.OWNERID,F.CHECKOUTBY, " +
                    " CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END, " +
                    " FM.FLAGIMAGEID, SE.SECTIONNAME, F.SECTIONID, ICONID, F.NOTES, U1.USERNAME,F.PROFID,NULL AS TOKENID, NULL AS VERSIONOWNER,NULL AS VOWNERNAME,DBO.NAMEPATH(F.FOLDERID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERHEADER,F.HASCHILD,NULL AS PAGES,F.DOCID FROM FOLDERSTRUCTURE F " +
                    " LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID LEFT OUTER JOIN USERMASTER U1 ON F.OWNERID=U1.USERID " +
                    " LEFT OUTER JOIN FLAGMASTER FM ON FM.FLAGID=F.FLAGID " +
                    " LEFT OUTER JOIN SECTION SE ON F.SECTIONID=SE.SECTIONID " + strFolderQry +
                    " WHERE (F.FOLDERDELETEFLAG<>'Y' AND F.FOLDERHEADER IS NOT NULL) AND (" + strSQLFolder + ") " +
                    " ORDER BY UPPER(F.FOLDERNAME)";

                // Branch selection and parameter building follow the date search, including the
                // fallback user id "UR0001".
                if (string.IsNullOrEmpty(SearchFor))
                {
                    strContent = strContentFile;
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(strContent);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(strContent.Length);

                    arrParam.Add("UID");
                    ld = GetLoginDetail(TokenID);
                    if (ld == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(ld.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);
                    dtSearch = new DataTable("FILES");
                    dtSearch = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                    dsSearchData.Tables.Add(dtSearch);

                    // Fresh lists keep the folder call from repeating the file call's parameters.
                    arrParam = new ArrayList();
                    arrValue = new ArrayList();
                    arrType = new ArrayList();
                    arrReturn = new ArrayList();
                    arrDbType = new ArrayList();
                    arrSize = new ArrayList();

                    strContent = strContentFolder;
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(strContent);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(strContentFile.Length);

                    arrParam.Add("UID");
                    ld = GetLoginDetail(TokenID);
                    if (ld == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(ld.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);
                    dtSearch = new DataTable("FOLDER");
                    dtSearch = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                    dsSearchData.Tables.Add(dtSearch);
                }
                else if (SearchFor.ToUpper() == "FILES")
                {
                    strContent = strContentFile;
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(strContent);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(strContent.Length);

                    arrParam.Add("UID");
                    ld = GetLoginDetail(TokenID);
                    if (ld == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(ld.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);
                    dtSearch = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                    dsSearchData.Tables.Add(dtSearch);
                }
                else if (SearchFor.ToUpper() == "FOLDERS")
                {
                    strContent = strContentFolder;
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(strContent);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(strContentFile.Length);

                    arrParam.Add("UID");
                    ld = GetLoginDetail(TokenID);
                    if (ld == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(ld.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);
                    dtSearch = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                    dsSearchData.Tables.Add(dtSearch);
                }
                // The connection is closed here on success. The exception path closes it in the
                // catch block.
                DB.closeConnection();
                // The total over all tables decides success, so matching flags on folders alone
                // still returns code "0".
                int dRowCount = 0;
                for (int i = 0; i < dsSearchData.Tables.Count; i++)
                {
                    dRowCount += dsSearchData.Tables[i].Rows.Count;
                }
                if ((dRowCount > 0))
                {
                    // As in the other searches, FillSearchDetails receives the DataSet and the id
                    // from GetUserID.
                    _UserID = GetUserID(TokenID);
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    res.Result = getAllResponse(arrResponse);
                    res.Detail = FillSearchDetails(dsSearchData, _UserID);
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    res.Result = getAllResponse(arrResponse);
                }
                return res;

            }
            catch (Exception exception)
            {
                // Failures are reported in the response body as result code "1" with the exception's
                // message, the same way as the other searches.
                if (DB != null)
                {
                    DB.closeConnection();
                }
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + exception.Message);
                res.Result = getAllResponse(arrResponse);
                return res;
            }
            finally
            {
                // This runs on every return, including the FlagName check, and sets the response
                // format from the Format query parameter.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
        #endregion

    }

}
