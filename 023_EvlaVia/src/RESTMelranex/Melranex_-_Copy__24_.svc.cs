/*
 * Runs two REST search operations on the Melranex service, one matching file and folder notes text
 * and one matching creation dates within a day range. Each operation checks the token with
 * cacheExist and validates its input. It then builds a SQL condition and resolves the LookIn path
 * to a folder id, which can limit results to that folder's subtree. Next it builds INSERT…SELECT
 * statements for files and folders and passes each, with the caller's user id, to the
 * API_ADVANCESEARCH procedure, collecting the returned tables in one DataSet. Both operations
 * share class state: the DB connection, the arrParam/arrValue/arrType/arrDbType/arrSize lists,
 * arrResponse and ResponseFormat. A finally block sets the response format from the request's
 * Format query parameter on every exit path.
 */
using System;
using System.Collections;
using System.Data;
using System.ServiceModel.Web;

using DBOperation;

namespace RESTMelranex
{
   
    public partial class Melranex : IAuthentication, IUserDetail,IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
        /// <summary>
        /// Searches notes text and returns a SearchMembers whose Result carries a status code ("0"
        /// on success, "1" on every failure path here) plus a message. Detail is filled only when
        /// at least one row matched. LookIn narrows results to a folder path's subtree. SearchFor
        /// picks files, folders or both. SearchPhrase picks whole-text or split-term matching.
        /// </summary>
        public SearchMembers SearchByNotes(string TokenID, string Notes, string LookIn = "", string SearchFor = "", string SearchPhrase = "")
        {
            SearchMembers oSearchMembers = new SearchMembers();
            // Placeholder only; each procedure call replaces it with GetLoginDetail's result
            // before its user id is read.
            LoginDetails LD = new LoginDetails();
            try
            {
                int i;
                string UserID;
                string ari2 = string.Empty, ari3 = string.Empty;
                string Join;
                DataTable dt;
                // Null, empty or missing SearchPhrase becomes "0" (whole-text match). Other values
                // are trimmed, so " 1 " selects mode "1".
                string SearchPhr = string.IsNullOrEmpty(SearchPhrase) ? "0" : SearchPhrase.Trim();

                DataSet ds = new DataSet();

                // The token is checked before anything touches the database, so this early return
                // has no connection to close.
                if (!(cacheExist(TokenID)))
                {
                    arrResponse = new ArrayList();

                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);

                    oSearchMembers.Result = getAllResponse(arrResponse);
                    return oSearchMembers;
                }

                // Null and empty notes are both rejected, so the LIKE patterns below are never
                // built from nothing.
                if (string.IsNullOrEmpty(Notes))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No Notes specified");
                    oSearchMembers.Result = getAllResponse(arrResponse);
                    return oSearchMembers;
                }

                string filternote = Notes;
                // Doubling single quotes keeps a quote typed by the caller inside the SQL string
                // literal that this text is pasted into.
                filternote = filternote.Replace("'", "''");
                string r2f;

                // The switch builds conditions only for "0" and "1". ari2 applies to CONTAINER
                // rows and ari3 to FOLDERSTRUCTURE rows, and both use the alias F.
                switch (SearchPhr)
                {
                    case "0":
                        // Wrapping in % makes a contains match. Notes "ab" becomes '%AB%' and is
                        // compared with UPPER(F.NOTES), so letter case in either side does not
                        // matter.
                        filternote = "%" + filternote + "%";
                        ari2 = "(UPPER(F.NOTES) LIKE '" + filternote.ToUpper() +  "' ESCAPE '\\')";
                        ari3 = "(UPPER(F.NOTES) LIKE '" + filternote.ToUpper() + "' ESCAPE '\\')";

                        break;
                    case "1":
                        // Mode "1" works on getFilteredString's output rather than the raw notes,
                        // with quotes doubled again for the same literal.
                        filternote = getFilteredString(Notes).Replace("'", "''");
                        r2f = " OR ";

                        // Each exact " OR " in the filtered text is replaced by a closing literal,
                        // ESCAPE clause and a new LIKE. Text "A OR B" yields (UPPER(F.NOTES) LIKE
                        // 'A' ESCAPE '\' OR UPPER(F.NOTES) LIKE'B' ESCAPE '\'). The split happens
                        // before ToUpper, so only an upper-case " OR " splits.
                        ari2 = "(UPPER(F.NOTES) LIKE '" + filternote.Replace(r2f, "' ESCAPE '\\' OR UPPER(F.NOTES) LIKE'").ToUpper() + "' ESCAPE '\\')";
                        ari3 = "(UPPER(F.NOTES) LIKE '" + filternote.Replace(r2f, "' ESCAPE '\\' OR UPPER(F.NOTES) LIKE'").ToUpper() + "' ESCAPE '\\')";

                        break;


                }


