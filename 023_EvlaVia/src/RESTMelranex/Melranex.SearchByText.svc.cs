/*
 * Answers a text search by checking the caller's token, turning the search text into LIKE patterns
 * and a full-text CONTAINS clause, and running the resulting INSERT statements through the
 * API_ADVANCESEARCH stored procedure for files, for folders, or for both. SetSearchQueryFromDB
 * converts the text into a pattern whose " OR " separators SearchByText later expands into one
 * LIKE per column. The file query matches names, ids, descriptions, notes, profile property values
 * and version notes, and unions in full-text content matches. The folder query matches the folder
 * columns and folder property values, and an optional LookIn path narrows both queries to a folder
 * subtree. Both methods open a connection through the shared DB field and release it in finally,
 * so SetSearchQueryFromDB has to finish before SearchByText opens its own connection.
 */
using System;
using System.Collections;
using System.Data;
using System.Globalization;
using System.Linq;
using System.ServiceModel.Activation;
using System.ServiceModel.Web;

namespace RESTMelranex
{
    /// <summary>
    /// Melranex Restfull Services
    /// </summary>
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
        /// <summary>
        /// TokenID must be in the cache, and Text is the search text. LookIn is an optional folder
        /// path. SearchFor selects "FILES" or "FOLDERS" (case-insensitive), or both when empty; any
        /// other value runs no query and yields the empty-data response. SearchPhrase picks the
        /// match mode and is treated as "0" when null or empty. The result carries a status code
        /// and message in Result, and matched rows in Detail on success.
        /// </summary>
        public SearchMembers SearchByText(string TokenID, string Text, string LookIn = "", string SearchFor = "", string SearchPhrase = "")
        {
            string strFolderSearchQuery;
            string strFileSeartchQuery;
            string strFileVersionSearchQuery;
            string strStoredProcedureString = string.Empty;
            string strOut;
            string strSearchTextPib = "";

            string strKeyword_SQL;
            string strInnerFolderQueryFB;
            string strInnerFolderJoin1 = "", strInnerFolderJoin6 = "";
            string strFileInsertQuery;
            string strFolderInsertQuery;
            DataTable dt;
            DataSet dsAdvanceSearchResult = new DataSet();
            SearchMembers LstWithDetails = new SearchMembers();
            LoginDetails lstLoginDetail = new LoginDetails();

            try
            {
                // Mode values used below: "1" splits the text into OR-joined terms for both the
                // LIKE and the full-text matching. "2" passes the text to CONTAINS as typed. "0"
                // wraps it in double quotes so the words are searched as one phrase. Any other
                // value leaves the full-text clause empty.
                string stroption = string.IsNullOrEmpty(SearchPhrase) ? "0" : SearchPhrase.Trim();

                // The token check runs first, so an unknown token causes no database work. Status
                // "1" in the first response element marks a failure here and in the other error
                // paths.
                if (cacheExist(TokenID) == false)
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    LstWithDetails.Result = getAllResponse(arrResponse);
                    return LstWithDetails;
                }
                // A null or empty Text is rejected before any pattern building, which upper-cases
                // and splits it.
                if (string.IsNullOrEmpty(Text))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No Text specified");
                    LstWithDetails.Result = getAllResponse(arrResponse);
                    return LstWithDetails;
                }

                string[] strKeywordlist = Text.ToUpper(Ci).Trim().Split(' ');

                string strSearchKeywordSQL = getFilteredString(Text);
                string[] searchkeywords = getFilteredString(Text).Split(' ');
                strSearchKeywordSQL = strSearchKeywordSQL.Replace("'", "''");

                // Maps the caller's mode onto SetSearchQueryFromDB's options. Mode "1" becomes
                // option "0", giving one OR-joined pattern per word; every other mode becomes
                // option "2", keeping the whole text as one pattern. Example: Text "tax report"
                // gives "%TAX% OR %REPORT%" in mode "1" and "%TAX REPORT%" otherwise.
                string stroptionfinal = "2";

                if (stroption == "1")
                {
                    stroptionfinal = "0";
                }
                else
                {                   
                    stroptionfinal = "2";
                }
                // This call creates, closes and disposes a connection through the shared DB field
                // and then sets the field to null. It must therefore stay ahead of the point where
                // this method assigns its own connection to DB further down.
                strSearchKeywordSQL = SetSearchQueryFromDB(Text, stroptionfinal, "Y");
                // Backslashes are doubled first so that the backslashes inserted before brackets
                // in the next steps are not doubled again. Together these steps let LIKE clauses
                // that declare ESCAPE '\' read the characters literally. Example: a[1] becomes
                // a\[1\].
                if (strSearchKeywordSQL.Contains("\\"))
                {
                    strSearchKeywordSQL = strSearchKeywordSQL.Replace("\\", "\\\\");
                }
                if (strSearchKeywordSQL.Contains("["))
                {
                    strSearchKeywordSQL = strSearchKeywordSQL.Replace("[", "\\[");
                }

