/*
 * Runs two kinds of document search for a caller identified by a cached token, and returns a
 * status result plus details. The text search builds two SQL statements. One finds files by name,
 * ID, description, notes, property value and full-text document content. The other finds folders.
 * Each statement goes to the API_ADVANCESEARCH procedure with the caller's user ID. The
 * saved-search path loads a stored search row and its profile criteria from the database, copies
 * them onto a Search object, lets that object produce a DataSet, and names the returned tables by
 * their columns. Both paths use the class's shared DB field and arrResponse list, and report "0"
 * for success or "1" for failure through getAllResponse.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel.Web;
using System.Data;
using System.Collections;
using System.Web;
using System.Runtime.InteropServices;
using System.Security.Principal;
using System.ServiceModel.Activation;
using System.Data.SqlClient;
using System.Security;
using System.Security.Cryptography;
using System.Xml.Serialization;
using HiQPdf;
using System.Threading.Tasks;
using JalraVex;
using System.Dynamic;

namespace RESTMelranex
{
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
        #region "BASIC SEARCH"
        /// <summary>
        /// Searches files and folders for Text. LookIn limits results to the folders
        /// GETSUBFOLDERSID returns for it, unless it is empty or "-1". SearchFor picks "FILES",
        /// "FOLDERS", or both when empty. Matching rows are shaped by FillSearchDetails. Errors
        /// come back as a "1" result, not as an exception.
        /// </summary>
        public SearchMembers DV_SearchByText(string TokenID, string Text, string LookIn = "", string SearchFor = "")
        {
            string FVCaseString, PCaseString, VersionString, strContainsString,FolderLookIn;
            string FieldStringCondition = "", OutString = "";
            DataTable FilteredTable;
            DataSet ResultDataSet = new DataSet();
            string OriginalText = Text;
            SearchMembers ResultSearchMembers = new SearchMembers();
            string[] splitToken;
            string UserID;
            LoginDetails LDetail = new LoginDetails();
            string SameCaseString;
            string BooleanTextSearch, JoinLookIn;
            int TableCount;
            // Holds a local reference to the connection put in the shared DB field, so finally
            // disposes the one this call opened. It stays null when the method returns before
            // opening a connection.
            DBOperation.clsSQLDBOperation SearchDB = null;
            try
            {


                // These early returns sit inside try, so finally still runs and sets the response
                // format for them too.
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    ResultSearchMembers.Result = getAllResponse(arrResponse);
                    return ResultSearchMembers;
                }

                if (string.IsNullOrEmpty(Text))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No Text specified");
                    ResultSearchMembers.Result = getAllResponse(arrResponse);
                    return ResultSearchMembers;
                }

                // The filtered, quote-doubled Text feeds the LIKE clauses below. The full-text
                // terms and the property match start again from OriginalText instead.
                Text = getFilteredString(Text);

                Text = Text.Replace("'", "''");
                // Splits on single spaces only, so two spaces in a row give an empty token, which
                // becomes the term "*".
                splitToken = OriginalText.ToUpper(Ci).Trim().Split(' ');
                BooleanTextSearch = "";
                // Turns each word into a quoted prefix term joined by OR. For example, "tax
                // report" becomes "TAX*" OR "REPORT*", each term in double quotes.
                for (short i = 0; i <= Convert.ToInt16(splitToken.Length - 1); i++)
                {
                    if (BooleanTextSearch == "")
                        BooleanTextSearch = "\"" + splitToken[i] + "*\"";
                    else
                        BooleanTextSearch = BooleanTextSearch + " OR \"" + splitToken[i] + "*\"";
                }
                BooleanTextSearch = BooleanTextSearch.Replace("?", "_");
                // Doubling quotes keeps a quote in the words from ending the SQL literal these
                // terms are placed into.
                BooleanTextSearch = BooleanTextSearch.Replace("'", "''");

                // Each " OR " inside Text splits into another LIKE on the same column. "A OR B"
                // becomes UPPER(F.FILENAME) LIKE 'A' OR UPPER(F.FILENAME) LIKE 'B'. The match is
                // case-sensitive, so a lowercase "or" is not split. No % is added here, so any
                // wildcards come from Text as getFilteredString returns it.
                FVCaseString = "(UPPER(F.FILENAME) LIKE '" + Text.Replace(" OR ", "' OR UPPER(F.FILENAME) LIKE '").ToUpper().Trim() + "') OR (UPPER(F.FILEID) LIKE '" + Text.Replace(" OR ", "' OR UPPER(F.FILEID) LIKE '").ToUpper().Trim() + "')";

                // Folder counterpart: matches FOLDERNAME and FOLDERID the same way the file clause
                // matches FILENAME and FILEID.
                PCaseString = "(UPPER(F.FOLDERNAME) LIKE '" + Text.Replace(" OR ", "' OR UPPER(F.FOLDERNAME) LIKE '").ToUpper() + "') OR (UPPER(F.FOLDERID) LIKE '" + Text.Replace(" OR ", "' OR UPPER(F.FOLDERID) LIKE '").ToUpper() + "')";

                FVCaseString = FVCaseString.Trim() + " OR (UPPER(FILEDESC) LIKE '" + Text.Replace(" OR ", "' OR UPPER(FILEDESC) LIKE '").ToUpper().Trim() + "')";

                PCaseString = PCaseString.Trim() + " OR (UPPER(FOLDERDESC) LIKE '" + Text.Replace(" OR ", "' OR UPPER(FOLDERDESC) LIKE '").Trim() + "')";

                FVCaseString = FVCaseString + " OR (UPPER(F.NOTES) LIKE '" + Text.Replace(" OR ", "' OR UPPER(F.NOTES) LIKE '").ToUpper().Trim() + "')";

                PCaseString = PCaseString + " OR (UPPER(F.NOTES) LIKE '" + Text.Replace(" OR ", "' OR UPPER(F.NOTES) LIKE '").ToUpper().Trim() + "')";

                // VersionString tests the joined FILEVERSION row's note. It appears only in the
                // SELECT's CASE, where it picks which ID expression is output, not in the WHERE
                // clause.
                VersionString = "(UPPER(FV.VERSIONNOTE) LIKE '" + Text.Replace(" OR ", "' ESCAPE '\\' OR UPPER(FV.VERSIONNOTE) LIKE '").ToUpper().Trim() + "' ESCAPE '\\')";

                // CONTAINS is the SQL Server full-text predicate, so F.DOCUMENT needs a full-text
                // index for this clause to run.
                strContainsString = "(CONTAINS (F.DOCUMENT, '" + BooleanTextSearch + "'))";

                // Parentheses group all the LIKE tests, so the " OR (" property match added next
                // combines with the whole group.
                if (FVCaseString != "")
                    FVCaseString = "(" + FVCaseString + ")";
                if (PCaseString != "")
                    PCaseString = "(" + PCaseString + ")";
                int dynChar;
                int dynTableNoCounter;

                // 65 is the character code of 'A', so the property alias built from it is A1.
                dynChar = 65;
                dynTableNoCounter = 1;

                // Opens the parenthesis that the trailing ")" of SameCaseString closes.
                FVCaseString = FVCaseString + " OR (";
                PCaseString = PCaseString + " OR (";

                SameCaseString = "";

                string FilePropertiesFileIDLike = "";
                string FilePropertiesFileIDInner = "";
                // The property match uses the whole raw phrase, not split on spaces or " OR ", and
                // wraps it in %. For example, "tax report" gives A1.PROPERTYVALUE LIKE '%tax
                // report%' ESCAPE '\'. Unlike the other clauses, it is not upper-cased here.
                FieldStringCondition = OriginalText;
                if (FieldStringCondition != "")
                    FieldStringCondition = FieldStringCondition.Replace("'", "''");

                // Passed by ref, so whatever ReplaceSpecialSQLCharacters leaves in the variable is
                // what goes into the LIKE with ESCAPE '\'.
                ReplaceSpecialSQLCharacters(ref FieldStringCondition);

                SameCaseString = " (" + (char)dynChar + "1.PROPERTYVALUE LIKE '%" + FieldStringCondition + "%' ESCAPE '\\')";
                dynChar = dynChar + 1;
                dynTableNoCounter = dynTableNoCounter + 1;
                SameCaseString = SameCaseString + ")";

                // Reset to 65 so the join alias is A1, the same alias SameCaseString refers to.
                // Changing one side alone leaves the WHERE clause naming an alias no join defines.
                dynChar = 65;
                // The left outer join keeps files with no property rows. A file with several
                // property rows comes out once per row, and the UNION in the file statement
                // collapses those identical rows.
                FilePropertiesFileIDLike = FilePropertiesFileIDLike + " LEFT OUTER JOIN FILEPROPERTIES " + (char)dynChar + "1 ON F.FILEID=" + (char)dynChar + "1.FILEID";
                // Folders join FOLDERPROPERTIES under the same A1 alias, so one SameCaseString
                // fits both statements.
                FilePropertiesFileIDInner = FilePropertiesFileIDInner + " LEFT OUTER JOIN FOLDERPROPERTIES " + (char)dynChar + "1 ON F.FOLDERID=" + (char)dynChar + "1.FOLDERID";
                dynChar = dynChar + 1;

                // DB is a class field. It is opened here and closed after the procedure calls.
                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();
                SearchDB = DB;

                FolderLookIn = LookIn;

                // Empty or "-1" means no folder restriction. Otherwise the inner join keeps only
                // rows whose FOLDERID is among the IDs GETSUBFOLDERSID returns for LookIn.
                if (String.IsNullOrEmpty(FolderLookIn) || FolderLookIn == "-1")
                    JoinLookIn = "";
                else
                    JoinLookIn = " INNER JOIN (SELECT FID FROM GETSUBFOLDERSID('" + FolderLookIn.Replace("'", "''") + "')) FR ON F.FOLDERID=FR.FID";

                // Appending after the " OR (" opener completes both conditions.
                FVCaseString = FVCaseString + SameCaseString;
                PCaseString = PCaseString + SameCaseString;

                // One INSERT into #MYTABLESEARCH whose rows come from two SELECTs. The first
                // matches metadata; the second matches document content through CONTAINS. UNION
                // drops duplicate rows, so a file found both ways appears once. FILEVERSION rows
                // join on the first 10 characters of their FILEID. The inner join to
                // PROFILEPROPERTIES leaves files without a matching profile row out of the first
                // SELECT. The second copy of the condition is the same text upper-cased, with any
                // FV.VERSIONNOTE pointed at F.VERSIONNOTE.
                OutString = "INSERT INTO #MYTABLESEARCH(FFID,FNAME,FDESC,CRDATE,ACDATE,MDDATE,SEID,ATID,FSIZE,OWNERID,CKOUT,CKNAME, NOTES,LINKTO,VERSIONS,PAGECOUNTS,FLAGIMAGE,SECTIONNAME,SECTIONID,VERSIONNOTE,ONAME,PROFID,OCR_FLAG,DOCUMENTTYPE,TOKENID,VERSIONOWNER,VOWNERNAME,LOCATION,FLGNAME,PARENTID,HASCHILD,PAGES,DOCID) " +
                       "SELECT CASE WHEN " + VersionString + "  " +
                       "         THEN SUBSTRING(FV.FILEID,1,10) ELSE F.FILEID END AS FILEID,F.FILENAME,F.FILEDESC, " +
                       "         F.FILECREATEDDATE , F.FILEACCESSEDDATE , F.FILEMODIFIEDDATE ,F.SECURITYID,F.AUDITID, " +
                       "         F.FILESIZE , F.OWNERID , F.CHECKOUTBY , CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END,	 " +
                       "         F.NOTES,F.LINKTO, " +
                       "         F.VERSIONS , F.PAGECOUNT , FM.FLAGIMAGEID, SE.SECTIONNAME,F.SECTIONID, " +
                       "         F.VERSIONNOTE , U1.USERNAME,F.PROFID,F.OCR_FLAG, F.DOCUMENTTYPE, NULL AS TOKENID,  F.VERSIONOWNER," +
                       "         DBO.GETUSERNAME(F.VERSIONOWNER) AS VOWNERNAME,DBO.NAMEPATH(F.FILEID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERID,NULL AS HASCHILD,F.PAGECOUNT,F.DOCID " +
                       "         FROM CONTAINER F " +
                       "         LEFT OUTER JOIN  FILEVERSION FV " +
                       "         ON SUBSTRING(FV.FILEID,1,10) = F.FILEID " +
                       "         LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID " +
                       "         LEFT OUTER JOIN USERMASTER U1 ON F.OWNERID=U1.USERID " +
                       "         LEFT OUTER JOIN FLAGMASTER FM ON FM.FLAGID=F.FLAGID " +
                       "         LEFT OUTER JOIN SECTION SE ON F.SECTIONID=SE.SECTIONID" +
                       "         JOIN PROFILEPROPERTIES PP" +
                       "         ON F.PROFID=PP.PROFILEID" + FilePropertiesFileIDLike + JoinLookIn +
                       "         WHERE FILEDELETEFLAG <>'Y' AND F.FOLDERID IS NOT NULL AND (F.BATCHID IS NULL OR F.BATCHID ='') " +
                       "         AND (" + FVCaseString + " OR " + FVCaseString.ToUpper().Replace("FV.VERSIONNOTE", "F.VERSIONNOTE") + ")  UNION " +
                       "         SELECT F.FILEID,F.FILENAME,F.FILEDESC,F.FILECREATEDDATE,F.FILEACCESSEDDATE,F.FILEMODIFIEDDATE, " +
                       "         F.SECURITYID,F.AUDITID,F.FILESIZE,F.OWNERID,F.CHECKOUTBY,CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END, " +
                       "         F.NOTES,F.LINKTO,F.VERSIONS,	" +
                       "         F.PAGECOUNT, FM.FLAGIMAGEID, SE.SECTIONNAME, F.SECTIONID, F.VERSIONNOTE, U1.USERNAME, F.PROFID, F.OCR_FLAG,F.DOCUMENTTYPE,NULL AS TOKENID, F.VERSIONOWNER," +
                       "         DBO.GETUSERNAME(F.VERSIONOWNER) AS VOWNERNAME,DBO.NAMEPATH(F.FILEID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERID,NULL AS HASCHILD,F.PAGECOUNT,F.DOCID " +
                       "         FROM CONTAINER F" +
                       "         LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID LEFT OUTER JOIN USERMASTER U1 ON F.OWNERID=U1.USERID LEFT OUTER JOIN FLAGMASTER FM ON FM.FLAGID=F.FLAGID LEFT OUTER JOIN SECTION SE ON F.SECTIONID=SE.SECTIONID"+ JoinLookIn +
                       "         WHERE FILEDELETEFLAG <>'Y' AND F.FOLDERID IS NOT NULL AND (F.BATCHID IS NULL OR F.BATCHID ='') " +
                       "         AND " + strContainsString;

                // PCaseString is reused. It now holds the folder INSERT, which embeds the
                // condition built above and orders by upper-cased folder name.
                PCaseString = "INSERT INTO #MYTABLESEARCH(FFID,FNAME,FDESC,CRDATE,ACDATE,MDDATE,SEID,PFID,ATID,FSIZE,OWNERID,CKOUT, " +
                        "        CKNAME,FLAGIMAGE,SECTIONNAME,SECTIONID,ICONID,NOTES,ONAME,PROFID,TOKENID,VERSIONOWNER,VOWNERNAME,LOCATION,FLGNAME,PARENTID,HASCHILD,PAGES,DOCID) " +
                        " SELECT  F.FOLDERID,F.FOLDERNAME,F.FOLDERDESC,F.FOLDERCREATEDATE,F.FOLDERACCESSEDDATE, F.FOLDERMODIFIEDDATE,F.SECURITYID,F.PROFILEID,F.AUDITID,NULL,F.OWNERID,F.CHECKOUTBY, " +
                        "        CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END, " +
                        "        FM.FLAGIMAGEID, SE.SECTIONNAME, F.SECTIONID, ICONID, F.NOTES, U1.USERNAME, F.PROFID, NULL AS TOKENID, " +
                        "        NULL AS VERSIONOWNER,NULL AS VOWNERNAME,DBO.NAMEPATH(F.FOLDERID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERHEADER,F.HASCHILD,NULL AS PAGES,F.DOCID " +
                        " FROM FOLDERSTRUCTURE F " +
                        " LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID " +
                        " LEFT OUTER JOIN USERMASTER U1 ON F.OWNERID=U1.USERID LEFT OUTER JOIN FLAGMASTER FM ON FM.FLAGID=F.FLAGID LEFT OUTER JOIN SECTION SE ON F.SECTIONID=SE.SECTIONID" +
                        " JOIN PROFILEPROPERTIES PP" +
                        " ON F.PROFID=PP.PROFILEID" + FilePropertiesFileIDInner + JoinLookIn +
                        " WHERE (F.FOLDERDELETEFLAG<>'Y' AND F.FOLDERHEADER IS NOT NULL)" +
                        " AND" + PCaseString + " ORDER BY UPPER(F.FOLDERNAME)";



                // Empty SearchFor runs both statements, files first, so the DataSet holds the file
                // table and then the folder table.
                if (String.IsNullOrEmpty(SearchFor))
                {
                    // arrParam and its companion lists are class fields. This call appends to them
                    // as they stand, and they are replaced with new lists before the folder call.
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(OutString);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(OutString.Length);
                    arrParam.Add("UID");

                    // When no login detail exists for the token, a fixed user ID is sent instead.
                    LDetail = GetLoginDetail(TokenID);

                    if (LDetail == null)
                        arrValue.Add("UR0001");
                    else
                        arrValue.Add(LDetail.UserId);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);

                    FilteredTable = new DataTable("FILES");
                    FilteredTable = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                    ResultDataSet.Tables.Add(FilteredTable);

                    // New lists ensure the folder call gets only its own STRSEARCH and UID
                    // entries.
                    arrParam = new ArrayList();
                    arrValue = new ArrayList();
                    arrType = new ArrayList();
                    arrReturn = new ArrayList();
                    arrDbType = new ArrayList();
                    arrSize = new ArrayList();
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(PCaseString);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(OutString.Length);
                    arrParam.Add("UID");

                    LDetail = GetLoginDetail(TokenID);

                    if (LDetail == null)
                        arrValue.Add("UR0001");
                    else
                        arrValue.Add(LDetail.UserId);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);
                    FilteredTable = new DataTable("FOLDER");
                    FilteredTable = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                    ResultDataSet.Tables.Add(FilteredTable);
                }
                else
                {
                    // Exact, case-sensitive match. Any other value runs neither statement, so the
                    // DataSet stays empty and the caller gets the no-data result.
                    if (SearchFor == "FILES")
                    {
                        arrParam.Add("STRSEARCH");
                        arrValue.Add(OutString);
                        arrType.Add(1);
                        arrDbType.Add(SqlDbType.NVarChar);
                        arrSize.Add(OutString.Length);
                        arrParam.Add("UID");

                        LDetail = GetLoginDetail(TokenID);

                        if (LDetail == null)
                            arrValue.Add("UR0001");
                        else
                            arrValue.Add(LDetail.UserId);

                        arrType.Add(1);
                        arrDbType.Add(SqlDbType.Char);
                        arrSize.Add(6);
                        FilteredTable = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                        ResultDataSet.Tables.Add(FilteredTable);
                    }
                    else if (SearchFor == "FOLDERS")
                    {
                        arrParam.Add("STRSEARCH");
                        arrValue.Add(PCaseString);
                        arrType.Add(1);
                        arrDbType.Add(SqlDbType.NVarChar);
                        arrSize.Add(OutString.Length);
                        arrParam.Add("UID");

                        LDetail = GetLoginDetail(TokenID);

                        if (LDetail == null)
                            arrValue.Add("UR0001");
                        else
                            arrValue.Add(LDetail.UserId);

                        arrType.Add(1);
                        arrDbType.Add(SqlDbType.Char);
                        arrSize.Add(6);
                        FilteredTable = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                        ResultDataSet.Tables.Add(FilteredTable);
                    }
                }

                // Closed before the results are processed. Disposal still happens in finally.
                DB.closeConnection();

                // Success needs at least one row across all tables. For example, 0 files and 3
                // folders gives 3 and counts as success.
                TableCount = 0;
                for (int i = 0; i < ResultDataSet.Tables.Count; i++)
                {
                    TableCount = TableCount + ResultDataSet.Tables[i].Rows.Count;
                }
                if (TableCount > 0)
                {

                    // The user ID is resolved from the token again for FillSearchDetails.
                    UserID = GetUserID(TokenID);



                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    ResultSearchMembers.Result = getAllResponse(arrResponse);
                    ResultSearchMembers.Detail = FillSearchDetails(ResultDataSet, UserID);

                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    ResultSearchMembers.Result = getAllResponse(arrResponse);
                }

                return ResultSearchMembers;
                    
            }
            catch (Exception ex)
            {
                // The exception message is appended to the common text, so the caller sees the
                // cause in the result.
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                ResultSearchMembers.Result = getAllResponse(arrResponse);
                return ResultSearchMembers;
            }
            finally
            {
                // Disposing here covers the normal, early-return and exception paths alike.
                if (SearchDB != null)
                    SearchDB.Dispose();
                // Reads the "Format" query parameter on every exit. This uses
                // WebOperationContext.Current, so it needs a WCF web request context.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
        #endregion

        #region "ADVANCE SEARCH"
        /// <summary>
        /// Runs the saved search stored under SSNO and returns its file matches. The token is
        /// checked before any database work. There is no catch, so database or conversion errors
        /// reach the caller as exceptions.
        /// </summary>
        public ProfileSearchMembers ExecuteSaveSearch(string TokenID, string UserID, string SSNO)
        {
            ProfileSearchMembers objRetMembers = new ProfileSearchMembers();
            string Userid;
            if (cacheExist(TokenID) == false)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(InvalidTokenResponse);
                objRetMembers.Result = getAllResponse(arrResponse);                
                

                return objRetMembers;
            }

            DB = new DBOperation.clsSQLDBOperation(connStr);
            DataTable dt, dtprofile;
            try
            {
                DB.OpenConnection();

                // CONVERT style 101 returns the two dates as mm/dd/yyyy text. A null SSNO is
                // treated as empty, and its quotes are doubled before it goes into the literal.
                dt = DB.cmdDataTable("SELECT SSNO,SSNAME,CONDFLG,SFNAME,SDESC,SCONT,SVERSION,SPATH," +
                   " FILECREATED,CHECKEDBY,CONVERT(VARCHAR,FROM_DT,101)AS FROM_DT,CONVERT(VARCHAR,[THROUGH_DT],101) AS THROUGH_DT," +
                   " FILEMODE,DAYS,SIZEMODE,FSIZE,OWNERID,SPROFILE,STEXT,VERSION,SEARCHTEXT,SNOTE,FLAGNAME,SFOLDERFILE,SOWNER,SECURITY,TYPEOFSEARCH,SHOWCRITERIA, SRCH_IN_CURNT_FOLDER, ARCHIVED,PS_CRDTCRITERIA,PS_CRDTVALUE,PS_MDDTCRITERIA,PS_MDDTVALUE," +
                   " PS_TEXTINFILE, PS_DOCID FROM SAVESEARCH WHERE SSNO ='" + (SSNO ?? "").Replace("'", "''") + "'");
                // Every profile criterion stored for the search. These rows are used only when
                // SPROFILE is not "0".
                dtprofile = DB.cmdDataTable("SELECT SSNO,PROFILEID, PROPERTYID, PROPERTYVALUE, CRITERIA, CONDITION, WITHABOVE FROM SAVESEARCHPROFILE WHERE SSNO='" + (SSNO ?? "").Replace("'", "''") + "'");


                DB.closeConnection();
            }
            finally
            {
                // Disposes whether or not the queries succeed; any failure then leaves the method
                // as an exception.
                DB.Dispose();
            }

            // Only the first matching SAVESEARCH row is read.
            if (dt.Rows.Count > 0)
            {
                Userid = GetUserID(TokenID);

                Search objsearch = new Search();
                objsearch.SSNO = dt.Rows[0]["SSNO"].ToString();
                objsearch.SSNAME = dt.Rows[0]["SSNAME"].ToString();
                objsearch.CONDFLG = dt.Rows[0]["CONDFLG"].ToString();
                objsearch.SFNAME = dt.Rows[0]["SFNAME"].ToString();
                objsearch.SDESC = dt.Rows[0]["SDESC"].ToString();
                objsearch.SCONT = dt.Rows[0]["SCONT"].ToString();
                objsearch.TYPEOFSEARCH = dt.Rows[0]["TYPEOFSEARCH"].ToString();
                objsearch.OWNERID = dt.Rows[0]["OWNERID"].ToString();
                objsearch.SPROFILE = dt.Rows[0]["SPROFILE"].ToString();
                objsearch.STEXT = dt.Rows[0]["STEXT"].ToString();
                // VERSION must hold an integer. A NULL gives "", which makes Convert.ToInt32
                // throw.
                objsearch.VERSION = Convert.ToInt32(dt.Rows[0]["VERSION"].ToString());
                objsearch.SEARCHTEXT = dt.Rows[0]["SEARCHTEXT"].ToString();
                objsearch.SNOTE = dt.Rows[0]["SNOTE"].ToString();
                objsearch.FLAGNAME = dt.Rows[0]["FLAGNAME"].ToString();
                objsearch.SOWNER = dt.Rows[0]["SOWNER"].ToString();
                objsearch.SECURITY = dt.Rows[0]["SECURITY"].ToString();
                objsearch.UserID = Userid;
                objsearch.NamePathRequired = true;
                // Only the exact value "Y" turns the flag on.
                if (dt.Rows[0]["SHOWCRITERIA"].ToString() == "Y")
                    objsearch.SHOWCRITERIA = true;
                else
                    objsearch.SHOWCRITERIA = false;
                // Convert.ToBoolean on a string accepts only "True" or "False", ignoring case. A
                // NULL column becomes "" and throws.
                objsearch.SRCH_IN_CURNT_FOLDER = Convert.ToBoolean(dt.Rows[0]["SRCH_IN_CURNT_FOLDER"].ToString());
                objsearch.Archived = Convert.ToBoolean(dt.Rows[0]["ARCHIVED"].ToString());

                // Type "2" uses the PS_ criteria and sets the classic date, size and path fields
                // to neutral values. Every other type does the reverse.
                if (objsearch.TYPEOFSEARCH == "2")
                {

                    objsearch.CalledFrom = (Search.eCalledFrom)2;
                    objsearch.PS_TEXTINFILE = dt.Rows[0]["PS_TEXTINFILE"].ToString();
                    objsearch.PS_CRDTCRITERIA = dt.Rows[0]["PS_CRDTCRITERIA"].ToString();
                    objsearch.PS_CRDTVALUE = dt.Rows[0]["PS_CRDTVALUE"].ToString();
                    objsearch.PS_MDDTCRITERIA = dt.Rows[0]["PS_MDDTCRITERIA"].ToString();
                    objsearch.PS_MDDTVALUE = dt.Rows[0]["PS_MDDTVALUE"].ToString();
                    objsearch.PS_DOCID = dt.Rows[0]["PS_DOCID"].ToString();

                    objsearch.FROM_DT = "";
                    objsearch.THROUGH_DT = "";
                    objsearch.FILEMODE = "";
                    // -1 here, while the classic branch uses 0 when DAYS is empty.
                    objsearch.DAYS = -1;
                    objsearch.SIZEMODE = "";
                    objsearch.FSIZE = "";
                    objsearch.FILECREATED = "";
                    objsearch.CHECKEDBY = "";
                    objsearch.SPATH = "MELRANEX";
                    objsearch.SVERSION = "N";
                    objsearch.SFOLDERFILE = 1;

                    // If either stored date value is present, the search gets a creation-date
                    // window that starts and ends today, in M/d/yyyy form.
                    if (objsearch.PS_CRDTVALUE != "" || objsearch.PS_MDDTVALUE != "")
                    {
                        objsearch.FILEMODE = "CREATEDDATE";
                        objsearch.THROUGH_DT = DateTime.Now.Date.ToString("M/d/yyyy");
                        objsearch.FROM_DT = DateTime.Now.Date.ToString("M/d/yyyy");
                    }


                }
                else
                {
                    objsearch.PS_TEXTINFILE = "";
                    objsearch.PS_CRDTCRITERIA = "";
                    objsearch.PS_CRDTVALUE = "";
                    objsearch.PS_MDDTCRITERIA = "";
                    objsearch.PS_MDDTVALUE = "";
                    objsearch.PS_DOCID = "";
                    objsearch.SFOLDERFILE = Convert.ToInt16(dt.Rows[0]["SFOLDERFILE"].ToString());

                    // This one search number ignores its stored dates and always uses yesterday
                    // for both ends of a creation-date window.
                    if (SSNO == "SS0005")
                    {
                        objsearch.DAYS = -1;
                        objsearch.FROM_DT = DateTime.Now.AddDays(-1).ToString("M/d/yyyy");
                        objsearch.THROUGH_DT = DateTime.Now.AddDays(-1).ToString("M/d/yyyy");
                        objsearch.FILEMODE = "FILECREATEDDATE";
                    }
                    else
                    {
                        objsearch.FROM_DT = dt.Rows[0]["FROM_DT"].ToString();
                        objsearch.THROUGH_DT = dt.Rows[0]["THROUGH_DT"].ToString();
                        // Text containing MODIFIED wins over CREATED. A value containing neither
                        // leaves FILEMODE unset here.
                        if (dt.Rows[0]["FILEMODE"].ToString() != "")
                        {
                            if (dt.Rows[0]["FILEMODE"].ToString().ToUpperInvariant().Contains("MODIFIED") == true)
                                objsearch.FILEMODE = "FILEMODIFIEDDATE";
                            else if (dt.Rows[0]["FILEMODE"].ToString().ToUpperInvariant().Contains("CREATED") == true)
                                objsearch.FILEMODE = "FILECREATEDDATE";
                        }
                        // An empty DAYS becomes 0.
                        if (dt.Rows[0]["DAYS"].ToString() != "")
                            objsearch.DAYS = Convert.ToInt32(dt.Rows[0]["DAYS"].ToString());
                        else
                            objsearch.DAYS = 0;
                        objsearch.SIZEMODE = dt.Rows[0]["SIZEMODE"].ToString();
                        objsearch.FSIZE = dt.Rows[0]["FSIZE"].ToString();
                        objsearch.FILECREATED = dt.Rows[0]["FILECREATED"].ToString();
                        objsearch.CHECKEDBY = dt.Rows[0]["CHECKEDBY"].ToString();
                        // "-1" stands for the caller and is replaced with the user ID resolved
                        // from the token.
                        if (dt.Rows[0]["CHECKEDBY"].ToString() == "-1")
                            objsearch.CHECKEDBY = Userid;

                        
                        objsearch.SPATH = dt.Rows[0]["SPATH"].ToString();
                        objsearch.SVERSION = dt.Rows[0]["SVERSION"].ToString();
                    }
                }


                // Each SAVESEARCHPROFILE row becomes one SearchProfile, in row order.
                if (objsearch.SPROFILE != "0")
                {
                    objsearch.PROFILEDETAILS = new List<SearchProfile>();
                    for (int i = 0; i <= dtprofile.Rows.Count - 1; i++)
                    {
                        SearchProfile objSearchProfile = new SearchProfile();
                        objSearchProfile.ISearchProfile_SSNO = dtprofile.Rows[i]["SSNO"].ToString();
                        objSearchProfile.Condition = dtprofile.Rows[i]["CONDITION"].ToString();
                        objSearchProfile.Profileid = dtprofile.Rows[i]["PROFILEID"].ToString();
                        objSearchProfile.Propertyid = dtprofile.Rows[i]["PROPERTYID"].ToString();
                        objSearchProfile.PropertyValue = dtprofile.Rows[i]["PROPERTYVALUE"].ToString();
                        // The SAVESEARCHPROFILE query above does not select DATATYPE, so with that
                        // query this is always "".
                        objSearchProfile.DataType = dtprofile.Columns.Contains("DATATYPE") ? dtprofile.Rows[i]["DATATYPE"].ToString() : "";
                        objSearchProfile.Criteria = dtprofile.Rows[i]["CRITERIA"].ToString();
                        objSearchProfile.Withabove = dtprofile.Rows[i]["WITHABOVE"].ToString();

                        
                        objsearch.PROFILEDETAILS.Add(objSearchProfile);
                    }
                }

                // The connection string must be set on mainmodule before SetSearchQueryFromDB is
                // called. mainmodule's connection is closed once the DataSet comes back.
                mainmodule.ConnectionString = connStr;

                
                DataSet SearchResult = objsearch.SetSearchQueryFromDB();
                mainmodule.CloseConnection();

                int TableIndex;
                int FileCount = 0;
                // Tables are named by their column sets, checked in order. A table with both FFID
                // and FNAME becomes FILE even if it also has SECURITYID or PROPERTYID. A table
                // matching none of the checks keeps its name.
                if (SearchResult.Tables.Count > 0)

                {
                    for (TableIndex = 0; TableIndex <= SearchResult.Tables.Count - 1; TableIndex++)
                    {
                        if (SearchResult.Tables[TableIndex].Columns.Contains("FFID") && SearchResult.Tables[TableIndex].Columns.Contains("FNAME"))
                        {
                            SearchResult.Tables[TableIndex].TableName = "FILE";
                            FileCount = SearchResult.Tables[TableIndex].Rows.Count;
                        }
                        else if (SearchResult.Tables[TableIndex].Columns.Contains("SECURITYID"))
                        {
                            SearchResult.Tables[TableIndex].TableName = "SECURITY";
                        }
                        else if (SearchResult.Tables[TableIndex].Columns.Contains("PROPERTYNAME"))
                        {
                            SearchResult.Tables[TableIndex].TableName = "PROPERTIES";
                        }
                        else if (SearchResult.Tables[TableIndex].Columns.Contains("FFID") && SearchResult.Tables[TableIndex].Columns.Contains("PROPERTYID"))
                        {
                            SearchResult.Tables[TableIndex].TableName = "PROPVALUE";
                        }
                    }
                }

                // Only the FILE table's row count decides success, and only that table goes to
                // FillProfSearchDetails.
                if (FileCount > 0)
                {
                    
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objRetMembers.Result = getAllResponse(arrResponse);
                    objRetMembers.Detail = FillProfSearchDetails(SearchResult.Tables["FILE"], Userid);
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    objRetMembers.Result = getAllResponse(arrResponse);
                }
                return objRetMembers;
            }
            // Reached when no SAVESEARCH row matches SSNO.
            arrResponse = new ArrayList();
            arrResponse.Add("1");
            arrResponse.Add("No Save Search found.");
            objRetMembers.Result = getAllResponse(arrResponse);
            return objRetMembers;

        }

        #endregion

    }
}