                // The extra parentheses keep a multi-term OR chain grouped as one operand of the
                // AND it follows in the WHERE clause.
                if (ari2 != "")
                {
                    ari2 = "(" + ari2 + ")";
                }
                if (ari3 != "")
                {
                    ari3 = "(" + ari3 + ")";
                }




                // One connection serves the path lookup and every procedure call below. It is
                // closed after the last call or in the catch block.
                DB = new clsSQLDBOperation(connStr);
                DB.OpenConnection();

                // A null LookIn is treated as an empty path, and quotes are doubled for the same
                // literal reason as the notes.
                Object Path = (Object)DB.cmdExecuteScalar("SELECT DBO.IDFROMPATH('" + (LookIn ?? "").Replace("'", "''") + "')", false);
                string dfid0 = ((Object)Path).ToString();
                // An empty id or "-1" from the path lookup means no folder restriction, so the
                // search covers all folders.
                if (string.IsNullOrEmpty(dfid0) || dfid0 == "-1")
                {
                    Join = "";
                }
                else

                {
                    // The inner join keeps only rows whose FOLDERID is among the ids returned by
                    // GETSUBFOLDERSID for the resolved folder.
                    Join = " INNER JOIN (SELECT FID FROM GETSUBFOLDERSID('" + dfid0 + @"')) FR ON F.FOLDERID=FR.FID";
                }

                // The file statement is built as text for the procedure to run. Insert-list and
                // select-list positions must stay aligned: CKOUT receives CHECKOUTBY and CKNAME
                // the checkout user's name or '' when nothing is checked out. Only rows not
                // flagged deleted, placed in a folder and without a batch id are taken.
                string str11 = "INSERT INTO #MYTABLESEARCH(FFID,FNAME,FDESC,CRDATE,ACDATE,MDDATE,SEID,ATID,FSIZE,OWNERID,CKOUT,CKNAME, "
                                    + "NOTES,LINKTO,VERSIONS,PAGECOUNTS,FLAGIMAGE,SECTIONNAME,SECTIONID,VERSIONNOTE,ONAME,PROFID,"
                                    + "OCR_FLAG,DOCUMENTTYPE,TOKENID,VERSIONOWNER,VOWNERNAME,LOCATION,FLGNAME,PARENTID,HASCHILD,PAGES,DOCID) "
                                    + "SELECT F.FILEID,F.FILENAME,F.FILEDESC,F.FILECREATEDDATE,F.FILEACCESSEDDATE,F.FILEMODIFIEDDATE, "
                                    + "F.SECURITYID,F.AUDITID,F.FILESIZE,F.OWNERID,F.CHECKOUTBY,CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END, "
                                    + "F.NOTES,F.LINKTO,F.VERSIONS,\tF.PAGECOUNT, FM.FLAGIMAGEID, SE.SECTIONNAME, F.SECTIONID, F.VERSIONNOTE, U1.USERNAME, F.PROFID, "
                                    + "F.OCR_FLAG,F.DOCUMENTTYPE,NULL AS TOKENID, F.VERSIONOWNER,DBO.GETUSERNAME(F.VERSIONOWNER) AS VOWNERNAME,DBO.NAMEPATH(F.FILEID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERID,NULL AS HASCHILD,F.PAGECOUNT,F.DOCID "
                                    + "FROM CONTAINER F "
                                    + "LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID "
                                    + "LEFT OUTER JOIN USERMASTER U1 ON F.OWNERID=U1.USERID "
                                    + "LEFT OUTER JOIN FLAGMASTER FM ON FM.FLAGID=F.FLAGID "
                                    + "LEFT OUTER JOIN SECTION SE ON F.SECTIONID=SE.SECTIONID" + Join + " "
                                    + "WHERE FILEDELETEFLAG <>'Y' AND F.FOLDERID IS NOT NULL AND (F.BATCHID IS NULL OR F.BATCHID ='') AND " + ari2 + " "
                                    + "ORDER BY UPPER(F.FILENAME)";