                if (strSearchKeywordSQL.Contains("]"))
                {
                    strSearchKeywordSQL = strSearchKeywordSQL.Replace("]", "\\]");
                }
                // Two copies are derived from the pattern. strSearchTextPib has single quotes
                // doubled and feeds every LIKE on names, ids, descriptions, notes and version
                // notes. strKeyword_SQL also maps ? to _ and feeds the full-text clause in mode
                // "1".
                strSearchTextPib = strSearchKeywordSQL.Replace("'", "''").Trim();
                strKeyword_SQL = strSearchKeywordSQL.Trim().Replace("?", "_");
                strKeyword_SQL = strKeyword_SQL.Replace("'", "''");
                int intIndexOf;
                string strExtractedString;
                switch (stroption)
                {
                    case "1":
                        // At 4000 characters or more, the CONTAINS condition is built in chunks.
                        // Each chunk ends at the last " OR " found inside the first 4000
                        // characters and becomes its own CONTAINS clause, nested into a growing OR
                        // expression.
                        if (strKeyword_SQL.Length >= 4000)
                        {
                            intIndexOf = 0;
                            strExtractedString = "";
                            while (strKeyword_SQL != "")
                            {
                                // Example: in a 5000-character pattern whose last " OR " before
                                // position 4000 sits at index 3990, the first clause takes
                                // characters 0 to 3989. The remainder then restarts at "OR ...".
                                // Once the remainder is shorter than 4000, the search covers the
                                // whole remainder.
                                if (strKeyword_SQL.Length >= 4000)
                                {
                                    intIndexOf = strKeyword_SQL.Substring(0, 4000).LastIndexOf(" OR ");
                                }
                                else
                                {
                                    intIndexOf = strKeyword_SQL.LastIndexOf(" OR ");
                                }

                                if (intIndexOf != -1)
                                {
                                    // The text before the separator becomes this chunk; when no "
                                    // OR " is found, the whole remainder is used.
                                    strExtractedString = strKeyword_SQL.Substring(0, intIndexOf);
                                }
                                else
                                {
                                    strExtractedString = strKeyword_SQL;
                                }
                                // A remainder kept from the previous pass starts with "OR" after
                                // trimming. That operator is cut off here before the text goes
                                // inside CONTAINS.
                                if (strExtractedString.Trim().StartsWith("OR"))
                                {
                                    strExtractedString = strExtractedString.Trim().Substring(2);
                                }

                                if (string.IsNullOrEmpty(strStoredProcedureString))
                                {
                                    strStoredProcedureString = " (CONTAINS (F.DOCUMENT, '" + strExtractedString + "'))";
                                }
                                else
                                {
                                    // Each new chunk wraps everything built so far in parentheses,
                                    // e.g. after three chunks "((C1 OR C2) OR C3)".
                                    strStoredProcedureString = "(" + strStoredProcedureString + " OR (CONTAINS (F.DOCUMENT, '" + strExtractedString + "')))";
                                }
                                // Remove drops only the extracted text, so the remainder begins at
                                // the separator. An index of -1 or 1 clears the remainder and ends
                                // the loop.
                                if (intIndexOf != 1 )
                                {
                                    if (intIndexOf == -1)
                                    {
                                        strKeyword_SQL = "";
                                    }
                                    else
                                    {
                                        strKeyword_SQL = strKeyword_SQL.Remove(0, intIndexOf).Trim();
                                    }
                                }
                                else
                                {
                                    strKeyword_SQL = "";
                                }                               
                            }
                        }
                        else
                        {
                            // Below 4000 characters, the whole OR-joined pattern, percent signs
                            // included, goes into a single CONTAINS clause.
                            strStoredProcedureString = " (CONTAINS (F.DOCUMENT, '" + strKeyword_SQL + "'))";
                        }
                        break;
                    case "2":
                        // Modes "2" and "0" ignore the pattern built above. They use the raw Text
                        // with quotes doubled and ? mapped to _; mode "0" additionally puts double
                        // quotes around it inside the CONTAINS string.
                        string strreplacedtext = Text.Replace("'", "''").Trim();
                        strreplacedtext = strreplacedtext.Replace("?", "_");
                        strStoredProcedureString = "(CONTAINS(F.DOCUMENT, '" + strreplacedtext + "'))";
                        break;
                    case "0":
                        strreplacedtext = Text.Replace("'", "''").Trim();
                        strreplacedtext = strreplacedtext.Replace("?", "_");
                        strStoredProcedureString = "(CONTAINS (F.DOCUMENT, '\"" + strreplacedtext + "\"'))";
                        break;
                    default:
                        break;
                }

