/*
 * Serves REST operations for listing saved searches, running a profile-based advanced search, and
 * setting a file or folder's flag, description or document notes. The operations that take a token
 * first check it with cacheExist and resolve the user with GetUserID, then report status through
 * the shared arrResponse field: "0" with a success message, or "1" with a reason, turned into a
 * result by getAllResponse. ProfileAdvSearch builds a JalraVex.Search from the request, runs it
 * with SetSearchQueryFromDB, names the returned tables by their columns, and passes the FILE table
 * to FillProfSearchDetails, which keeps only rows the user may LIST. The three setters send
 * parallel arrParam/arrValue lists to ExecuteStoreProcedurePostMethod, with a FLAG value telling
 * the calls apart, and set the response format in their finally blocks.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Linq;
using System.ServiceModel;
using System.ServiceModel.Activation;
using System.Xml.Serialization;
using System.Data;
using System.Data.SqlClient;
using EvlaVia.Classes;
using EvlaVia;
using RESTMelranex;
using System.Resources;
using System.Web.Configuration;
using System.IO;
using System.Threading.Tasks;

namespace RESTMelranex
{
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {

        #region "Save Search"

        /// <summary>
        /// Returns the saved searches the token's user can see, which are public ones (SECURITY
        /// '0') and ones they own, limited to SSNO values starting with "SS" and sorted by name.
        /// Entries with SPROFILE "1" get their profile criteria attached. An invalid token, or no
        /// matching rows, gives status "1" with an empty SSDetail list rather than null. There is
        /// no catch, so a database error or a bad column value propagates to the caller.
        /// </summary>
        public SaveSearchMembers GetAllSaveSearch(string tokenid, string userid)
        {
            SaveSearchMembers ObjGetAll = new SaveSearchMembers();
            DataTable dt;

            if (cacheExist(tokenid))
            {
                string uid = GetUserID(tokenid);

                // DB is an instance field that each call replaces with a new connection object.
                // The finally disposes it even when either query throws.
                DB = new DBOperation.clsSQLDBOperation(connStr);
                DataTable dtProfileDetail;
                try
                {
                    DB.OpenConnection();

                    // Single quotes in the user ID are doubled before it is concatenated into the
                    // SQL. A null ID becomes an empty string, so only public rows and rows whose
                    // SOWNER is empty match. Style 101 formats both date columns as mm/dd/yyyy
                    // text.
                    dt = DB.cmdDataTable("SELECT SSNO,SSNAME,CONDFLG,SFNAME,SDESC,SCONT,SVERSION,SPATH,FILECREATED,CHECKEDBY,CONVERT(VARCHAR,FROM_DT,101)AS FROM_DT,CONVERT(VARCHAR,[THROUGH_DT],101) AS THROUGH_DT,FILEMODE,DAYS,SIZEMODE,FSIZE,OWNERID,SPROFILE,STEXT,VERSION,SEARCHTEXT,SNOTE,FLAGNAME,SFOLDERFILE,SOWNER,SECURITY,TYPEOFSEARCH, ARCHIVED, PS_CRDTCRITERIA, PS_CRDTVALUE, PS_MDDTCRITERIA, PS_MDDTVALUE, PS_TEXTINFILE,PS_DOCID FROM SAVESEARCH WHERE (SECURITY='0' OR SOWNER='" + (uid ?? "").Replace("'", "''") + "') AND SUBSTRING(SSNO,1,2)='SS' ORDER BY SSNAME");
                    // Every saved-search profile row is loaded once, unfiltered. Each search then
                    // picks out its own rows in memory below, so there is no query per search.
                    dtProfileDetail = DB.cmdDataTable("SELECT SSNO,PROFILEID, PROPERTYID, PROPERTYVALUE, CRITERIA, CONDITION, WITHABOVE FROM SAVESEARCHPROFILE ");
                    DB.closeConnection();
                }
                finally
                {
                    DB.Dispose();
                }

                // The "1" status with the blank-data message is the same one used for a failed
                // search, so callers cannot tell "nothing saved" from an error by the code alone.
                if (dt.Rows.Count == 0)
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    ObjGetAll.Result = getAllResponse(arrResponse);
                    ObjGetAll.SSDetail = new List<JalraVex.Search>();
                }
                else
                {
                    List<JalraVex.Search> seerchdetaillist = new List<JalraVex.Search>();
                    for (int i = 0; i < dt.Rows.Count; i++)
                    {
                        JalraVex.Search objGetAll = new JalraVex.Search();
                        objGetAll.SSNO = dt.Rows[i]["SSNO"].ToString();
                        objGetAll.SSNAME = dt.Rows[i]["SSNAME"].ToString();
                        objGetAll.CONDFLG = dt.Rows[i]["CONDFLG"].ToString(); //ADV SEARCH. CONDFLG 2= Profile Search 1 =Advance  Search
                        objGetAll.SFNAME = dt.Rows[i]["SFNAME"].ToString(); //condition for folder name
                        objGetAll.SDESC = dt.Rows[i]["SDESC"].ToString();  //desc
                        objGetAll.SCONT = dt.Rows[i]["SCONT"].ToString();
                        objGetAll.SVERSION = dt.Rows[i]["SVERSION"].ToString(); // file version
                        objGetAll.SPATH = dt.Rows[i]["SPATH"].ToString();// path variable
                        objGetAll.FILECREATED = dt.Rows[i]["FILECREATED"].ToString();
                        objGetAll.CHECKEDBY = dt.Rows[i]["CHECKEDBY"].ToString();
                        objGetAll.FROM_DT = dt.Rows[i]["FROM_DT"].ToString();
                        objGetAll.THROUGH_DT = dt.Rows[i]["THROUGH_DT"].ToString();
                        objGetAll.SIZEMODE = dt.Rows[i]["SIZEMODE"].ToString();
                        objGetAll.FSIZE = dt.Rows[i]["FSIZE"].ToString();
                        objGetAll.OWNERID = dt.Rows[i]["OWNERID"].ToString();
                        objGetAll.SPROFILE = dt.Rows[i]["SPROFILE"].ToString(); //Check Profile details
                        objGetAll.STEXT = dt.Rows[i]["STEXT"].ToString();
                        // Convert.ToInt16 parses the column's text. A DBNull value becomes "" and
                        // throws FormatException, and the same holds for SFOLDERFILE below.
                        objGetAll.VERSION = Convert.ToInt16(dt.Rows[i]["VERSION"].ToString()); // SEARCH BY LATEST OR ALL VERSIONS
                        objGetAll.SEARCHTEXT = dt.Rows[i]["SEARCHTEXT"].ToString(); //Search TExt
                        objGetAll.SNOTE = dt.Rows[i]["SNOTE"].ToString();  //version note
                        objGetAll.FLAGNAME = dt.Rows[i]["FLAGNAME"].ToString();
                        objGetAll.SFOLDERFILE = Convert.ToInt16(dt.Rows[i]["SFOLDERFILE"].ToString()); // for file, folder or both
                        objGetAll.SOWNER = dt.Rows[i]["SOWNER"].ToString();
                        objGetAll.SECURITY = dt.Rows[i]["SECURITY"].ToString();
                        objGetAll.TYPEOFSEARCH = dt.Rows[i]["TYPEOFSEARCH"].ToString(); // for my workspace
                        // A bit column's ToString gives "True" or "False", which Convert.ToBoolean
                        // accepts. A DBNull value gives "" and throws.
                        objGetAll.Archived = Convert.ToBoolean(dt.Rows[i]["ARCHIVED"].ToString());
                        objGetAll.PS_CRDTCRITERIA = dt.Rows[i]["PS_CRDTCRITERIA"].ToString();
                        objGetAll.PS_CRDTVALUE = dt.Rows[i]["PS_CRDTVALUE"].ToString();
                        objGetAll.PS_MDDTCRITERIA = dt.Rows[i]["PS_MDDTCRITERIA"].ToString();
                        objGetAll.PS_MDDTVALUE = dt.Rows[i]["PS_MDDTVALUE"].ToString();
                        objGetAll.PS_TEXTINFILE = dt.Rows[i]["PS_TEXTINFILE"].ToString();
                        objGetAll.PS_DOCID = dt.Rows[i]["PS_DOCID"].ToString();
                        // UserID is set to the requesting user, not to the row's owner, which is
                        // carried separately in SOWNER.
                        objGetAll.UserID = uid;

                        // Only profile searches get PROFILEDETAILS. For every other entry, that
                        // member keeps whatever default the Search type gives it.
                        if (objGetAll.SPROFILE == "1")
                        {
                            List<JalraVex.SearchProfile> ProfDetailList = new List<JalraVex.SearchProfile>();

                            // This is a DataTable.Select filter expression over the in-memory
                            // profile table, which matches rows by SSNO.
                            DataRow[] dr = dtProfileDetail.Select("SSNO='" + objGetAll.SSNO + "'");

                            int count = 0;
                            // The loop walks every matching row in order, so a search's criteria
                            // keep the order the DataTable returned them in.
                            while (count <= dr.Length - 1)
                            {
                                JalraVex.SearchProfile objProfDtl = new JalraVex.SearchProfile();
                                objProfDtl.ISearchProfile_SSNO = dr[count]["SSNO"].ToString();
                                objProfDtl.Condition = dr[count]["CONDITION"].ToString();
                                objProfDtl.Profileid = dr[count]["PROFILEID"].ToString();
                                objProfDtl.Propertyid = dr[count]["PROPERTYID"].ToString();
                                objProfDtl.PropertyValue = dr[count]["PROPERTYVALUE"].ToString();
                                // The profile query selects no DATATYPE column, so this check is
                                // false for that table and DataType is set to an empty string.
                                objProfDtl.DataType = dtProfileDetail.Columns.Contains("DATATYPE") ? dr[count]["DATATYPE"].ToString() : "";
                                objProfDtl.Criteria = dr[count]["CRITERIA"].ToString();
                                objProfDtl.Withabove = dr[count]["WITHABOVE"].ToString();
                                ProfDetailList.Add(objProfDtl);
                                count = count + 1;

                            }
                            objGetAll.PROFILEDETAILS = ProfDetailList;

                        }

                        seerchdetaillist.Add(objGetAll);

                    }

                    ObjGetAll.SSDetail = seerchdetaillist;
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    ObjGetAll.Result = getAllResponse(arrResponse);
                }
                return ObjGetAll;

            }
            else
            {
                // On an invalid token, the response is still a complete object with an empty list,
                // so clients can iterate SSDetail without a null check.
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(InvalidTokenResponse);
                SaveSearchMembers objGetAll = new SaveSearchMembers() { Result = getAllResponse(arrResponse) };
                List<JalraVex.Search> search = new List<JalraVex.Search>();
                objGetAll.SSDetail = search;

                return objGetAll;


            }
        }
        #endregion
        #region Advance search



        /// <summary>
        /// Runs a profile (metadata) search from API request fields. It fills a JalraVex.Search
        /// flagged as an API call with TYPEOFSEARCH and CONDFLG "2", plus fixed defaults. A
        /// non-blank document ID overrides most other criteria. The search then runs against the
        /// database and the file rows are mapped into Detail. Detail is set only when the FILE
        /// table has rows; otherwise the result carries the blank-data message.
        /// </summary>
        public ProfileSearchMembers ProfileAdvSearch(ProfileAdvanceSearchRequest objPrfAdvSrch)
        {
            ProfileSearchMembers objSrchResult = new ProfileSearchMembers();


            if (cacheExist(objPrfAdvSrch.TokenID))
            {
                string strUID = GetUserID(objPrfAdvSrch.TokenID);
                JalraVex.Search objsearch = new JalraVex.Search();
                objsearch.CalledFrom = JalraVex.Search.eCalledFrom.API;
                objsearch.TYPEOFSEARCH = "2";
                objsearch.CONDFLG = "2";

                //Filename
                if ((objPrfAdvSrch.sName ?? "").ToString() == "")
                {
                    // Only whether sName, sDesc and sNotes are present is kept, as "Y"/"N" flags.
                    // Their values are never copied, and sSearchText is the only text passed to
                    // the search.
                    objsearch.SFNAME = "N";
                }
                else
                {
                    objsearch.SFNAME = "Y";
                }

                //Filedesc
                if ((objPrfAdvSrch.sDesc ?? "").ToString() == "")
                {
                    objsearch.SDESC = "N";
                }
                else
                {
                    objsearch.SDESC = "Y";
                }

                //'Versionnote
                if ((objPrfAdvSrch.sNotes ?? "").ToString() == "")
                {
                    objsearch.SNOTE = "N";
                }
                else
                {
                    objsearch.SNOTE = "Y";
                }
                objsearch.SEARCHTEXT = objPrfAdvSrch.sSearchText;


                //Created date
                if ((objPrfAdvSrch.sCrdtCond ?? "").ToString() == "")
                {
                    // A criterion and its value travel as a pair. If the condition is blank, any
                    // supplied date value is dropped too.
                    objsearch.PS_CRDTCRITERIA = "";
                    objsearch.PS_CRDTVALUE = "";
                }
                else
                {
                    objsearch.PS_CRDTCRITERIA = objPrfAdvSrch.sCrdtCond;
                    objsearch.PS_CRDTVALUE = objPrfAdvSrch.sCreatedDate;

                }


                //'Modified Date
                if ((objPrfAdvSrch.sModtCond ?? "").ToString() == "")
                {

                    objsearch.PS_MDDTCRITERIA = "";
                    objsearch.PS_MDDTVALUE = "";
                }
                else
                {
                    objsearch.PS_MDDTCRITERIA = objPrfAdvSrch.sModtCond;
                    objsearch.PS_MDDTVALUE = objPrfAdvSrch.sModDate;

                }

                // If either date value is set, FILEMODE is set to FILEMODIFIEDDATE and both
                // FROM_DT and THROUGH_DT are set to today's date, formatted by String_to_Date.
                // With no date values, all three are left empty.
                if (objsearch.PS_CRDTVALUE != "" || objsearch.PS_MDDTVALUE != "")
                {
                    objsearch.FILEMODE = "FILEMODIFIEDDATE";
                    objsearch.FROM_DT = GalbeRio.ModMain.String_to_Date(System.DateTime.Now.Date);
                    objsearch.THROUGH_DT = GalbeRio.ModMain.String_to_Date(System.DateTime.Now.Date);
                }
                else
                {
                    objsearch.FILEMODE = "";
                    objsearch.FROM_DT = "";
                    objsearch.THROUGH_DT = "";
                }



                if ((objPrfAdvSrch.sDocStatus ?? "").ToString() == "")
                {
                    objsearch.FLAGNAME = "";
                }
                else
                {
                    // The request's sDocStatus is what the search receives as the flag name to
                    // match.
                    objsearch.FLAGNAME = objPrfAdvSrch.sDocStatus;
                }

                if ((objPrfAdvSrch.sTextInsideFile ?? "").ToString() == "")
                {
                    objsearch.PS_TEXTINFILE = "";
                }
                else
                {
                    objsearch.PS_TEXTINFILE = objPrfAdvSrch.sTextInsideFile;
                }

                // These values are fixed for API searches. They are not taken from the request: it
                // is not limited to the current folder, not archived, has no day or size limit,
                // has SFOLDERFILE 1, and has SPATH "MELRANEX".
                objsearch.SRCH_IN_CURNT_FOLDER = false;
                objsearch.UserID = strUID;

                objsearch.Archived = false;
                objsearch.DAYS = -1;
                objsearch.SIZEMODE = "";
                objsearch.FSIZE = "";
                objsearch.SFOLDERFILE = 1;
                objsearch.OWNERID = "";
                objsearch.SVERSION = "N";
                objsearch.SPATH = "MELRANEX";
                objsearch.FILECREATED = "";
                objsearch.CHECKEDBY = "";


                objsearch.SCONT = "N";
                objsearch.SVERSION = "N";

                // The null check comes first because sDocID is converted with ToString. After this
                // block PS_DOCID is never null, so the Trim calls below are safe to evaluate.
                if (objPrfAdvSrch.sDocID == null)
                {
                    objsearch.PS_DOCID = "";
                }
                else
                {
                    objsearch.PS_DOCID = objPrfAdvSrch.sDocID.ToString();
                }

                // A non-blank document ID turns off the name, description and note flags, clears
                // the dates, status and text-in-file criteria, and forces SPROFILE to "0" below.
                // SEARCHTEXT is left as the caller sent it.
                if (objsearch.PS_DOCID.ToString().Trim() != "")
                {
                    objsearch.SFNAME = "N";
                    objsearch.SDESC = "N";
                    objsearch.SNOTE = "N";

                    objsearch.PS_CRDTCRITERIA = "";
                    objsearch.PS_CRDTVALUE = "";
                    objsearch.PS_MDDTCRITERIA = "";
                    objsearch.PS_MDDTVALUE = "";
                    objsearch.FILEMODE = "";
                    objsearch.FROM_DT = "";
                    objsearch.THROUGH_DT = "";
                    objsearch.FLAGNAME = "";
                    objsearch.PS_TEXTINFILE = "";
                }
                objsearch.NamePathRequired = true;

                // SPROFILE is "1" only when there is no document ID and Profiledet is non-null and
                // has at least one entry. Every other case gives "0".
                if (objsearch.PS_DOCID.ToString().Trim() != "")
                {
                    objsearch.SPROFILE = "0";
                }
                else
                {
                    if (objPrfAdvSrch.Profiledet == null)
                    {
                        objsearch.SPROFILE = "0";
                    }
                    else if (objPrfAdvSrch.Profiledet.Count == 0)
                    {
                        objsearch.SPROFILE = "0";
                    }
                    else
                    {
                        objsearch.SPROFILE = "1";
                    }
                }

                if (objsearch.SPROFILE == "1")
                {
                    objsearch.PROFILEDETAILS = new List<JalraVex.SearchProfile>();
                    // Each entry added is the request's own object, because the freshly created
                    // instance is immediately replaced. So the request's list items are changed in
                    // place: SSNO is cleared and Withabove is forced to "AND". The ToString calls
                    // throw NullReferenceException if any of those members is null, and this
                    // method has no catch.
                    for (int i = 0; i <= (objPrfAdvSrch.Profiledet.Count - 1); i++)
                    {
                        JalraVex.SearchProfile _objProfileDetailsSrh = new JalraVex.SearchProfile();
                        _objProfileDetailsSrh = objPrfAdvSrch.Profiledet[i];
                        _objProfileDetailsSrh.ISearchProfile_SSNO = "";
                        _objProfileDetailsSrh.Condition = _objProfileDetailsSrh.Condition.ToString();
                        _objProfileDetailsSrh.Profileid = _objProfileDetailsSrh.Profileid.ToString();
                        _objProfileDetailsSrh.Propertyid = _objProfileDetailsSrh.Propertyid.ToString();
                        _objProfileDetailsSrh.PropertyValue = _objProfileDetailsSrh.PropertyValue.ToString();
                        _objProfileDetailsSrh.DataType = _objProfileDetailsSrh.DataType.ToString();
                        _objProfileDetailsSrh.Criteria = _objProfileDetailsSrh.Criteria.ToString();
                        _objProfileDetailsSrh.Withabove = "AND";
                        objsearch.PROFILEDETAILS.Add(_objProfileDetailsSrh);
                    }
                }

                // The connection string must be assigned before SetSearchQueryFromDB runs, and
                // CloseConnection is called once it returns. Neither call is in a try/finally, so
                // an exception from the query skips the close.
                JalraVex.mainmodule.ConnectionString = connStr;
                DataSet ds = objsearch.SetSearchQueryFromDB();
                JalraVex.mainmodule.CloseConnection();
                int _HasData = 0;

                // Tables are named by their columns, and the order of the checks matters. A table
                // with both FFID and FNAME becomes FILE even if it also has PROPERTYID. PROPVALUE
                // is reached only by a table with FFID and PROPERTYID that matched none of the
                // earlier checks. _HasData ends up holding the row count of the last table named
                // FILE.
                if (ds.Tables.Count > 0)
                {
                    for (int dscon = 0; dscon <= ds.Tables.Count - 1; dscon++)
                    {
                        if ((ds.Tables[dscon].Columns.Contains("FFID")) && ds.Tables[dscon].Columns.Contains("FNAME"))
                        {
                            ds.Tables[dscon].TableName = "FILE";
                            _HasData = ds.Tables[dscon].Rows.Count;
                        }
                        else if ((ds.Tables[dscon].Columns.Contains("SECURITYID")))
                        {
                            ds.Tables[dscon].TableName = "SECURITY";
                        }
                        else if ((ds.Tables[dscon].Columns.Contains("PROPERTYNAME")))
                        {
                            ds.Tables[dscon].TableName = "PROPERTIES";
                        }
                        else if ((ds.Tables[dscon].Columns.Contains("FFID") && ds.Tables[dscon].Columns.Contains("PROPERTYID")))
                        {
                            ds.Tables[dscon].TableName = "PROPVALUE";
                        }
                    }
                }

                // Success depends on the raw FILE row count. FillProfSearchDetails then drops rows
                // the user may not LIST, so a successful result can still carry an empty Detail
                // list.
                if (_HasData > 0)
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objSrchResult.Result = getAllResponse(arrResponse);
                    objSrchResult.Detail = FillProfSearchDetails(ds.Tables["FILE"], strUID);
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    objSrchResult.Result = getAllResponse(arrResponse);
                }
            }
            else
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(InvalidTokenResponse);
                objSrchResult.Result = getAllResponse(arrResponse);
            }

            return objSrchResult;
        }
        /// <summary>
        /// Turns space-separated search words into SQL LIKE patterns joined by " OR ". For example,
        /// "report *.pdf" is upper-cased to "REPORT *.PDF". The first word becomes "%REPORT%", and
        /// the second, which starts with "*", adds " OR %.PDF%". A word like "A*B" becomes "A%B%",
        /// with no leading wildcard. Any exception, such as a null input, returns an empty string.
        /// Ci is the culture passed to ToUpper.
        /// </summary>
        public string getFilteredString(string strSearch)
        {
            try
            {
                string[] srcharr;

                string ret = "";
                srcharr = strSearch.ToUpper(Ci).Trim().Split(' ');
                ret = "";

                // Repeated spaces produce empty words. The empty-string check below keeps those
                // out of Substring, so they fall to the last branch and yield "%%" or " OR %%".
                for (short i = 0; i <= (srcharr.Length - 1); i++)
                {
                    if (srcharr[i].ToString() == "*.*" || srcharr[i].ToString() == "*")
                    {
                        if (ret == "")
                        {
                            // A lone "*" or "*.*" as the first word matches everything. A leading
                            // "*" elsewhere is just removed, since these patterns already start
                            // with "%".
                            ret = "%";
                        }
                        else
                        {
                            ret = ret + " OR %" + srcharr[i] + "%";
                        }
                    }
                    else if (srcharr[i] != "" && srcharr[i].Substring(0, 1) == "*")
                    {
                        if (ret == "")
                        {
                            ret = "%" + srcharr[i].Substring(1);
                        }
                        else
                        {
                            ret = ret + " OR %" + srcharr[i].Substring(1) + "%";
                        }
                    }
                    else
                    {
                        if (ret == "")
                        {
                            if (!srcharr[i].Contains('*'))
                            {
                                ret = "%" + srcharr[i] + "%";
                            }
                            else
                            {
                                ret = srcharr[i].Replace('*', '%') + "%";
                            }

                        }
                        else
                        {
                            if (!srcharr[i].Contains('*'))
                            {
                                ret = ret + " OR %" + srcharr[i] + "%";
                            }
                            else
                            {
                                ret = ret + " OR " + srcharr[i].Replace('*', '%') + "%";
                            }
                        }
                    }
                }
                // "?" is replaced only after the pattern is built, turning it into LIKE's
                // single-character wildcard. For example, "DOC?1" becomes "%DOC_1%".
                ret = ret.Replace("?", "_");
                return ret;
            }
            catch (Exception)
            {
                return "";
            }
        }

        /// <summary>
        /// Maps search rows to ProfileSearchDetail objects, keeping only rows whose FFID the user
        /// has the LIST right on. IDNAMEPATH must contain a '&gt;': the part before it is the ID
        /// path and the part after it is the Location. Without a '&gt;', indexing [1] throws
        /// IndexOutOfRangeException, which is rethrown to the caller. Haschild is always "false"
        /// here.
        /// </summary>
        public List<RESTMelranex.ProfileSearchDetail> FillProfSearchDetails(DataTable dtSearch, string UserID)
        {
            try
            {
                List<RESTMelranex.ProfileSearchDetail> objdetail = new List<ProfileSearchDetail>();

                for (int i = 0; i < dtSearch.Rows.Count; i++)
                {
                    var dr = dtSearch.Rows[i];
                    //11Aug25 validate folder ffid
                    if (EvlaVia.Common.APIFileFolderRight(dr["FFID"].ToString(), EvlaVia.RIGHT.LIST, UserID))
                    {
                        RESTMelranex.ProfileSearchDetail objd = new ProfileSearchDetail();
                        objd.FFID = dr["FFID"].ToString();
                        string tpath = dr["IDNAMEPATH"].ToString().Split('>')[0];
                        // ParentID is the directory part of the ID path, as Path.GetDirectoryName
                        // computes it. This table has no PARENTID column of its own to read.
                        objd.ParentID = Path.GetDirectoryName(tpath);
                        objd.FFName = dr["FNAME"].ToString();
                        objd.Desc = dr["FDESC"].ToString();
                        objd.CrDate = dr["CRDATE"].ToString();
                        objd.AccDate = dr["ACDATE"].ToString();
                        objd.ModDate = dr["MDDATE"].ToString();
                        objd.OwnerID = dr["OWNERID"].ToString();
                        objd.OwnerName = dr["ONAME"].ToString();
                        objd.Checkout = dr["CKOUT"].ToString();
                        objd.CheckoutedBy = dr["CKNAME"].ToString();
                        objd.FlagType = dr["FLGNAME"].ToString();
                        objd.Version = dr["VERSIONS"].ToString();
                        objd.Location = dr["IDNAMEPATH"].ToString().Split('>')[1];
                        objd.FileSize = dr["FSIZE"].ToString();
                        objd.Pages = dr["PAGECOUNTS"].ToString();
                        objd.Haschild = "false";
                        objd.Doctype = dr["DOCUMENTTYPE"].ToString();
                        objd.ChkOutName = dr["CKNAME"].ToString();
                        objd.VNote = dr["VERSIONNOTE"].ToString();
                        // Entries whose ID starts with "FD" take their icon from ICONID.
                        // Everything else uses the lower-cased file extension without its dot, so
                        // "Report.PDF" gives "pdf", and a name with no extension gives an empty
                        // string.
                        if (dr["FFID"].ToString().StartsWith("FD"))
                        {
                            objd.Icon = dr["ICONID"].ToString();
                        }
                        else
                        {
                            objd.Icon = Path.GetExtension(dr["FNAME"].ToString().ToLower()).ToString().TrimStart('.');
                        }

                        objdetail.Add(objd);
                    }
                }

                return objdetail;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        #endregion
        /// <summary>
        /// Works like FillProfSearchDetails but walks every table in the DataSet. It reads
        /// PARENTID, LOCATION, HASCHILD and the version-owner columns directly, so each table must
        /// have all of them, or the column indexer throws. Rows failing the LIST right check are
        /// skipped.
        /// </summary>
        public List<RESTMelranex.SearchDetail> FillSearchDetails(DataSet dsSearch, string UserID)
        {
            try
            {
                List<RESTMelranex.SearchDetail> objsearch = new List<SearchDetail>();

                for (int t = 0; t < dsSearch.Tables.Count; t++)
                {
                    for (int i = 0; i < dsSearch.Tables[t].Rows.Count; i++)
                    {
                        var dr = dsSearch.Tables[t].Rows[i];
                        //11Aug25 validate folder ffid
                        if (EvlaVia.Common.APIFileFolderRight(dr["FFID"].ToString(), EvlaVia.RIGHT.LIST, UserID))
                        {
                            RESTMelranex.SearchDetail osearch = new SearchDetail();
                            osearch.FFID = dr["FFID"].ToString();
                            osearch.ParentID = dr["PARENTID"].ToString();
                            osearch.FFName = dr["FNAME"].ToString();
                            osearch.Desc = dr["FDESC"].ToString();
                            osearch.CrDate = dr["CRDATE"].ToString();
                            osearch.AccDate = dr["ACDATE"].ToString();
                            osearch.ModDate = dr["MDDATE"].ToString();
                            osearch.OwnerID = dr["OWNERID"].ToString();
                            osearch.OwnerName = dr["ONAME"].ToString();
                            osearch.Checkout = dr["CKOUT"].ToString();
                            osearch.CheckoutedBy = dr["CKNAME"].ToString();
                            osearch.FlagType = dr["FLGNAME"].ToString();
                            osearch.Version = dr["VERSIONS"].ToString();
                            osearch.VersionOwner = dr["VERSIONOWNER"].ToString();
                            osearch.VersionOwnerName = dr["VOWNERNAME"].ToString();
                            osearch.Location = dr["LOCATION"].ToString();
                            osearch.FileSize = dr["FSIZE"].ToString();
                            osearch.Pages = dr["PAGECOUNTS"].ToString();
                            osearch.Haschild = dr["HASCHILD"].ToString();
                            osearch.Doctype = dr["DOCUMENTTYPE"].ToString();
                            osearch.ChkOutName = dr["CKNAME"].ToString();
                            osearch.VNote = dr["VERSIONNOTE"].ToString();
                            if (dr["FFID"].ToString().StartsWith("FD"))
                            {
                                osearch.Icon = dr["ICONID"].ToString();
                            }
                            else
                            {
                                osearch.Icon = Path.GetExtension(dr["FNAME"].ToString().ToLower()).ToString().TrimStart('.');
                            }

                            objsearch.Add(osearch);
                        }
                    }
                }

                return objsearch;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        #region "Set Flag"

        /// <summary>
        /// Sets a flag name on a file or folder. The checks run in order: valid token,
        /// FileFolderExist not returning "F", a non-empty FlagName, and then the CREATEVERSION
        /// right. Only after all four does the stored procedure run, with FLAG 1, and success is
        /// reported only after it returns. Any exception becomes status "1" with the exception
        /// message appended.
        /// </summary>
        public Upload SetFlag(clsSetMethod objSetFlag)
        {
            Upload FlagResult = new Upload();

            try
            {
                if (cacheExist(objSetFlag.TokenID))
                {
                    if (FileFolderExist(objSetFlag.FFID) == "F")
                    {
                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add("No such File/Folder exists or blank FFID passed");
                        FlagResult.Result = getAllResponse(arrResponse);

                    }
                    else if (string.IsNullOrEmpty(objSetFlag.FlagName))
                    {
                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add("Invalid or no FlagName specified");
                        FlagResult.Result = getAllResponse(arrResponse);
                    }
                    else
                    {
                        string uid = GetUserID(objSetFlag.TokenID);
                        //11Aug25 validate folder ffid
                        if (EvlaVia.Common.APIFileFolderRight(objSetFlag.FFID, EvlaVia.RIGHT.CREATEVERSION, uid))
                        {
                            // arrParam and arrValue are parallel instance lists: the name at each
                            // index goes with the value at the same index, so they must be
                            // extended in step.
                            arrParam = new ArrayList();
                            arrValue = new ArrayList();
                            arrParam.Add("FLAG");
                            arrValue.Add(1);
                            arrParam.Add("FFID");
                            arrValue.Add(objSetFlag.FFID);
                            arrParam.Add("FLGNAME");
                            arrValue.Add(objSetFlag.FlagName);
                            arrParam.Add("UID");

                            // If no user ID can be resolved, the fixed ID "UR0001" is sent in its
                            // place.
                            if (uid == null)
                            {
                                arrValue.Add("UR0001");
                            }
                            else
                            {
                                arrValue.Add(uid);
                            }

                            ExecuteStoreProcedurePostMethod(arrParam, arrValue, null, null, null);
                        }
                        else
                        {
                            arrResponse = new ArrayList();
                            arrResponse.Add("1");
                            arrResponse.Add(common_security_msg);
                            FlagResult.Result = getAllResponse(arrResponse);
                            // The early return on a failed right check still runs the finally
                            // block, so the response format is set on every path.
                            return FlagResult;
                        }

                        arrResponse = new ArrayList();
                        arrResponse.Add("0");
                        arrResponse.Add(common_success_msg);
                        FlagResult.Result = getAllResponse(arrResponse);

                    }
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    FlagResult.Result = getAllResponse(arrResponse);
                }

                return FlagResult;
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                FlagResult.Result = getAllResponse(arrResponse);
                return FlagResult;
            }
            finally
            {
                // This runs on every exit, including exceptions. It needs a current WCF web
                // operation context with a matched URI template, and it reads the optional Format
                // query parameter to choose the outgoing format.
                ResponseFormat = System.ServiceModel.Web.WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        #endregion
        #region "Set Description"#

        /// <summary>
        /// Replaces a file or folder's description, following the same order of checks as SetFlag:
        /// token, existence, non-empty Desc, then the CREATEVERSION right. It then calls the same
        /// stored-procedure helper with FLAG 2. An empty or null Desc is rejected, so a description
        /// cannot be cleared through this operation.
        /// </summary>
        public Upload SetDescription(clsSetMethod objSetDesc)
        {
            Upload SetDescriptionResult = new Upload();

            try
            {
                if (cacheExist(objSetDesc.TokenID))
                {

                    if (FileFolderExist(objSetDesc.FFID) == "F")
                    {
                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add("No such File/Folder exists or blank FFID passed");
                        SetDescriptionResult.Result = getAllResponse(arrResponse);

                    }
                    else if (string.IsNullOrEmpty(objSetDesc.Desc))
                    {
                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add("No Description passed");
                        SetDescriptionResult.Result = getAllResponse(arrResponse);

                    }
                    else
                    {
                        string uid = GetUserID(objSetDesc.TokenID);
                        //11Aug25 validate folder ffid
                        if (EvlaVia.Common.APIFileFolderRight(objSetDesc.FFID, EvlaVia.RIGHT.CREATEVERSION, uid))
                        {
                            arrParam = new ArrayList();
                            arrValue = new ArrayList();
                            arrParam.Add("FLAG");
                            arrParam.Add("FFID");
                            arrParam.Add("DESCR");
                            arrParam.Add("UID");
                            // The values are added after all four names, in the same order (FLAG,
                            // FFID, DESCR, UID). Reordering either list would pair each value with
                            // the wrong parameter.
                            arrValue.Add(2);
                            arrValue.Add(objSetDesc.FFID);
                            arrValue.Add(objSetDesc.Desc);

                            if (uid == null)
                            {
                                arrValue.Add("UR0001");
                            }
                            else
                            {
                                arrValue.Add(uid);
                            }
                            ExecuteStoreProcedurePostMethod(arrParam, arrValue, null, null, null);
                        }
                        else
                        {
                            arrResponse = new ArrayList();
                            arrResponse.Add("1");
                            arrResponse.Add(common_security_msg);
                            SetDescriptionResult.Result = getAllResponse(arrResponse);
                            return SetDescriptionResult;
                        }

                        arrResponse = new ArrayList();
                        arrResponse.Add("0");
                        arrResponse.Add(common_success_msg);
                        SetDescriptionResult.Result = getAllResponse(arrResponse);

                    }
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    SetDescriptionResult.Result = getAllResponse(arrResponse);
                }
                return SetDescriptionResult;
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                SetDescriptionResult.Result = getAllResponse(arrResponse);
                return SetDescriptionResult;
            }
            finally
            {
                ResponseFormat = System.ServiceModel.Web.WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
        #endregion

        #region "Set Doc Notes"

        /// <summary>
        /// Adds document notes to a file or folder. Unlike the flag and description setters, this
        /// needs only the LIST right. The submitted text gets a header built from the Doc_Notes
        /// resource, the server date and the upper-cased user name, plus a trailing newline, and is
        /// then sent with FLAG 3. The user ID sent comes from GetLoginDetail rather than from the
        /// ID used for the right check.
        /// </summary>
        public Upload SetDocNotes(clsSetMethod objDocNotes)
        {
            Upload SetDocNotesResult = new Upload();

            try
            {
                string nNote;
                // This empty instance is always replaced by GetLoginDetail before use.
                LoginDetails Login_details = new LoginDetails();

                if (cacheExist(objDocNotes.TokenID))
                {

                    if (FileFolderExist(objDocNotes.FFID) == "F")
                    {
                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add("No such File/Folder exists or blank FFID passed");
                        SetDocNotesResult.Result = getAllResponse(arrResponse);

                    }
                    else if (string.IsNullOrEmpty(objDocNotes.Notes))
                    {
                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add("No document notes passed");
                        SetDocNotesResult.Result = getAllResponse(arrResponse);

                    }
                    else
                    {
                        string uid = GetUserID(objDocNotes.TokenID);
                        //11Aug25 validate folder ffid
                        if (EvlaVia.Common.APIFileFolderRight(objDocNotes.FFID, EvlaVia.RIGHT.LIST, uid))
                        {
                            DB = new DBOperation.clsSQLDBOperation(connStr);
                            DB.OpenConnection();
                            string username;
                            try
                            {
                                // The user name is read with a quote-doubled user ID. If the
                                // scalar comes back null, ToUpper below throws, and the outer
                                // catch reports it as status "1".
                                username = (string)(DB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID='" + (uid ?? "").Replace("'", "''") + "'", false));
                            }
                            finally
                            {
                                // The connection is closed and disposed even when the lookup
                                // throws, before the exception reaches the outer catch.
                                DB.closeConnection();
                                DB.Dispose();
                            }

                            // The Doc_Notes format receives the server date, the user name and a
                            // newline as its first three arguments. The last three arguments are
                            // empty strings.
                            nNote = string.Format(Resources.Resource.Doc_Notes, EvlaVia.Common.GetServerDate_DocNotes(), username.ToUpper(), System.Environment.NewLine, "", "", "");

                            // The request object's Notes is overwritten in place with the header,
                            // the original text and a trailing newline. That combined text is what
                            // gets stored.
                            objDocNotes.Notes = nNote + objDocNotes.Notes + System.Environment.NewLine;


                            arrParam = new ArrayList();
                            arrValue = new ArrayList();
                            arrParam.Add("FLAG");
                            arrParam.Add("FFID");
                            arrParam.Add("NOTES");
                            arrParam.Add("UID");
                            arrValue.Add(3);
                            arrValue.Add(objDocNotes.FFID);
                            arrValue.Add(objDocNotes.Notes);

                            // A null login detail falls back to the same fixed user ID as the
                            // other setters. Otherwise its UserId is sent.
                            Login_details = GetLoginDetail(objDocNotes.TokenID);
                            if (Login_details == null)
                            {
                                arrValue.Add("UR0001");
                            }
                            else
                            {
                                arrValue.Add(Login_details.UserId);
                            }

                            ExecuteStoreProcedurePostMethod(arrParam, arrValue, null, null, null);

                        }
                        else
                        {
                            arrResponse = new ArrayList();
                            arrResponse.Add("1");
                            arrResponse.Add(common_security_msg);
                            SetDocNotesResult.Result = getAllResponse(arrResponse);
                            return SetDocNotesResult;
                        }

                        arrResponse = new ArrayList();
                        arrResponse.Add("0");
                        arrResponse.Add(common_success_msg);
                        SetDocNotesResult.Result = getAllResponse(arrResponse);


                    }
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    SetDocNotesResult.Result = getAllResponse(arrResponse);
                }
                return SetDocNotesResult;
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                SetDocNotesResult.Result = getAllResponse(arrResponse);
                return SetDocNotesResult;
            }
            finally
            {
                ResponseFormat = System.ServiceModel.Web.WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
        #endregion

    }
}
