/*
 * Searches for files and folders for a caller holding a session token, either by matching text
 * against item descriptions or by full-text search of document contents. Each operation checks the
 * token and input, builds a SQL filter fragment from the text, and resolves the optional LookIn
 * path to a folder id so results can be limited to that folder's subtree. It then passes a
 * complete INSERT INTO #MYTABLESEARCH ... SELECT statement, plus a user id, to the
 * API_ADVANCESEARCH stored procedure and collects each returned table in a DataSet. The rows are
 * counted, and FillSearchDetails shapes them when there are any. The methods share class-level
 * state: DB, the parallel parameter lists (arrParam, arrValue, arrType, arrDbType, arrSize,
 * arrReturn), arrResponse and ResponseFormat.
 */
using System.ServiceModel.Web;
using DBOperation;
using System;
using System.Collections;
using System.Data;
namespace RESTMelranex
{
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
        #region "Search"
        /// <summary>
        /// Result code "1" signals failure and "0" success. SearchFor chooses the tables searched:
        /// empty means both, "FILES" or "FOLDERS" (any case) means one of them, and any other value
        /// runs no query, so the DataSet stays empty and the blank-data response is returned.
        /// </summary>
        public SearchMembers SearchByDescription(string TokenID, string Desc, string LookIn = "", string SearchFor = "", string SearchPhrase = "")
        {
            string sFileQry = string.Empty;
            string sFolderQry = string.Empty;
            string strSearch;
            string strPath;
            string apiFolderIDQuery, apiSearchQuery, apiSearchQuery1;
            // A null or empty SearchPhrase selects mode "0". Any other value is trimmed, so " 1 "
            // becomes "1".
            string strSearchFor = (string.IsNullOrEmpty(SearchPhrase) ? "0" : SearchPhrase.Trim());
            DataTable dt;
            DataSet ds = new DataSet();
            strSearch = Desc;
            SearchMembers objSearchResults = new SearchMembers();
            LoginDetails ld = new LoginDetails();
            try
            {
                // The token is checked before any database work, so this early return opens no
                // connection. The finally block still sets the response format.
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objSearchResults.Result = getAllResponse(arrResponse);
                    return objSearchResults;
                }
                // An empty description is rejected before any SQL is built.
                if (string.IsNullOrEmpty(Desc))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No Desc specified");
                    objSearchResults.Result = getAllResponse(arrResponse);
                    return objSearchResults;
                }
                // Single quotes are doubled so the text can sit inside a quoted SQL literal, e.g.
                // O'Neil becomes O''Neil.
                strSearch = strSearch.Replace("'", "''");
                switch (strSearchFor)
                {
                    // Mode "0" is a substring match: "report" becomes '%REPORT%' and is compared
                    // with UPPER(FILEDESC), so case does not matter. ESCAPE '\' lets a backslash
                    // in the input mark a literal % or _.
                    case "0":
                        strSearch = "%" + strSearch + "%";
                        sFileQry = "(UPPER(FILEDESC) LIKE '" + strSearch.ToUpper() + "' ESCAPE '\\')";
                        sFolderQry = "(UPPER(FOLDERDESC) LIKE '" + strSearch.ToUpper() + "' ESCAPE '\\')";
                        break;
                    case "1":
                        // Mode "1" starts again from Desc, filters it through getFilteredString
                        // and re-escapes quotes. Every " OR " in the result starts another LIKE
                        // term, so "A OR B" becomes (UPPER(FILEDESC) LIKE 'A' ESCAPE '\' OR
                        // UPPER(FILEDESC) LIKE 'B' ESCAPE '\'). No % is added here, so any
                        // wildcards come from the filtered string. The split is done before
                        // ToUpper, so only an upper-case " OR " splits.
                        strSearch = getFilteredString(Desc).Replace("'", "''");
                        sFileQry = "(UPPER(FILEDESC) LIKE '" + strSearch.Replace(" OR ", "' ESCAPE '\\' OR UPPER(FILEDESC) LIKE '").ToUpper() + "' ESCAPE '\\')";
                        sFolderQry = "(UPPER(FOLDERDESC) LIKE '" + strSearch.Replace(" OR ", "' ESCAPE '\\' OR UPPER(FOLDERDESC) LIKE '").ToUpper() + "' ESCAPE '\\')";
                        break;
                }
                // The fragments are wrapped in parentheses so each is joined to the WHERE clause
                // by AND as a single unit.
                if (sFileQry != "")
                {
                    sFileQry = "(" + (sFileQry) + ")";
                }
                if (sFolderQry != "")
                {
                    sFolderQry = "(" + (sFolderQry) + ")";
                }
                // DB is held at class level so the catch block can close the connection if a later
                // step throws.
                DB = new clsSQLDBOperation(connStr);
                DB.OpenConnection();
                // DBO.IDFROMPATH turns the LookIn path into a folder id; a null LookIn is sent as
                // an empty string. An empty result or "-1" means no folder restriction.
                strPath = DB.cmdExecuteScalar("SELECT DBO.IDFROMPATH('" + (LookIn ?? "").Replace("'", "''") + "')", false).ToString();
                if (string.IsNullOrEmpty(strPath) || strPath == "-1")
                {
                    apiFolderIDQuery = "";
                }
                else
                {
                    // The join keeps only items whose FOLDERID is among the ids GETSUBFOLDERSID
                    // returns for the resolved folder. The same fragment is inserted into both
                    // queries, so both must alias their main table as F.
                    apiFolderIDQuery = " INNER JOIN (SELECT FID FROM GETSUBFOLDERSID('" + strPath + "')) FR ON F.FOLDERID=FR.FID";
                }
                // Files query: CONTAINER rows that are not deleted, have a folder and have no
                // batch id, joined for the checkout user's name, the owner's name, flag and
                // section. The INSERT column list and the SELECT list pair up by position, so a
                // new column must be added to both at the same place.
                apiSearchQuery = "INSERT INTO #MYTABLESEARCH(FFID,FNAME,FDESC,CRDATE,ACDATE,MDDATE,SEID,ATID,FSIZE,OWNERID,CKOUT,CKNAME, NOTES,LINKTO,VERSIONS,PAGECOUNTS,FLAGIMAGE,SECTIONNAME,SECTIONID,VERSIONNOTE,ONAME,PROFID,OCR_FLAG,DOCUMENTTYPE,TOKENID,VERSIONOWNER,VOWNERNAME,LOCATION,FLGNAME,PARENTID,HASCHILD,PAGES,DOCID) SELECT F.FILEID,F.FILENAME,F.FILEDESC,F.FILECREATEDDATE,F.FILEACCESSEDDATE,F.FILEMODIFIEDDATE, F.SECURITYID,F.AUDITID,F.FILESIZE,F.OWNERID,F.CHECKOUTBY,CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END, F.NOTES,F.LINKTO,F.VERSIONS,	F.PAGECOUNT, FM.FLAGIMAGEID, SE.SECTIONNAME, F.SECTIONID, F.VERSIONNOTE, U1.USERNAME, F.PROFID, F.OCR_FLAG,F.DOCUMENTTYPE,NULL AS TOKENID, F.VERSIONOWNER,DBO.GETUSERNAME(F.VERSIONOWNER) AS VOWNERNAME,DBO.NAMEPATH(F.FILEID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERID,NULL AS HASCHILD,F.PAGECOUNT,F.DOCID FROM CONTAINER F LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID LEFT OUTER JOIN USERMASTER U1 ON F.OWNERID=U1.USERID LEFT OUTER JOIN FLAGMASTER FM ON FM.FLAGID=F.FLAGID LEFT OUTER JOIN SECTION SE ON F.SECTIONID=SE.SECTIONID" + apiFolderIDQuery + " WHERE FILEDELETEFLAG <>'Y' AND F.FOLDERID IS NOT NULL  AND (F.BATCHID IS NULL OR F.BATCHID ='') AND " + sFileQry + " ORDER BY UPPER(F.FILENAME)";
                // Folders query: FOLDERSTRUCTURE rows fill the same temp-table columns.
                // FOLDERHEADER goes into PARENTID, and only non-deleted folders with a non-null
                // FOLDERHEADER are included. Columns that do not apply to folders are filled with
                // NULL.
                apiSearchQuery1 = "INSERT INTO #MYTABLESEARCH(FFID,FNAME,FDESC,CRDATE,ACDATE,MDDATE,SEID,PFID,ATID,FSIZE,OWNERID,CKOUT, CKNAME,FLAGIMAGE,SECTIONNAME,SECTIONID,ICONID,NOTES,ONAME,PROFID,TOKENID,VERSIONOWNER,VOWNERNAME,LOCATION,FLGNAME,PARENTID,HASCHILD,PAGES,DOCID) SELECT  F.FOLDERID,F.FOLDERNAME,F.FOLDERDESC,F.FOLDERCREATEDATE,F.FOLDERACCESSEDDATE, F.FOLDERMODIFIEDDATE,F.SECURITYID,F.PROFILEID,F.AUDITID,NULL,F.OWNERID,F.CHECKOUTBY, CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END, FM.FLAGIMAGEID, SE.SECTIONNAME, F.SECTIONID, ICONID, F.NOTES, U1.USERNAME,F.PROFID,NULL AS TOKENID, NULL AS VERSIONOWNER,NULL AS VOWNERNAME,DBO.NAMEPATH(F.FOLDERID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERHEADER,F.HASCHILD,NULL AS PAGES,F.DOCID FROM FOLDERSTRUCTURE F  LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID LEFT OUTER JOIN USERMASTER U1 ON F.OWNERID=U1.USERID LEFT OUTER JOIN FLAGMASTER FM ON FM.FLAGID=F.FLAGID LEFT OUTER JOIN SECTION SE ON F.SECTIONID=SE.SECTIONID" + apiFolderIDQuery + " WHERE (F.FOLDERDELETEFLAG<>'Y' AND F.FOLDERHEADER IS NOT NULL) AND (" + sFolderQry + ")  ORDER BY UPPER(F.FOLDERNAME)";
                // An empty SearchFor runs the files query and then the folders query, giving two
                // result tables.
                if (string.IsNullOrEmpty(SearchFor))
                {
                    // Each parameter is one entry at the same index in every list: name, value,
                    // direction type, SQL type and size. Only arrParam and arrValue are passed to
                    // storeProcedureDataTable.
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(apiSearchQuery);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(apiSearchQuery.Length);
                    arrParam.Add("UID");
                    // The user id sent to the procedure comes from the token's login detail. If
                    // none is found, the fixed literal below is used instead.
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
                    dt = new DataTable("FILES");
                    dt = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue);
                    // The files table is added before the folders table, so FillSearchDetails
                    // receives them in that order.
                    ds.Tables.Add(dt);
                    // The lists are re-created so the folders call carries only its own two
                    // parameters, not the ones added for the files call.
                    arrParam = new ArrayList();
                    arrValue = new ArrayList();
                    arrType = new ArrayList();
                    arrReturn = new ArrayList();
                    arrDbType = new ArrayList();
                    arrSize = new ArrayList();
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(apiSearchQuery1);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(apiSearchQuery.Length);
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
                    dt = new DataTable("FOLDER");
                    dt = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue);
                    ds.Tables.Add(dt);
                }
                else if (SearchFor.ToUpper() == "FILES")
                {
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(apiSearchQuery);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(apiSearchQuery.Length);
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
                    dt = new DataTable("FILES");
                    dt = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue);
                    ds.Tables.Add(dt);
                }
                else if (SearchFor.ToUpper() == "FOLDERS")
                {
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(apiSearchQuery1);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(apiSearchQuery.Length);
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
                    dt = new DataTable("FOLDER");
                    dt = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue);
                    ds.Tables.Add(dt);
                }
                // The connection is closed before the results are processed. On an exception the
                // catch block closes it instead.
                DB.closeConnection();
                // The total is summed over every table, e.g. 3 file rows plus 0 folder rows gives
                // 3, which counts as a hit.
                int searchResultCnt = 0;
                for (int i = 0; i < ds.Tables.Count; i++)
                {
                    searchResultCnt += ds.Tables[i].Rows.Count;
                }
                if (searchResultCnt > 0)
                {
                    // The user id from the token is passed on so FillSearchDetails can build the
                    // detail entries.
                    string UserID = GetUserID(TokenID);
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objSearchResults.Result = getAllResponse(arrResponse);
                    objSearchResults.Detail = FillSearchDetails(ds, UserID);
                }
                else
                {
                    // With no rows the response carries code "1" and the blank-data message, and
                    // Detail is left unset.
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    objSearchResults.Result = getAllResponse(arrResponse);
                }
                return objSearchResults;
            }
            catch (Exception ex)
            {
                // Closing is attempted with its own error suppressed, so the response reports the
                // original exception's message.
                if (DB != null)
                {
                    try { DB.closeConnection(); } catch { }
                }
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objSearchResults.Result = getAllResponse(arrResponse);
                return objSearchResults;
            }
            finally
            {
                // This runs on every exit path, including the early token failure. It reads the
                // Format query parameter and sets the outgoing response format through
                // getReturnResponse.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Full-text search over the DOCUMENT column of CONTAINER rows only; folders are never
        /// searched. SearchPhrase picks how the CONTAINS condition is built, and the result is a
        /// single table from one stored-procedure call.
        /// </summary>
        public SearchMembers SearchByContent(string TokenID, string Text, string LookIn = "", string SearchPhrase = "")
        {
            SearchMembers objSearchResults = new SearchMembers();
            LoginDetails ld = new LoginDetails();
            string strUID, strPath, apiSearchQuery;
            string strSearch, strSearchContent;
            DataTable dt;
            DataSet ds;
            string strSearchFor;
            string sSearchText;
            int searchResultCnt;
            try
            {

                strSearchContent = string.Empty;
                ds = new DataSet();
                // Same default as the description search: an empty SearchPhrase selects mode "0".
                strSearchFor = (string.IsNullOrEmpty(SearchPhrase) ? "0" : SearchPhrase.Trim());
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objSearchResults.Result = getAllResponse(arrResponse);
                    return objSearchResults;
                }
                if (string.IsNullOrEmpty(Text))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No Text specified");
                    objSearchResults.Result = getAllResponse(arrResponse);
                    return objSearchResults;
                }
                string[] strWordList = Text.ToUpper(Ci).Trim().Split(new Char[] { ' ' });

                strSearch = "";
                sSearchText = getFilteredString(Text);
                getFilteredString(Text);
                sSearchText = sSearchText.Replace("'", "''");

                // SearchPhrase "1" passes mode "0" to SetSearchQueryFromDB, and every other value
                // passes "2".
                string strVal = "2";
                if (strSearchFor == "1")
                { strVal = "0"; }
                else
                { strVal = "2"; }
                // This assignment replaces the earlier value of sSearchText. The text sent onward
                // is whatever SetSearchQueryFromDB builds from the raw Text.
                sSearchText = SetSearchQueryFromDB(Text, strVal, "Y");
                // Backslashes are doubled before the brackets are escaped, so the backslashes
                // added for brackets are not doubled again. For example, a[b] becomes a\[b\].
                if (sSearchText.Contains("\\"))
                {
                    sSearchText = sSearchText.Replace("\\", "\\\\");
                }
                if (sSearchText.Contains("["))
                {
                    sSearchText = sSearchText.Replace("[", "\\[");
                }
                if (sSearchText.Contains("]"))
                {
                    sSearchText = sSearchText.Replace("]", "\\]");
                }
                // "?" is turned into "_" and single quotes are then doubled so the condition fits
                // inside a quoted literal.
                strSearch = sSearchText.Trim().Replace("?", "_");
                strSearch = strSearch.Replace("'", "''");
                switch (strSearchFor)
                {
                    case "1":
                        // In mode "1", a condition of 4000 characters or more is cut at " OR "
                        // boundaries into chunks. Each chunk gets its own CONTAINS, and the
                        // CONTAINS clauses are joined with OR.
                        if (strSearch.Length >= 4000)
                        {
                            int splitPos;
                            string strSearchCondition;
                            do
                            {

                                // While the remainder is still 4000 characters or longer, only its
                                // first 4000 characters are searched for a cut point, which caps
                                // each chunk at 4000. A shorter remainder is cut at its last " OR
                                // ".
                                if (strSearch.Length >= 4000)
                                {
                                    splitPos = strSearch.Substring(0, 4000).LastIndexOf(" OR ");
                                }
                                else
                                {
                                    splitPos = strSearch.LastIndexOf(" OR ");
                                }
                                if (splitPos != -1)
                                {
                                    strSearchCondition = strSearch.Substring(0, splitPos);
                                }
                                else
                                {
                                    strSearchCondition = strSearch;
                                }
                                // After a cut, the remainder begins with "OR", which is removed
                                // here. For example, a remainder of "OR x OR y OR z" yields the
                                // chunk " x OR y", then "OR z", which becomes " z".
                                if (strSearchCondition.Trim().StartsWith("OR"))
                                {
                                    strSearchCondition = strSearchCondition.Trim().Substring(2);
                                }
                                if (string.IsNullOrEmpty(strSearchContent))
                                {
                                    // The first chunk starts the expression, and every later chunk
                                    // is appended with OR.
                                    strSearchContent = " (CONTAINS (F.DOCUMENT, '" + strSearchCondition + "'))";
                                }
                                else
                                {
                                    strSearchContent = strSearchContent + " OR (CONTAINS (F.DOCUMENT, '" + strSearchCondition + "'))";
                                }
                                // A cut position of -1 means no " OR " was left, so the whole
                                // remainder was used and the loop ends. Otherwise the used part is
                                // removed and the loop continues with the rest.
                                if (splitPos != 1)
                                {
                                    if (splitPos == -1)
                                    {
                                        strSearch = "";
                                    }
                                    else
                                    {
                                        strSearch = strSearch.Remove(0, splitPos).Trim();
                                    }
                                }
                                else
                                {
                                    strSearch = "";
                                }
                            } while ((strSearch != ""));
                        }
                        else
                        {
                            // A condition under 4000 characters goes into a single CONTAINS
                            // unchanged.
                            strSearchContent = " (CONTAINS (F.DOCUMENT, '" + strSearch + "'))";
                        }
                        break;
                    case "2":
                        // Mode "2" uses the raw Text, not the SetSearchQueryFromDB result, with
                        // only quote doubling and "?" to "_". Any full-text operators in the text
                        // therefore reach CONTAINS as written.
                        string strSearch2 = Text.Replace("'", "''").Trim();
                        strSearch2 = strSearch2.Replace("?", "_");
                        strSearchContent = "(CONTAINS(F.DOCUMENT, '" + strSearch2 + "'))";
                        break;
                    // Mode "0" wraps the text in double quotes inside the literal, so CONTAINS
                    // treats it as one phrase: annual report becomes '"annual report"'.
                    case "0":
                        string strSearch1 = Text.Replace("'", "''").Trim();
                        strSearch1 = strSearch1.Replace("?", "_");
                        strSearchContent = "(CONTAINS (F.DOCUMENT, '\"" + strSearch1 + "\"'))";
                        break;
                }
                DB = new clsSQLDBOperation(connStr);
                DB.OpenConnection();
                // strSearch is reused here for the folder join, so the content condition must
                // already be finished at this point.
                strPath = DB.cmdExecuteScalar("SELECT DBO.IDFROMPATH('" + (LookIn ?? "").Replace("'", "''") + "')", false).ToString();
                if (string.IsNullOrEmpty(strPath) || strPath == "-1")
                {
                    strSearch = "";
                }
                else
                {

                    strSearch = " INNER JOIN (SELECT FID FROM GETSUBFOLDERSID('" + strPath + "')) FR ON F.FOLDERID=FR.FID";
                }
                string strUnion;
                // The statement is a UNION of two SELECTs over CONTAINER. The first has AND ( 1=0
                // ), which matches no rows, so all rows come from the second, which carries the
                // CONTAINS condition. UNION also removes duplicate rows.
                strUnion = " UNION ";
                apiSearchQuery = "INSERT INTO #MYTABLESEARCH(FFID,FNAME,FDESC,CRDATE,ACDATE,MDDATE,SEID,ATID,FSIZE,OWNERID,CKOUT,CKNAME, NOTES,LINKTO,VERSIONS,PAGECOUNTS,FLAGIMAGE,SECTIONNAME,SECTIONID,VERSIONNOTE,ONAME,PROFID,OCR_FLAG,DOCUMENTTYPE,TOKENID,VERSIONOWNER,VOWNERNAME,LOCATION,FLGNAME,PARENTID,HASCHILD,PAGES,DOCID) SELECT F.FILEID,F.FILENAME,F.FILEDESC,F.FILECREATEDDATE,F.FILEACCESSEDDATE,F.FILEMODIFIEDDATE, F.SECURITYID,F.AUDITID,F.FILESIZE,F.OWNERID,F.CHECKOUTBY,CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END, F.NOTES,F.LINKTO,F.VERSIONS,	F.PAGECOUNT, FM.FLAGIMAGEID, SE.SECTIONNAME, F.SECTIONID, F.VERSIONNOTE, U1.USERNAME, F.PROFID, F.OCR_FLAG,F.DOCUMENTTYPE, NULL AS TOKENID, F.VERSIONOWNER,DBO.GETUSERNAME(F.VERSIONOWNER) AS VOWNERNAME,DBO.NAMEPATH(F.FILEID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERID,NULL AS HASCHILD,F.PAGECOUNT,F.DOCID FROM CONTAINER F LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID LEFT OUTER JOIN USERMASTER U1 ON F.OWNERID=U1.USERID LEFT OUTER JOIN FLAGMASTER FM ON FM.FLAGID=F.FLAGID LEFT OUTER JOIN SECTION SE ON F.SECTIONID=SE.SECTIONID" + strSearch + " WHERE FILEDELETEFLAG <>'Y' AND F.FOLDERID IS NOT NULL AND (F.BATCHID IS NULL OR F.BATCHID ='') AND ( 1=0  ) " + strUnion + " SELECT F.FILEID,F.FILENAME,F.FILEDESC,F.FILECREATEDDATE,F.FILEACCESSEDDATE,F.FILEMODIFIEDDATE, F.SECURITYID,F.AUDITID,F.FILESIZE,F.OWNERID,F.CHECKOUTBY,CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END, F.NOTES,F.LINKTO,F.VERSIONS,	F.PAGECOUNT, FM.FLAGIMAGEID, SE.SECTIONNAME, F.SECTIONID, F.VERSIONNOTE, U1.USERNAME, F.PROFID, F.OCR_FLAG,F.DOCUMENTTYPE,NULL AS TOKENID, F.VERSIONOWNER,DBO.GETUSERNAME(F.VERSIONOWNER) AS VOWNERNAME,DBO.NAMEPATH(F.FILEID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERID,NULL AS HASCHILD,F.PAGECOUNT,F.DOCID FROM CONTAINER F LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID LEFT OUTER JOIN USERMASTER U1 ON F.OWNERID=U1.USERID LEFT OUTER JOIN FLAGMASTER FM ON FM.FLAGID=F.FLAGID LEFT OUTER JOIN SECTION SE ON F.SECTIONID=SE.SECTIONID" + strSearch + " WHERE FILEDELETEFLAG <>'Y' AND F.FOLDERID IS NOT NULL AND (F.BATCHID IS NULL OR F.BATCHID ='') AND " + strSearchContent + "";
                // Same two-parameter layout as the description search: the statement as NVarChar
                // and a six-character user id.
                arrParam.Add("STRSEARCH");
                arrValue.Add(apiSearchQuery);
                arrType.Add(1);
                arrDbType.Add(SqlDbType.NVarChar);
                arrSize.Add(apiSearchQuery.Length);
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
                // The procedure's table is the only one added, so the count below is that table's
                // row count.
                dt = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue);
                ds.Tables.Add(dt);
                DB.closeConnection();
                searchResultCnt = 0;
                for (int i = 0; i < ds.Tables.Count; i++)
                {
                    searchResultCnt += ds.Tables[i].Rows.Count;
                }
                // Any matching row produces a success response with details built for the token's
                // user id; zero rows produces code "1" with the blank-data message.
                if (searchResultCnt > 0)
                {
                    strUID = GetUserID(TokenID);
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objSearchResults.Result = getAllResponse(arrResponse);
                    objSearchResults.Detail = FillSearchDetails(ds, strUID);
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    objSearchResults.Result = getAllResponse(arrResponse);
                }
                return objSearchResults;
            }
            catch (Exception ex)
            {
                // Same recovery as the description search: close quietly, then report code "1"
                // with the exception message.
                if (DB != null)
                {
                    try { DB.closeConnection(); } catch { }
                }
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objSearchResults.Result = getAllResponse(arrResponse);
                return objSearchResults;
            }
            finally
            {
                // Runs on every exit path and sets the outgoing response format from the Format
                // query parameter.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
        #endregion
    }
}