                // Each " OR " in the pattern is expanded into a separate LIKE on the same column.
                // Example: "%TAX% OR %REPORT%" gives (UPPER(F.FILENAME) LIKE '%TAX%' OR
                // UPPER(F.FILENAME) LIKE '%REPORT%'). strFolderSearchQuery collects the file
                // columns and is used in the file query; strFileSeartchQuery collects the folder
                // columns and is used in the folder query.
                strFolderSearchQuery = "(UPPER(F.FILENAME) LIKE '" + strSearchTextPib.Replace(" OR ", "' OR UPPER(F.FILENAME) LIKE '").ToUpper().Trim() + "') OR (UPPER(F.FILEID) LIKE '" + strSearchTextPib.Replace(" OR ", "' OR UPPER(F.FILEID) LIKE '").ToUpper().Trim() + "')";
                strFileSeartchQuery = "(UPPER(F.FOLDERNAME) LIKE '" + strSearchTextPib.Replace(" OR ", "' OR UPPER(F.FOLDERNAME) LIKE '").ToUpper() + "') OR (UPPER(F.FOLDERID) LIKE '" + strSearchTextPib.Replace(" OR ", "' OR UPPER(F.FOLDERID) LIKE '").ToUpper() + "')";

                strFolderSearchQuery = strFolderSearchQuery.Trim() + " OR (UPPER(FILEDESC) LIKE '" + strSearchTextPib.Replace(" OR ", "' OR UPPER(FILEDESC) LIKE '").ToUpper().Trim() + "')";

                strFileSeartchQuery = strFileSeartchQuery.Trim() + " OR (UPPER(FOLDERDESC) LIKE '" + strSearchTextPib.Replace(" OR ", "' OR UPPER(FOLDERDESC) LIKE '").Trim() + "')";
                strFolderSearchQuery = strFolderSearchQuery + " OR (UPPER(F.NOTES) LIKE '" + strSearchTextPib.Replace(" OR ", "' OR UPPER(F.NOTES) LIKE '").ToUpper().Trim() + "')";
                strFileSeartchQuery = strFileSeartchQuery + " OR (UPPER(F.NOTES) LIKE '" + strSearchTextPib.Replace(" OR ", "' OR UPPER(F.NOTES) LIKE '").ToUpper().Trim() + "')";
                // Of the predicates built from the pattern, only the version-note ones declare
                // ESCAPE '\', so the bracket and backslash escaping above applies to them. This
                // string serves as the CASE condition of the file query. A copy of it, moved onto
                // F.VERSIONNOTE, goes into the WHERE clause.
                strFileVersionSearchQuery = "(UPPER(FV.VERSIONNOTE) LIKE '" + strSearchTextPib.Replace(" OR ", "' ESCAPE '\\' OR UPPER(FV.VERSIONNOTE) LIKE '").ToUpper().Trim() + "' ESCAPE '\\')";
                if (strFolderSearchQuery != "")                    
                {
                    strFolderSearchQuery = "(" + strFolderSearchQuery + ")";
                }
                if (strFileSeartchQuery != "")
                {
                    strFileSeartchQuery = "(" + strFileSeartchQuery + ")";
                }
                char cCounter;
                // The trailing " OR (" opens a group that the property predicate closes; strPropQ
                // and strPropQFF each get one extra ")" appended below for that purpose.
                strFolderSearchQuery += " OR (";
                strFileSeartchQuery += " OR (";
                string strPropQ = "";
                string strPropQFF = "";
                string strLeftJoin = Text;
                if (strLeftJoin != "")
                {
                    strLeftJoin = strLeftJoin.Replace("'", "''");
                }
                // Property values are matched against the whole Text, not the split pattern.
                // Quotes are doubled and the string is passed by reference to
                // ReplaceSpecialSQLCharacters before it is wrapped in %...% with ESCAPE '\'.
                ReplaceSpecialSQLCharacters(ref strLeftJoin);

                //search for profile mappings(property field)