                // The folder statement fills the same temp table with a different column list.
                // FSIZE and the version and page columns are NULL, and PARENTID receives
                // FOLDERHEADER. Rows need a non-null FOLDERHEADER and must not be flagged deleted.
                string str22 = "INSERT INTO #MYTABLESEARCH(FFID,FNAME,FDESC,CRDATE,ACDATE,MDDATE,SEID,PFID,ATID,FSIZE,OWNERID,CKOUT, "
                                    + "CKNAME,FLAGIMAGE,SECTIONNAME,SECTIONID,ICONID,NOTES,ONAME,PROFID,TOKENID,VERSIONOWNER,VOWNERNAME,LOCATION,FLGNAME,PARENTID,HASCHILD,PAGES,DOCID) "
                                    + "SELECT  F.FOLDERID,F.FOLDERNAME,F.FOLDERDESC,F.FOLDERCREATEDATE,F.FOLDERACCESSEDDATE, "
                                    + "F.FOLDERMODIFIEDDATE,F.SECURITYID,F.PROFILEID,F.AUDITID,NULL,F.OWNERID,F.CHECKOUTBY, "
                                    + "CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END, FM.FLAGIMAGEID, SE.SECTIONNAME, "
                                    + "F.SECTIONID, ICONID, F.NOTES, U1.USERNAME,F.PROFID,NULL AS TOKENID, "
                                    + "NULL AS VERSIONOWNER,NULL AS VOWNERNAME,DBO.NAMEPATH(F.FOLDERID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERHEADER,F.HASCHILD,NULL AS PAGES,F.DOCID FROM FOLDERSTRUCTURE F "
                                    + " LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID "
                                    + "LEFT OUTER JOIN USERMASTER U1 ON F.OWNERID=U1.USERID "
                                    + "LEFT OUTER JOIN FLAGMASTER FM ON FM.FLAGID=F.FLAGID "
                                    + "LEFT OUTER JOIN SECTION SE ON F.SECTIONID=SE.SECTIONID" + Join + " "
                                    + "WHERE (F.FOLDERDELETEFLAG<>'Y' AND F.FOLDERHEADER IS NOT NULL) AND (" + ari3 + ")  "
                                    + "ORDER BY UPPER(F.FOLDERNAME)";

                // With no SearchFor, both statements run, adding a files table and then a folder
                // table to the DataSet.
                if (string.IsNullOrEmpty(SearchFor))
                {
                    // The parallel lists describe one parameter per index. Here STRSEARCH carries
                    // the statement text as NVarChar, with its length as the size.
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(str11);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(str11.Length);

                    arrParam.Add("UID");
                    // When no login detail is found for the token, the fixed id "UR0001" is sent
                    // as the six-character UID instead.
                    LD = GetLoginDetail(TokenID);
                    if (LD == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(LD.UserId);
                    }

                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);

                    dt = new DataTable("FILES");
                    // Only arrParam and arrValue are passed to the procedure call. The returned
                    // table replaces the one created on the line above.
                    dt = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                    ds.Tables.Add(dt);

                    // The lists are replaced before the second call so the folder call sends only
                    // its own STRSEARCH and UID entries rather than four.
                    arrParam = new ArrayList();
                    arrValue = new ArrayList();
                    arrType = new ArrayList();
                    arrReturn = new ArrayList();
                    arrDbType = new ArrayList();
                    arrSize = new ArrayList();

                    arrParam.Add("STRSEARCH");
                    arrValue.Add(str22);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(str11.Length);

                    arrParam.Add("UID");
                    LD = GetLoginDetail(TokenID);

