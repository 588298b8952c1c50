/*
 * Runs the service's search by name. It checks the token and the name, then builds LIKE conditions
 * from the name and can limit them to a folder found from LookIn. These conditions go into INSERT
 * ... SELECT text for files (CONTAINER) and folders (FOLDERSTRUCTURE). Each statement goes to the
 * API_ADVANCESEARCH stored procedure with the caller's user id, and each returned table is added
 * to one DataSet, with SearchFor choosing which statements run. The method shares instance state
 * with the rest of the partial class: DB, the parallel arrParam/arrValue/arrType/arrDbType/arrSize
 * lists, and arrResponse, which getAllResponse turns into the Result.
 */
using System;
using System.Collections;
using System.Web;
using System.Data;
using System.ServiceModel;
using System.ServiceModel.Activation;
using System.ServiceModel.Web;
using DBOperation;
using JalraVex;

namespace RESTMelranex
{
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
        #region Search Function
        //Search by name
        public SearchMembers SearchByName(string TokenID, string Name, string LookIn = "", string SearchFor = "", string SearchPhrase = "")
        {
            string strQuery = string.Empty;
            string strQuery2 = string.Empty;
            string term;
            string ID;
            // SearchPhrase picks the match mode; null or empty becomes "0", and the value is
            // trimmed, so " 1 " still selects Contains.
            string filterPhrase = string.IsNullOrEmpty(SearchPhrase) ? "0" : SearchPhrase.Trim();
            DataTable dt;
            bool connOpened = false;
            DataSet ds = new DataSet();
            term = Name;
            SearchMembers objSearchResult = new SearchMembers();
            LoginDetails objLoginDetail = new LoginDetails();
            try
            {
                // The token is checked first; a missing cache entry or a null login detail returns
                // code "1" with InvalidTokenResponse before any database work.
                if (cacheExist(TokenID) == false || GetLoginDetail(TokenID) == null)
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objSearchResult.Result = getAllResponse(arrResponse);
                    return objSearchResult;
                }
                else if (string.IsNullOrEmpty(Name))
                {
                    // A null or empty Name returns code "1" without touching the database.
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No Name specified");
                    objSearchResult.Result = getAllResponse(arrResponse);
                    return objSearchResult;
                }

                // Single quotes are doubled for the SQL string literal, e.g. o'brien becomes
                // o''brien.
                term = term.Replace("'", "''");
                // Any SearchPhrase other than "1" falls through default into the wildcard case.
                switch (filterPhrase)
                {
                    default:
                    case "0"://Wild Card
                        // The term is wrapped in %, so a match anywhere counts; "o''brien" becomes
                        // "%O''BRIEN%" after ToUpper. The columns are also upper-cased, so the
                        // comparison ignores case.
                        term = "%" + term + "%";
                        // strQuery is used in the file statement and strQuery2 in the folder
                        // statement; both also test DOCID.
                        strQuery = "(UPPER(F.FILENAME) LIKE '" + term.ToString().ToUpper() + "' ESCAPE '\\') OR (UPPER(F.FILEID) LIKE '" + term.ToString().ToUpper() + "' ESCAPE '\\') OR (UPPER(F.DOCID) LIKE '" + term.ToUpper() + "' ESCAPE '\\')";
                        strQuery2 = "( UPPER(F.FOLDERNAME) LIKE '" + term.ToString().ToUpper() + "' ESCAPE '\\') OR ( UPPER(F.FOLDERID) LIKE '" + term.ToString().ToUpper() + "' ESCAPE '\\') OR (UPPER(F.DOCID) LIKE '" + term.ToUpper() + "' ESCAPE '\\')";
                        break;
                    case "1"://Contains
                        // Contains mode rebuilds the term from the raw Name through
                        // getFilteredString and doubles quotes again; no % is added in this case.
                        term = getFilteredString(Name).Replace("'", "''");
                        // Each " OR " in the filtered term becomes a new LIKE on the same column,
                        // so "A OR B" yields UPPER(F.FILENAME) LIKE 'A' ESCAPE '\' OR
                        // UPPER(F.FILENAME) LIKE 'B' ESCAPE '\', and the same for FILEID and
                        // DOCID.
                        strQuery = "(UPPER(F.FILENAME) LIKE '" + term.Replace(" OR ", "' ESCAPE '\\' OR UPPER(F.FILENAME) LIKE '").ToUpper() + "' ESCAPE '\\' ) OR (UPPER(F.FILEID) LIKE '" + term.Replace(" OR ", "' ESCAPE '\\' OR UPPER(F.FILEID) LIKE '").ToUpper() + "' ESCAPE '\\') OR (UPPER(F.DOCID) LIKE '" + term.Replace(" OR ", "' ESCAPE '\\' OR UPPER(F.DOCID) LIKE '").ToUpper() + "' ESCAPE '\\')";
                        strQuery2 = "(UPPER(F.FOLDERNAME) LIKE '" + term.Replace(" OR ", "' ESCAPE '\\' OR UPPER(F.FOLDERNAME) LIKE '").ToUpper() + "' ESCAPE '\\' ) OR (UPPER(F.FOLDERID) LIKE '" + term.Replace(" OR ", "' ESCAPE '\\' OR UPPER(F.FOLDERID) LIKE '").ToUpper() + "' ESCAPE '\\') OR (UPPER(F.DOCID) LIKE '" + term.Replace(" OR ", "' ESCAPE '\\' OR UPPER(F.DOCID) LIKE '").ToUpper() + "' ESCAPE '\\')";
                        break;
                }

                // The outer parentheses keep the OR chain together when it is joined with AND into
                // the WHERE clauses below.
                if (strQuery != "")
                {
                    strQuery = "(" + strQuery + ")";
                }
                if (strQuery2 != "")
                {
                    strQuery2 = "(" + strQuery2 + ")";
                }
                // connOpened is set right after opening so the catch block knows whether a close
                // is needed.
                DB = new clsSQLDBOperation(connStr);
                DB.OpenConnection();
                connOpened = true;

                //Look In start();
                string FOLDERID = DB.cmdExecuteScalar("SELECT DBO.IDFROMPATH('" + (LookIn ?? "").Replace("'", "''") + "')", false).ToString();
                // DBO.IDFROMPATH turns LookIn into a folder id; an empty result or -1 leaves ID
                // empty, so the search is not limited to any folder.
                if ((string.IsNullOrEmpty(FOLDERID)) || (FOLDERID == "-1"))
                {
                    ID = "";
                }
                else
                {
                    // Otherwise ID is an INNER JOIN added after the last LEFT JOIN of both
                    // statements, so only rows whose FOLDERID appears among the FID values from
                    // GETSUBFOLDERSID for that folder remain.
                    ID = " INNER JOIN (SELECT FID FROM GETSUBFOLDERSID('" + FOLDERID + "')) FR ON F.FOLDERID=FR.FID";
                }
                //Look In end();

                string strSearch1;
                string strSearch2;

                // The file statement reads CONTAINER and skips rows flagged deleted, rows without
                // a FOLDERID and rows with a non-empty BATCHID. CKNAME is blank when CHECKOUTBY is
                // null, and TOKENID and HASCHILD are inserted as NULL.
                strSearch1 = "INSERT INTO #MYTABLESEARCH(FFID,FNAME,FDESC,CRDATE,ACDATE,MDDATE,SEID,ATID,FSIZE,OWNERID,CKOUT,CKNAME, NOTES,LINKTO,VERSIONS,PAGECOUNTS,FLAGIMAGE,SECTIONNAME,SECTIONID,VERSIONNOTE,ONAME,PROFID,OCR_FLAG,DOCUMENTTYPE,TOKENID,VERSIONOWNER,VOWNERNAME,LOCATION,FLGNAME,PARENTID,HASCHILD,PAGES,DOCID) " +
                         "SELECT F.FILEID,F.FILENAME,F.FILEDESC,F.FILECREATEDDATE,F.FILEACCESSEDDATE,F.FILEMODIFIEDDATE, " +
                         "F.SECURITYID,F.AUDITID,F.FILESIZE,F.OWNERID,F.CHECKOUTBY,CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END, F.NOTES,F.LINKTO,F.VERSIONS,\tF.PAGECOUNT, " +
                         "FM.FLAGIMAGEID, SE.SECTIONNAME, F.SECTIONID, F.VERSIONNOTE, U1.USERNAME, F.PROFID, F.OCR_FLAG,F.DOCUMENTTYPE,NULL AS TOKENID, F.VERSIONOWNER,DBO.GETUSERNAME(F.VERSIONOWNER) AS VOWNERNAME,DBO.NAMEPATH(F.FILEID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERID,NULL AS HASCHILD,F.PAGECOUNT,F.DOCID " +
                         "FROM CONTAINER F" +
                         " LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID" +
                         " LEFT OUTER JOIN USERMASTER U1 ON F.OWNERID=U1.USERID" +
                         " LEFT OUTER JOIN FLAGMASTER FM ON FM.FLAGID=F.FLAGID" +
                         " LEFT OUTER JOIN SECTION SE ON F.SECTIONID=SE.SECTIONID" + ID +
                         " WHERE FILEDELETEFLAG <>'Y' AND F.FOLDERID IS NOT NULL  AND (F.BATCHID IS NULL OR F.BATCHID ='') " +
                         "AND " + strQuery +
                         " ORDER BY UPPER(F.FILENAME)";

                // The folder statement fills the same temporary table with a different column
                // list: version data is NULL, FSIZE is NULL, and FOLDERHEADER goes into PARENTID.
                strSearch2 = "INSERT INTO #MYTABLESEARCH(FFID,FNAME,FDESC,CRDATE,ACDATE,MDDATE,SEID,PFID,ATID,FSIZE,OWNERID,CKOUT, CKNAME,FLAGIMAGE,SECTIONNAME,SECTIONID,ICONID,NOTES,ONAME,PROFID,TOKENID,VERSIONOWNER,VOWNERNAME,LOCATION,FLGNAME,PARENTID,HASCHILD,PAGES,DOCID) " +
                         "SELECT  F.FOLDERID,F.FOLDERNAME,F.FOLDERDESC,F.FOLDERCREATEDATE,F.FOLDERACCESSEDDATE, " +
                         "F.FOLDERMODIFIEDDATE,F.SECURITYID,F.PROFILEID,F.AUDITID,NULL,F.OWNERID,F.CHECKOUTBY, CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END, FM.FLAGIMAGEID, SE.SECTIONNAME, " +
                         "F.SECTIONID, ICONID, F.NOTES, U1.USERNAME,F.PROFID,NULL AS TOKENID, NULL AS VERSIONOWNER,NULL AS VOWNERNAME,DBO.NAMEPATH(F.FOLDERID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERHEADER,F.HASCHILD,NULL AS PAGES,F.DOCID " +
                         "FROM FOLDERSTRUCTURE F  " +
                         "LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID " +
                         "LEFT OUTER JOIN USERMASTER U1 ON F.OWNERID=U1.USERID " +
                         "LEFT OUTER JOIN FLAGMASTER FM ON FM.FLAGID=F.FLAGID " +
                         "LEFT OUTER JOIN SECTION SE ON F.SECTIONID=SE.SECTIONID" + ID +
                         " WHERE (F.FOLDERDELETEFLAG<>'Y' AND F.FOLDERHEADER IS NOT NULL) " +
                         "AND (" + strQuery2 + ") " +
                         " ORDER BY UPPER(F.FOLDERNAME)";

                // An empty SearchFor runs both statements, files first, giving up to two tables in
                // ds.
                if (string.IsNullOrEmpty(SearchFor))
                {
                    // The five lists are parallel, so entry n of each describes parameter n; the
                    // Adds must keep the same order in every list.
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(strSearch1);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(strSearch1.Length);

                    arrParam.Add("UID"); //--------------Add user id to parameter array start()
                    // The login detail is read again for UID; if it is null at this point, the
                    // fixed id "UR0001" is sent, typed Char with size 6.
                    objLoginDetail = GetLoginDetail(TokenID);
                    if (objLoginDetail == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(objLoginDetail.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);          //--------------Add user id to parameter array end();              

                    dt = new DataTable("FILES");
                    // The DataTable made on the line above is replaced by the one the procedure
                    // returns.
                    dt = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                    ds.Tables.Add(dt);
                    //**************folder
                    arrParam = new System.Collections.ArrayList();
                    // Every parameter list, arrReturn included, is recreated so the folder call
                    // carries none of the file call's entries.
                    arrValue = new System.Collections.ArrayList();
                    arrType = new System.Collections.ArrayList();
                    arrReturn = new System.Collections.ArrayList();
                    arrDbType = new System.Collections.ArrayList();
                    arrSize = new System.Collections.ArrayList();

                    arrParam.Add("STRSEARCH");
                    arrValue.Add(strSearch2);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(strSearch1.Length);

                    arrParam.Add("UID"); //--------------Add user id to parameter array start()
                    objLoginDetail = GetLoginDetail(TokenID);
                    if (objLoginDetail == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(objLoginDetail.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);
                    dt = new DataTable("FOLDER");
                    dt = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                    ds.Tables.Add(dt);
                }
                else if (SearchFor.ToUpper() == "FILES")
                {
                    // "FILES" in any case, because of ToUpper, runs only the file statement.
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(strSearch1);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(strSearch1.Length);

                    arrParam.Add("UID"); //--------------Add user id to parameter array start()
                    objLoginDetail = GetLoginDetail(TokenID);
                    if (objLoginDetail == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(objLoginDetail.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);       //--------------Add user id to parameter array end();  

                    dt = new DataTable("FILES");
                    dt = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                    ds.Tables.Add(dt);

                }
                else if (SearchFor.ToUpper() == "FOLDERS")
                {
                    // "FOLDERS" runs only the folder statement. Any other SearchFor value runs
                    // neither, leaves ds empty and so ends in the blank-data response.
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(strSearch2);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(strSearch1.Length);

                    arrParam.Add("UID"); //--------------Add user id to parameter array start()
                    objLoginDetail = GetLoginDetail(TokenID);
                    if (objLoginDetail == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(objLoginDetail.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6); //--------------Add user id to parameter array end();

                    dt = new DataTable("FOLDER");
                    dt = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                    ds.Tables.Add(dt);


                }

                // The connection is closed here and connOpened cleared, so a later exception does
                // not close it a second time.
                DB.closeConnection();
                connOpened = false;
                int rCount = 0;
                // Rows are summed over the one or two tables; for example 0 files and 3 folders
                // gives 3, which counts as success.
                for (int cc = 0; cc < ds.Tables.Count; cc++)
                {
                    rCount += ds.Tables[cc].Rows.Count;
                }
                if (rCount > 0)
                {
                    // ClassID from GetUserID is passed with the whole DataSet to
                    // FillSearchDetails, which fills Detail.
                    string ClassID = GetUserID(TokenID);
                    //SearchResults
                    arrResponse = new System.Collections.ArrayList();
                    // Code "0" marks success; every other exit sets code "1".
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objSearchResult.Result = getAllResponse(arrResponse);
                    objSearchResult.Detail = FillSearchDetails(ds, ClassID);

                }
                else
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    // With no rows the result carries code "1" and the blank-data message, and
                    // Detail is left unset.
                    arrResponse.Add(blnak_data_msg);
                    objSearchResult.Result = getAllResponse(arrResponse);
                }

                return objSearchResult;
            }
            catch (Exception e)
            {
                // The close happens only if the connection was opened and not yet closed by the
                // normal path.
                if (connOpened)
                {
                    DB.closeConnection();
                }

                arrResponse = new System.Collections.ArrayList();
                arrResponse.Add("1");
                // The exception message is added to the common prefix and returned as a normal
                // result instead of being rethrown.
                arrResponse.Add(common_exception_msg + e.Message);
                objSearchResult.Result = getAllResponse(arrResponse);
                return objSearchResult;
            }
            finally
            {
                // The finally block runs on every return, including the early token and name
                // checks, so the Format query parameter always sets the outgoing response format.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);

            }
        }
        #endregion
    }
	

}