                strPropQ = " (" + 'A'.ToString() + "1.PROPERTYVALUE LIKE '%" + strLeftJoin + "%' ESCAPE '\\')";
                // Both strings use the alias A1. The joins below bind that alias to FILEPROPERTIES
                // in the file query and to FOLDERPROPERTIES in the folder query, so the same
                // predicate text serves both.
                strPropQFF = " (" + 'A'.ToString() + "1.PROPERTYVALUE LIKE '%" + strLeftJoin + "%' ESCAPE '\\')";
                strPropQ += ")";
                strPropQFF += ")";
                // cCounter 'A' followed by "1" produces the alias A1 that the property predicates
                // reference. The joins are LEFT OUTER, so items without property rows can still
                // match on their other columns.
                cCounter = 'A';
                strInnerFolderQueryFB = "";
                strInnerFolderJoin1 = "";
                strInnerFolderJoin1 = " LEFT OUTER JOIN FILEPROPERTIES " + cCounter.ToString() + "1 ON F.FILEID=" + cCounter.ToString() + "1.FILEID";
                strInnerFolderQueryFB = " LEFT OUTER JOIN FOLDERPROPERTIES " + cCounter.ToString() + "1 ON F.FOLDERID=" + cCounter.ToString() + "1.FOLDERID";

                // This connection is created after SetSearchQueryFromDB has released the shared
                // field. It stays open for IDFROMPATH and the stored procedure calls, and is
                // released in finally.
                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();
                // LookIn is resolved to a folder id by the database function IDFROMPATH; a null
                // LookIn is sent as an empty path, with quotes doubled.
                strOut = (DB.cmdExecuteScalar("SELECT DBO.IDFROMPATH('" + (LookIn ?? "").Replace("'", "''") + "')", false)).ToString();
                // An empty result or "-1" leaves both queries unrestricted. Any other id adds an
                // inner join on GETSUBFOLDERSID, so only rows whose FOLDERID is in the returned
                // set can match.
                if (string.IsNullOrEmpty(strOut) || strOut == "-1")
                {
                    strInnerFolderJoin6 = "";
                }
                else
                {
                    strInnerFolderJoin6 = " INNER JOIN (SELECT FID FROM GETSUBFOLDERSID('" + strOut + "')) FR ON F.FOLDERID=FR.FID";
                }

                strFolderSearchQuery += strPropQ;
                strFileSeartchQuery += strPropQFF;

                string strUnion;
                strUnion = " UNION ";                
                string strTempFileVersionSearchQuery = null;

                // The WHERE clause of the file query's first SELECT tests the note on the
                // CONTAINER row. It therefore uses a copy of the version predicate with
                // FV.VERSIONNOTE replaced by F.VERSIONNOTE, while the CASE keeps testing the
                // joined FILEVERSION row.
                strTempFileVersionSearchQuery = strFileVersionSearchQuery.ToUpper().Replace("FV.VERSIONNOTE", "F.VERSIONNOTE");