                    if (LD == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(LD.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);

                    dt = new DataTable("FOLDER");
                    dt = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                    ds.Tables.Add(dt);





                }
                else
                {
                    // Comparison is case-insensitive through ToUpper. A SearchFor other than FILES
                    // or FOLDERS runs no procedure, leaving the DataSet empty, so the caller gets
                    // the blank-data response.
                    if (SearchFor.ToUpper() == "FILES")
                    {
                        arrParam.Add("STRSEARCH");
                        arrValue.Add(str11);
                        arrType.Add(1);
                        arrDbType.Add(SqlDbType.NVarChar);
                        arrSize.Add(str11.Length);


                        arrParam.Add("UID");
                        LD = GetLoginDetail(TokenID);

                        if (LD == null)
                        {
                            arrValue.Add("UR0001");
                        }
                        else
                        {
                            arrValue.Add(LD.UserId);
                        }

                        arrType.Add(1);
                        arrDbType.Add(SqlDbType.Char);
                        arrSize.Add(6);



                        dt = new DataTable("FILES");
                        dt = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                        ds.Tables.Add(dt);

                    }
                    else if (SearchFor.ToUpper() == "FOLDERS")
                    {
                        arrParam.Add("STRSEARCH");
                        arrValue.Add(str22);
                        arrType.Add(1);
                        arrDbType.Add(SqlDbType.NVarChar);
                        arrSize.Add(str11.Length);

                        arrParam.Add("UID");
                        LD = GetLoginDetail(TokenID);

                        if (LD == null)
                        {
                            arrValue.Add("UR0001");
                        }
                        else
                        {
                            arrValue.Add(LD.UserId);
                        }

                        arrType.Add(1);
                        arrDbType.Add(SqlDbType.Char);
                        arrSize.Add(6);

                        dt = new DataTable("FOLDER");
                        dt = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                        ds.Tables.Add(dt);
                    }
                }

                // Closed here on the success path; the catch block closes it when an exception
                // occurs.
                DB.closeConnection();

                int counters = 0;

                // Rows are summed across however many tables were added (zero, one or two). For
                // example, 3 file rows and 0 folder rows give 3 and count as a hit.
                for (i = 0; i < ds.Tables.Count; i++)
                {
                    counters = counters + ds.Tables[i].Rows.Count;
                }

                if (counters > 0)
                {
                    // The user id is read only when there is something to fill, and
                    // FillSearchDetails receives it with every table in the DataSet.
                    UserID = GetUserID(TokenID);

                    arrResponse = new ArrayList();

                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);