                // Fills the #MYTABLESEARCH temp table with a UNION of two SELECTs, whose columns
                // must follow the INSERT list's order. The first SELECT inner-joins
                // PROFILEPROPERTIES and matches names, ids, descriptions, notes, property values
                // and version notes. The second adds CONTAINS matches on F.DOCUMENT. Both skip
                // deleted rows, rows without a FOLDERID and rows with a non-empty BATCHID. UNION
                // removes the duplicate rows that the joins can produce.
                strFileInsertQuery = "INSERT INTO #MYTABLESEARCH(FFID,FNAME,FDESC,CRDATE,ACDATE,MDDATE,SEID,ATID,FSIZE,OWNERID,CKOUT,CKNAME, " +
                                     "NOTES,LINKTO,VERSIONS,PAGECOUNTS,FLAGIMAGE,SECTIONNAME,SECTIONID,VERSIONNOTE,ONAME,PROFID,OCR_FLAG,DOCUMENTTYPE,TOKENID,VERSIONOWNER,VOWNERNAME,LOCATION,FLGNAME,PARENTID,HASCHILD,PAGES,DOCID) " +
                                     "SELECT CASE WHEN " + strFileVersionSearchQuery + "  THEN SUBSTRING(FV.FILEID,1,10) ELSE F.FILEID END AS FILEID,F.FILENAME,F.FILEDESC, " +
                                     "F.FILECREATEDDATE , F.FILEACCESSEDDATE , F.FILEMODIFIEDDATE ," +
                                     "F.SECURITYID,F.AUDITID, F.FILESIZE , F.OWNERID , F.CHECKOUTBY , " +
                                     "CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END," +
                                     "\tF.NOTES,F.LINKTO, F.VERSIONS , F.PAGECOUNT , FM.FLAGIMAGEID, SE.SECTIONNAME," +
                                     "F.SECTIONID, F.VERSIONNOTE , U1.USERNAME," +
                                     "F.PROFID,F.OCR_FLAG, F.DOCUMENTTYPE, " +
                                     "NULL AS TOKENID,  F.VERSIONOWNER,DBO.GETUSERNAME(F.VERSIONOWNER) AS VOWNERNAME," +
                                     "DBO.NAMEPATH(F.FILEID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERID,NULL AS HASCHILD,F.PAGECOUNT,F.DOCID " +
                                     "FROM CONTAINER F  LEFT OUTER JOIN " +
                                     " FILEVERSION FV ON SUBSTRING(FV.FILEID,1,10) = F.FILEID " +
                                     "LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID " +
                                     "LEFT OUTER JOIN USERMASTER U1 ON " +
                                     "F.OWNERID=U1.USERID LEFT OUTER JOIN " +
                                     "FLAGMASTER FM ON FM.FLAGID=F.FLAGID " +
                                     "LEFT OUTER JOIN SECTION SE ON F.SECTIONID=SE.SECTIONID " +
                                     "JOIN PROFILEPROPERTIES PP ON F.PROFID=PP.PROFILEID" +
                                     strInnerFolderJoin1 + strInnerFolderJoin6 +
                                     " WHERE FILEDELETEFLAG <>'Y' AND F.FOLDERID IS NOT NULL AND (F.BATCHID IS NULL OR F.BATCHID ='') AND (" + strFolderSearchQuery + " OR " + strTempFileVersionSearchQuery + ") " +
                                     strUnion + " " +
                                     "SELECT F.FILEID,F.FILENAME,F.FILEDESC,F.FILECREATEDDATE,F.FILEACCESSEDDATE,F.FILEMODIFIEDDATE, " +
                                     "F.SECURITYID,F.AUDITID,F.FILESIZE,F.OWNERID,F.CHECKOUTBY,CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END, F.NOTES,F.LINKTO,F.VERSIONS," +
                                     "\tF.PAGECOUNT, " + "FM.FLAGIMAGEID, SE.SECTIONNAME, F.SECTIONID, F.VERSIONNOTE, U1.USERNAME, F.PROFID, F.OCR_FLAG,"
                                     + "F.DOCUMENTTYPE,NULL AS TOKENID, F.VERSIONOWNER,DBO.GETUSERNAME(F.VERSIONOWNER) AS VOWNERNAME,DBO.NAMEPATH(F.FILEID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERID,NULL AS HASCHILD,F.PAGECOUNT,F.DOCID " +
                                     "FROM CONTAINER F LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID " +
                                     "LEFT OUTER JOIN USERMASTER U1 ON F.OWNERID=U1.USERID LEFT OUTER JOIN FLAGMASTER FM ON FM.FLAGID=F.FLAGID " +
                                     "LEFT OUTER JOIN SECTION SE ON F.SECTIONID=SE.SECTIONID" + strInnerFolderJoin6 +
                                     " WHERE FILEDELETEFLAG <>'Y' AND F.FOLDERID IS NOT NULL AND (F.BATCHID IS NULL OR " +
                                     "F.BATCHID ='') AND " + strStoredProcedureString;

                // The folder query reads FOLDERSTRUCTURE and inner-joins PROFILEPROPERTIES. It
                // skips deleted folders and folders without a FOLDERHEADER, which fills the
                // PARENTID column. It has no full-text part, and its rows are ordered by
                // upper-cased folder name.
                strFolderInsertQuery = "INSERT INTO #MYTABLESEARCH(FFID,FNAME,FDESC,CRDATE,ACDATE,MDDATE,SEID,PFID,ATID,FSIZE,OWNERID,CKOUT, " +
                                       "CKNAME,FLAGIMAGE,SECTIONNAME,SECTIONID,ICONID,NOTES,ONAME,PROFID,TOKENID," +
                                       "VERSIONOWNER,VOWNERNAME,LOCATION,FLGNAME,PARENTID,HASCHILD,PAGES,DOCID)  " +
                                       "SELECT  F.FOLDERID,F.FOLDERNAME,F.FOLDERDESC,F.FOLDERCREATEDATE,F.FOLDERACCESSEDDATE, F.FOLDERMODIFIEDDATE,F.SECURITYID,F.PROFILEID," +
                                       "F.AUDITID,NULL,F.OWNERID,F.CHECKOUTBY,CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END,  " +
                                       "FM.FLAGIMAGEID, SE.SECTIONNAME, F.SECTIONID, ICONID, F.NOTES, U1.USERNAME,F.PROFID, NULL AS TOKENID, " +
                                       "NULL AS VERSIONOWNER,NULL AS VOWNERNAME,DBO.NAMEPATH(F.FOLDERID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERHEADER,F.HASCHILD,NULL AS PAGES,F.DOCID FROM FOLDERSTRUCTURE F  " +
                                       "LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID  LEFT OUTER JOIN USERMASTER U1 ON " +
                                       "F.OWNERID=U1.USERID LEFT OUTER JOIN " +
                                       "FLAGMASTER FM ON FM.FLAGID=F.FLAGID LEFT OUTER JOIN SECTION SE " +
                                       "ON F.SECTIONID=SE.SECTIONID " +
                                       "JOIN PROFILEPROPERTIES PP ON F.PROFID=PP.PROFILEID" +
                                       strInnerFolderQueryFB + strInnerFolderJoin6 +
                                       " WHERE (F.FOLDERDELETEFLAG<>'Y' AND F.FOLDERHEADER IS NOT " +
                                       "NULL) AND" +
                                       strFileSeartchQuery + " ORDER BY UPPER(F.FOLDERNAME)";