                    oSearchMembers.Result = getAllResponse(arrResponse);
                    oSearchMembers.Detail = FillSearchDetails(ds, UserID);

                }
                else
                {
                    // No matching rows is reported with status "1" and the blank-data message, and
                    // Detail stays unset.
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);

                    oSearchMembers.Result = getAllResponse(arrResponse);


                }

                return oSearchMembers;


            }
            catch (Exception ex)
            {
                // Any failure, including a failing path lookup or procedure call, returns status
                // "1" with the exception message appended to the common prefix.
                if (DB != null) DB.closeConnection();
                arrResponse = new ArrayList();
                arrResponse.Add("1");

                arrResponse.Add(common_exception_msg + ex.Message);

                oSearchMembers.Result = getAllResponse(arrResponse);

                return oSearchMembers;
            }
            finally
            {

                // Runs after every return above, including the token and notes early returns. It
                // picks the outgoing format from the Format query parameter through
                // getReturnResponse.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Searches files and folders whose creation date falls within From through Through, both
        /// days included. It follows the same token, LookIn, SearchFor and response flow as
        /// SearchByNotes, with a date-range condition in place of the notes match.
        /// </summary>
        public SearchMembers SearchByCreatedDates(string TokenID, string From, string Through, string LookIn = "", string SearchFor = "")
        {
            SearchMembers oSearchMembers = new SearchMembers();
            string StartDate = null;
            string EndDate = null;
            // Placeholder only; replaced by GetLoginDetail before each UID is added.
            LoginDetails LD = new LoginDetails();

            try
            {
                int i;
                string UserID;
                string ari2, ari3;
                string Join;

                DataTable dt;

                DataSet ds = new DataSet();

                if (!(cacheExist(TokenID)))
                {
                    arrResponse = new ArrayList();

                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);

                    oSearchMembers.Result = getAllResponse(arrResponse);
                    return oSearchMembers;
                }

                // Presence is checked here. Format and range are checked only when the parse below
                // throws into the catch block.
                if (string.IsNullOrEmpty(From))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid or no From date specified");
                    oSearchMembers.Result = getAllResponse(arrResponse);
                    return oSearchMembers;
                }

                if (string.IsNullOrEmpty(Through))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid or no Through date specified");
                    oSearchMembers.Result = getAllResponse(arrResponse);
                    return oSearchMembers;
                }


                // From is read as year/month/day separated by '/'. Only the year part is cut at a
                // space, so a time after the day part makes Convert.ToInt32 throw.
                string[] datetemp = From.ToString().Split(new char[] { '/' });
                // A non-numeric part throws a FormatException, and an out-of-range month or day
                // throws from the DateTime constructor. Too few '/' parts throw an index error.
                // Each of these lands in the catch block as status "1".
                DateTime dateStart = new DateTime(Convert.ToInt32(datetemp[0].Split(new char[] { ' ' })[0]), Convert.ToInt32(datetemp[1]), Convert.ToInt32(datetemp[2]), 0, 0, 0);
                // Month and day are padded to two digits, so month 4 becomes "04". This gives a
                // fixed year-month-dayT00:00:00 text for the SQL literal.
                StartDate = dateStart.Year.ToString() + "-" + dateStart.Month.ToString().PadLeft(2, '0') + "-" + dateStart.Day.ToString().PadLeft(2, '0') + "T00:00:00";

                string[] datetemp1 = Through.ToString().Split(new char[] { '/' });
                // The end is set to 23:59:59 so records created at any time on the Through day
                // still fall inside the range.
                DateTime dateEnd = new DateTime(Convert.ToInt32(datetemp1[0].Split(new char[] { ' ' })[0]), Convert.ToInt32(datetemp1[1]), Convert.ToInt32(datetemp1[2]), 23, 59, 59);
                EndDate = dateEnd.Year.ToString() + "-" + dateEnd.Month.ToString().PadLeft(2, '0') + "-" + dateEnd.Day.ToString().PadLeft(2, '0') + "T23:59:59";



                // BETWEEN includes both ends. ari2 tests the file creation column and ari3 the
                // folder creation column, since the two tables name it differently.
                ari2 = "(F.FILECREATEDDATE  BETWEEN '" + StartDate + "' AND '" + EndDate + "')";
                ari3 = "(F.FOLDERCREATEDATE BETWEEN '" + StartDate + "' AND '" + EndDate + "')";

                DB = new clsSQLDBOperation(connStr);
                DB.OpenConnection();
                // The path lookup and subtree join work exactly as in SearchByNotes, with null
                // LookIn treated as empty.
                Object Path = (Object)DB.cmdExecuteScalar("SELECT DBO.IDFROMPATH('" + (LookIn ?? "").Replace("'", "''") + "')", false);
                string dfid0 = ((Object)Path).ToString();
                if (string.IsNullOrEmpty(dfid0) || dfid0 == "-1")
                {
                    Join = "";
                }
                else
                {
                    Join = " INNER JOIN (SELECT FID FROM GETSUBFOLDERSID('" + dfid0 + @"')) FR ON F.FOLDERID=FR.FID";
                }


                // The file statement matches SearchByNotes except that ari2 is the date condition,
                // so changes to columns should be made in both methods.
                string str11 = "INSERT INTO #MYTABLESEARCH(FFID,FNAME,FDESC,CRDATE,ACDATE,MDDATE,SEID,ATID,FSIZE,OWNERID,CKOUT,CKNAME, "
                                    + "NOTES,LINKTO,VERSIONS,PAGECOUNTS,FLAGIMAGE,SECTIONNAME,SECTIONID,VERSIONNOTE,ONAME,PROFID,"
                                    + "OCR_FLAG,DOCUMENTTYPE,TOKENID,VERSIONOWNER,VOWNERNAME,LOCATION,FLGNAME,PARENTID,HASCHILD,PAGES,DOCID) "
                                    + "SELECT F.FILEID,F.FILENAME,F.FILEDESC,F.FILECREATEDDATE,F.FILEACCESSEDDATE,F.FILEMODIFIEDDATE, "
                                    + "F.SECURITYID,F.AUDITID,F.FILESIZE,F.OWNERID,F.CHECKOUTBY,CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END, "
                                    + "F.NOTES,F.LINKTO,F.VERSIONS,\tF.PAGECOUNT, FM.FLAGIMAGEID, SE.SECTIONNAME, F.SECTIONID, F.VERSIONNOTE, U1.USERNAME, F.PROFID, "
                                    + "F.OCR_FLAG,F.DOCUMENTTYPE,NULL AS TOKENID, F.VERSIONOWNER,DBO.GETUSERNAME(F.VERSIONOWNER) AS VOWNERNAME,DBO.NAMEPATH(F.FILEID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERID,NULL AS HASCHILD,F.PAGECOUNT,F.DOCID "
                                    + "FROM CONTAINER F "
                                    + "LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID "
                                    + "LEFT OUTER JOIN USERMASTER U1 ON F.OWNERID=U1.USERID "
                                    + "LEFT OUTER JOIN FLAGMASTER FM ON FM.FLAGID=F.FLAGID "
                                    + "LEFT OUTER JOIN SECTION SE ON F.SECTIONID=SE.SECTIONID" + Join + " "
                                    + "WHERE FILEDELETEFLAG <>'Y' AND F.FOLDERID IS NOT NULL AND (F.BATCHID IS NULL OR F.BATCHID ='') AND " + ari2 + " "
                                    + "ORDER BY UPPER(F.FILENAME)";

                // Same folder statement as in SearchByNotes, filtered by the folder creation date.
                string str22 = "INSERT INTO #MYTABLESEARCH(FFID,FNAME,FDESC,CRDATE,ACDATE,MDDATE,SEID,PFID,ATID,FSIZE,OWNERID,CKOUT, "
                                    + "CKNAME,FLAGIMAGE,SECTIONNAME,SECTIONID,ICONID,NOTES,ONAME,PROFID,TOKENID,VERSIONOWNER,VOWNERNAME,LOCATION,FLGNAME,PARENTID,HASCHILD,PAGES,DOCID) "
                                    + "SELECT  F.FOLDERID,F.FOLDERNAME,F.FOLDERDESC,F.FOLDERCREATEDATE,F.FOLDERACCESSEDDATE, "
                                    + "F.FOLDERMODIFIEDDATE,F.SECURITYID,F.PROFILEID,F.AUDITID,NULL,F.OWNERID,F.CHECKOUTBY, "
                                    + "CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END, FM.FLAGIMAGEID, SE.SECTIONNAME, "
                                    + "F.SECTIONID, ICONID, F.NOTES, U1.USERNAME,F.PROFID,NULL AS TOKENID, "
                                    + "NULL AS VERSIONOWNER,NULL AS VOWNERNAME,DBO.NAMEPATH(F.FOLDERID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERHEADER,F.HASCHILD,NULL AS PAGES,F.DOCID FROM FOLDERSTRUCTURE F "
                                    + " LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID "
                                    + "LEFT OUTER JOIN USERMASTER U1 ON F.OWNERID=U1.USERID "
                                    + "LEFT OUTER JOIN FLAGMASTER FM ON FM.FLAGID=F.FLAGID "
                                    + "LEFT OUTER JOIN SECTION SE ON F.SECTIONID=SE.SECTIONID" + Join + " "
                                    + "WHERE (F.FOLDERDELETEFLAG<>'Y' AND F.FOLDERHEADER IS NOT NULL) AND (" + ari3 + ")  "
                                    + "ORDER BY UPPER(F.FOLDERNAME)";

                // Empty SearchFor runs both statements in order, files first, then folders.
                if (string.IsNullOrEmpty(SearchFor))
                {
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(str11);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(str11.Length);

                    arrParam.Add("UID");

                    // A token without login details falls back to "UR0001" as the UID, as in every
                    // call of both methods.
                    LD = GetLoginDetail(TokenID);

                    if (LD == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(LD.UserId);
                    }

                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);

                    dt = new DataTable("FILES");
                    dt = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                    ds.Tables.Add(dt);

                    // Fresh lists keep the first call's two parameters out of the folder call.
                    arrParam = new ArrayList();
                    arrValue = new ArrayList();
                    arrType = new ArrayList();
                    arrReturn = new ArrayList();
                    arrDbType = new ArrayList();
                    arrSize = new ArrayList();

                    arrParam.Add("STRSEARCH");
                    arrValue.Add(str22);
                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(str11.Length);

                    arrParam.Add("UID");

                    LD = GetLoginDetail(TokenID);

                    if (LD == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(LD.UserId);
                    }

                    arrType.Add(1);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);

                    dt = new DataTable("FOLDER");
                    dt = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                    ds.Tables.Add(dt);





                }
                else
                {
                    // Upper-casing makes "files" and "Files" both select the file search. Unknown
                    // values add no table.
                    if (SearchFor.ToUpper() == "FILES")
                    {
                        arrParam.Add("STRSEARCH");
                        arrValue.Add(str11);
                        arrType.Add(1);
                        arrDbType.Add(SqlDbType.NVarChar);
                        arrSize.Add(str11.Length);

                        arrParam.Add("UID");
                        LD = GetLoginDetail(TokenID);

                        if (LD == null)
                        {
                            arrValue.Add("UR0001");
                        }
                        else
                        {
                            arrValue.Add(LD.UserId);
                        }

                        arrType.Add(1);
                        arrDbType.Add(SqlDbType.Char);
                        arrSize.Add(6);



                        // Unlike the empty-SearchFor branch, no DataTable is pre-created here; the
                        // procedure's returned table is added directly.
                        dt = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                        ds.Tables.Add(dt);

                    }
                    else if (SearchFor.ToUpper() == "FOLDERS")
                    {
                        arrParam.Add("STRSEARCH");
                        arrValue.Add(str22);
                        arrType.Add(1);
                        arrDbType.Add(SqlDbType.NVarChar);
                        arrSize.Add(str11.Length);

                        arrParam.Add("UID");
                        LD = GetLoginDetail(TokenID);
                        if (LD == null)
                        {
                            arrValue.Add("UR0001");
                        }
                        else
                        {
                            arrValue.Add(LD.UserId);
                        }

                        arrType.Add(1);
                        arrDbType.Add(SqlDbType.Char);
                        arrSize.Add(6);

                        dt = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                        ds.Tables.Add(dt);
                    }
                }

                // Closed on success; the catch block closes it on failure.
                DB.closeConnection();

                int counters = 0;

                // Totals rows over all returned tables; any non-zero total produces a success
                // response.
                for (i = 0; i < ds.Tables.Count; i++)
                {
                    counters = counters + ds.Tables[i].Rows.Count;
                }

                // On success the status is "0" and Detail is built from the whole DataSet for the
                // user id read from the token.
                if (counters > 0)
                {
                    UserID = GetUserID(TokenID);

                    arrResponse = new ArrayList();

                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);



                    oSearchMembers.Result = getAllResponse(arrResponse);
                    oSearchMembers.Detail = FillSearchDetails(ds, UserID);

                }
                else
                {
                    // An empty result is reported with status "1" and the blank-data message
                    // rather than an empty Detail.
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);



                    oSearchMembers.Result = getAllResponse(arrResponse);


                }

                return oSearchMembers;


            }
            catch (Exception ex)
            {
                // Also reached by date parse failures, before DB was replaced for this call. The
                // null check covers a DB that was never set.
                if (DB != null) DB.closeConnection();
                arrResponse = new ArrayList();
                arrResponse.Add("1");

                arrResponse.Add(common_exception_msg + ex.Message);

                oSearchMembers.Result = getAllResponse(arrResponse);

                return oSearchMembers;
            }
            finally
            {

                // Sets the outgoing response format on every exit, including the validation
                // returns above.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
    }

    
}