                // The INSERT statement is passed to API_ADVANCESEARCH as STRSEARCH together with
                // the caller's UID. The parameter lists are shared fields: they are appended to
                // here without being cleared first, then reset after the file call so the folder
                // call receives only its own two parameters.
                if (string.IsNullOrEmpty(SearchFor))
                {
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(strFileInsertQuery);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(strFileInsertQuery.Length);

                    arrParam.Add("UID");
                    // When GetLoginDetail returns null, the fixed id "UR0001" is sent instead. UID
                    // is declared as a six-character Char.
                    lstLoginDetail = GetLoginDetail(TokenID);
                    if (lstLoginDetail == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(lstLoginDetail.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);

                    dt = new DataTable("FILES");
                    dt = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                    // Each stored procedure call contributes one table to dsAdvanceSearchResult;
                    // on this path the file table is added first and the folder table second.
                    dsAdvanceSearchResult.Tables.Add(dt);

                    arrParam = new ArrayList();
                    arrValue = new ArrayList();
                    arrType = new ArrayList();
                    arrReturn = new ArrayList();
                    arrDbType = new ArrayList();
                    arrSize = new ArrayList();

                    arrParam.Add("STRSEARCH");
                    arrValue.Add(strFolderInsertQuery);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(strFileInsertQuery.Length);

                    arrParam.Add("UID");
                    lstLoginDetail = GetLoginDetail(TokenID);
                    if (lstLoginDetail == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(lstLoginDetail.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);

                    dt = new DataTable("FOLDER");
                    dt = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                    dsAdvanceSearchResult.Tables.Add(dt);
                }
                else if (SearchFor.ToUpper() == "FILES")  
                {
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(strFileInsertQuery);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(strFileInsertQuery.Length);

                    arrParam.Add("UID");
                    lstLoginDetail = GetLoginDetail(TokenID);
                    if (lstLoginDetail == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(lstLoginDetail.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);
                    dt = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                    dsAdvanceSearchResult.Tables.Add(dt);
                }
                else if (SearchFor.ToUpper() == "FOLDERS") 
                {
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(strFolderInsertQuery);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(strFileInsertQuery.Length);

                    arrParam.Add("UID");
                    lstLoginDetail = GetLoginDetail(TokenID);
                    if (lstLoginDetail == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(lstLoginDetail.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);
                    dt = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                    dsAdvanceSearchResult.Tables.Add(dt);
                }

                int intCount = 0;

                // Rows are totalled across whichever tables were added. With no table, or with
                // only empty ones, the count stays 0.
                for (int intFunctionCounter = 0; intFunctionCounter < dsAdvanceSearchResult.Tables.Count; intFunctionCounter++)
                {
                    intCount = (intCount + dsAdvanceSearchResult.Tables[intFunctionCounter].Rows.Count);
                }
                DB.closeConnection();
                // Any row gives status "0" with the success message plus the converted rows. No
                // rows give status "1" with the empty-data message and leave Detail unset.
                if (intCount > 0)
                {
                    // FillSearchDetails receives the id from GetUserID, a separate lookup from the
                    // GetLoginDetail call used for the UID parameter.
                    string UserId = GetUserID(TokenID);
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    LstWithDetails.Result = getAllResponse(arrResponse);

                    LstWithDetails.Detail = FillSearchDetails(dsAdvanceSearchResult, UserId);
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    LstWithDetails.Result = getAllResponse(arrResponse);
                }

                return LstWithDetails;

            }
            catch (Exception err)
            {
                // An exception here, including one rethrown by SetSearchQueryFromDB, is logged
                // through Error_Display. It is then returned as status "1" with the exception
                // message appended, instead of propagating.
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                EvlaVia.Common.Error_Display(err);
                arrResponse.Add(common_exception_msg + err.Message);
                LstWithDetails.Result = getAllResponse(arrResponse);
                return LstWithDetails;
            }
            finally
            {
                // The null check covers exits taken before this method assigned its own
                // connection, where SetSearchQueryFromDB may already have cleared the field.
                // Otherwise the connection is closed again, disposed, and the field cleared.
                if (DB != null)
                {
                    DB.closeConnection();
                    DB.Dispose();
                    DB = null;
                }
                // The response format follows the request's "Format" query parameter. Because this
                // runs in finally, it is set on every exit, including the early token and text
                // failures.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
        /// <summary>
        /// Turns space-separated search text into a LIKE pattern. Option "0" OR-joins one pattern
        /// per word, option "1" AND-joins them, and option "2" keeps the whole text as one pattern;
        /// any other option returns an empty string. The method opens and releases a connection on
        /// the shared DB field, so it must not run while a caller holds that field.
        /// </summary>
        private string SetSearchQueryFromDB(string strsearch, string rdooption, string strcontent)
        {
            try
            {
                // aWords is upper-cased with the configured culture and drives the returned
                // pattern. Splitting on single spaces means consecutive spaces yield empty words.
                string[] aWords = strsearch.ToUpper(EvlaVia.Common.getculture()).Trim().Split(' ');
                string[] aWordsContent = strsearch.Trim().Split(' ');
                string strsearchpib;
                string strsearchpibcontent = "";
                strsearchpib = "";
                DB = new DBOperation.clsSQLDBOperation(EvlaVia.Common.GetConnStr());
                DB.OpenConnection();
                // Option "0" joins the words with " OR ". A "*" or "*.*" gives "%" when it is the
                // first word; later, it is wrapped in "%" with the asterisks kept. A word with one
                // leading "*" becomes an ends-with pattern. A word without "*" becomes a contains
                // pattern. A word with any other "*" maps each one to "%" and gets only a trailing
                // "%". Example: "tax *doc q*r" gives "%TAX% OR %DOC OR Q%R%".
                if (rdooption == "0")
                {
                    for (short sWordCounter = 0; sWordCounter <= aWords.Length - 1; sWordCounter++)
                    {
                        if (aWords[sWordCounter].ToString() == "*.*" | aWords[sWordCounter].ToString() == "*")
                        {
                            if (strsearchpib == "")
                            {
                                strsearchpib = "%";
                            }
                            else
                            {
                                strsearchpib = strsearchpib + " OR %" + aWords[sWordCounter] + "%";
                            }
                        }
                        else if (aWords[sWordCounter] != "" && aWords[sWordCounter].Substring(0, 1) == "*" && !aWords[sWordCounter].Substring(1).Contains("*"))
                        {
                            if (strsearchpib == "")
                            {
                                strsearchpib = "%" + aWords[sWordCounter].Substring(1);
                            }
                            else
                            {
                                strsearchpib = strsearchpib + " OR %" + aWords[sWordCounter].Substring(1);
                            }
                        }
                        else
                        {
                            if (strsearchpib == "")
                            {
                                if (aWords[sWordCounter].Contains('*') == false)
                                    strsearchpib = "%" + aWords[sWordCounter].Replace("*", "%") + "%";
                                else
                                    strsearchpib = aWords[sWordCounter].Replace('*', '%') + "%";
                            }
                            else
                            {
                                if (aWords[sWordCounter].Contains('*') == false)
                                    strsearchpib = strsearchpib + " OR %" + aWords[sWordCounter].Replace("*", "%") + "%";
                                else
                                    strsearchpib = strsearchpib + " OR " + aWords[sWordCounter].Replace('*', '%') + "%";
                            }
                        }
                        if (strcontent == "Y")
                        {
                            if (strsearchpibcontent == "")
                            {
                                if (aWordsContent[sWordCounter].ToString().StartsWith("*"))
                                {
                                    if (!(aWordsContent[sWordCounter].ToString().Trim() == "*.*"))
                                    {
                                        var strParam = new ArrayList();
                                        strParam.Add("STRSEARCH");
                                        var strValue = new ArrayList();
                                        strValue.Add(aWordsContent[sWordCounter].Replace("*", "%"));
                                        var dt = DB.storeProcedureDataTable("RETURN_FULLTEXTDATA", strParam, strValue, null);
                                        foreach (DataRow dr in dt.Rows)
                                        {
                                            if (strsearchpibcontent == "")
                                            {
                                                strsearchpibcontent = "\"" + dr[0].ToString() + "*\"";
                                            }
                                            else
                                            {
                                                strsearchpibcontent = strsearchpibcontent + " OR \"" + dr[0].ToString() + "*\"";
                                            }
                                        }
                                        if (dt.Rows.Count == 0)
                                        {
                                            if (strsearchpibcontent == "")
                                            {
                                                strsearchpibcontent = "\"" + aWordsContent[sWordCounter] + "*\"";
                                            }
                                            else
                                            {
                                                strsearchpibcontent = strsearchpibcontent + " OR \"" + aWordsContent[sWordCounter] + "*\"";
                                            }
                                        }
                                    }
                                }
                                else
                                    strsearchpibcontent = "\"" + aWordsContent[sWordCounter].ToString() + "*\"";
                            }
                            else
                            {
                                if (aWordsContent[sWordCounter].ToString().StartsWith("*"))
                                {
                                    if (!(aWordsContent[sWordCounter].ToString().Trim() == "*.*"))
                                    {
                                        var strParam = new ArrayList();
                                        strParam.Add("STRSEARCH");
                                        var strValue = new ArrayList();
                                        strValue.Add(aWordsContent[sWordCounter].Replace("*", "%"));
                                        var dt = DB.storeProcedureDataTable("RETURN_FULLTEXTDATA", strParam, strValue, null);
                                        foreach (DataRow dr in dt.Rows)
                                        {
                                            if (strsearchpibcontent == "")
                                            {
                                                strsearchpibcontent = "\"" + dr[0].ToString() + "*\"";
                                            }
                                            else
                                            {
                                                strsearchpibcontent = strsearchpibcontent + " OR \"" + dr[0].ToString() + "*\"";
                                            }
                                        }
                                        if (dt.Rows.Count == 0)
                                        {
                                            if (strsearchpibcontent == "")
                                            {
                                                strsearchpibcontent = "\"" + aWordsContent[sWordCounter] + "*\"";
                                            }
                                            else
                                            {
                                                strsearchpibcontent = strsearchpibcontent + " OR \"" + aWordsContent[sWordCounter] + "*\"";
                                            }
                                        }
                                    }
                                }
                                else
                                    strsearchpibcontent = strsearchpibcontent + " OR \"" + aWordsContent[sWordCounter].ToString() + "*\"";
                            }
                        }
                    }
                }
                else if (rdooption == "1")
                {
                    // Option "1" applies similar per-word rules but joins the patterns with " AND
                    // ". Example: "tax report" gives "%TAX% AND %REPORT%".
                    for (short sWordCounter = 0; sWordCounter <= aWords.Length - 1; sWordCounter++)
                    {
                        if (aWords[sWordCounter].ToString() == "*.*" | aWords[sWordCounter].ToString() == "*")
                        {
                            if (strsearchpib == "")
                            {
                                strsearchpib = "%";
                            }
                            else
                            {
                                strsearchpib = strsearchpib + " AND %" + aWords[sWordCounter] + "%";
                            }
                        }
                        else if ((aWords[sWordCounter]).Substring(0, 1) == "*" && !aWords[sWordCounter].Substring(1).Contains("*"))
                        {
                            if (strsearchpib == "")
                            {
                                strsearchpib = "%" + aWords[sWordCounter].Substring(1);
                            }
                            else
                            {
                                strsearchpib = "%" + strsearchpib + " AND %" + aWords[sWordCounter] + "%";
                            }
                        }
                        else
                        {
                            if (strsearchpib == "")
                                strsearchpib = "%" + aWords[sWordCounter].Replace("*", "%") + "%";
                            else
                                strsearchpib = strsearchpib + " AND %" + aWords[sWordCounter].Replace("*", "%") + "%";
                        }
                        if (strsearchpibcontent == "")
                        {
                            strsearchpibcontent = "\"" + aWordsContent[sWordCounter] + "*\"";
                        }
                        else
                        {
                            strsearchpibcontent = strsearchpibcontent + " AND \"" + aWordsContent[sWordCounter] + "*\"";
                        }
                    }

                }
                else if (rdooption == "2")
                {
                    // Option "2" keeps the text whole: asterisks become "%", and the text is
                    // upper-cased and wrapped in "%", so "Annual rep*" gives "%ANNUAL REP%%".
                    // Because SearchByText splits on " OR ", text with a separate word "or" is
                    // still split there. Example: "cats or dogs" yields the LIKE terms "%CATS" and
                    // "DOGS%".
                    if (strsearch.Contains("*"))
                    {
                        strsearch = strsearch.Replace("*", "%");
                    }
                    strsearchpib = "%" + strsearch.ToUpper(EvlaVia.Common.getculture()) + "%";
                    strsearchpibcontent = strsearch;
                }
                // The ? mapping runs after every option, so a ? in the text matches exactly one
                // character in LIKE.
                strsearchpib = strsearchpib.Replace('?', '_');
                strsearchpibcontent = strsearchpibcontent.Replace('?', '_');
                return strsearchpib;
            }
            catch (Exception err)
            {
                // The error is logged and rethrown, so SearchByText's catch turns it into a status
                // "1" response; this method's finally releases the shared DB field before that
                // happens.
                EvlaVia.Common.Error_Display(err);
                throw;
            }
            finally
            {
                // Disposing the connection and nulling the shared field leave the caller free to
                // assign a new connection to DB afterwards.
                if (!(DB == null))
                {
                    DB.closeConnection();
                    DB.Dispose();
                    DB = null;
                }
            }
        }
    }
}
