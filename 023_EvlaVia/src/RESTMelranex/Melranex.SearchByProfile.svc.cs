/*
 * Runs an advanced search over files and folders from an XML list of index conditions and returns
 * the matches as a SearchMembers result. SearchByProfile checks the token, parses ProfileData into
 * a DataSet, and for each condition row finds the property id and data type. It takes these from a
 * named profile, loaded once per call into dsProfile, or from GetIndexDataFromName. It then
 * appends a typed predicate to two parallel WHERE strings, one for files and one for folders. A
 * second pass emits a chain of property-table joins whose aliases (A1, B1, …) match the aliases
 * used in those predicates. The finished INSERT INTO #MYTABLESEARCH statements go to
 * API_ADVANCESEARCH for files, folders or both, and any rows are passed to FillSearchDetails;
 * validation failures and caught exceptions come back as code "1" with a message.
 */
using System;
using System.Linq;
using System.ServiceModel;
using System.ServiceModel.Activation;
using System.ServiceModel.Web;
using System.Data.OleDb;
using System.Data;
using System.DirectoryServices;
using System.Net.NetworkInformation;
using System.Text.RegularExpressions;
using System.DirectoryServices.AccountManagement;
using System.Xml;
using System.Xml.Linq;
using System.Xml.Serialization;
using System.Drawing.Imaging;
using Svg;

using BL = JalraVex;


using TwoFactorAuthNet;

namespace RESTMelranex
{
    public partial class Melranex : IAuthentication, IUserDetail
        , IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
        
        #region Advance search

        /// <summary>
        /// ProfileData is XML whose first inferred table has one row per condition, with columns
        /// IndexName, Condition, ComparisionCriteria, IndexValue and ProfileName. LookIn is an
        /// optional folder path that limits the search to that subtree. SearchFor chooses the
        /// query: empty runs both the file and folder queries, "FILES" or "FOLDERS" (any case) runs
        /// one, and any other value runs neither, which ends in the blank-data response because no
        /// rows are counted.
        /// </summary>
        public SearchMembers SearchByProfile(string TokenID, string ProfileData, string LookIn = "", string SearchFor = "")
        {
            // StrWhere and StrWhere_Folder become the final WHERE fragments. They are only
            // replaced by the parenthesised predicate lists after the loop if predicates were
            // built.
            string StrWhere = string.Empty;
            string StrWhere_Folder = string.Empty;
            string indexvalue = "";
            string proftype = "";
            string IndType = "";
            string Cts_1 = "";
            string Cts_2 = "";
            string Cts_3 = "";
            string Cts_4 = "";
            string PropertyID = "";
            string WhereFile = "";
            string WhereFolder = "";
            // BoolProf turns true as soon as a TEXT, STATIC, USERGROUP, NUMERIC or DATE predicate
            // is appended, and it gates the join-building pass.
            bool BoolProf = false;
            // Ch is the alias letter and starts at 'A', so the first condition uses alias A1. Ct_c
            // starts at 1 and grows once per processed condition, so Ct_c - 1 is the number of
            // aliases the join pass must emit.
            char Ch = (char)65;
            int Ct_c = 1;
            DataSet DS = new DataSet();
            SearchMembers SM = new SearchMembers();
            LoginDetails LDet = new LoginDetails();
            try
            {
                // The token must be both cached and resolvable to login details; if either check
                // fails, the request is rejected before any parsing.
                if (cacheExist(TokenID) == false || GetLoginDetail(TokenID) == null)
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    SM.Result = getAllResponse(arrResponse);
                    return SM;
                }
                if (ProfileData == "" || ProfileData == null)
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No Profile value specified.");
                    SM.Result = getAllResponse(arrResponse);
                    return SM;
                }

                // Before parsing, &, ' and " in the raw text are turned into entities so that
                // values containing them parse. For example, A&B becomes A&amp;B and reads back as
                // A&B. Because quote characters are replaced too, values must be element text, not
                // quoted attributes.
                XDocument xmlDoc = System.Xml.Linq.XDocument.Parse(ProfileData.Replace("&", "&amp;").Replace("'", "&apos;").Replace("\"", "&quot;"));
                DataSet ds = new DataSet();
                // ReadXml infers tables from the element structure. A missing column used below
                // throws when accessed, and the catch block reports it as code "1".
                ds.ReadXml(xmlDoc.CreateReader());

                // dsProfile holds one property table per profile name, named after that profile,
                // so later conditions on the same profile reuse it without another database
                // lookup.
                DataSet dsProfile = new DataSet();

                for (int C = 0; C < ds.Tables[0].Rows.Count; C++)
                {
                    // Rows with a blank IndexName are skipped completely: they add no predicate
                    // and use no alias letter.
                    if (ds.Tables[0].Rows[C]["IndexName"].ToString().Trim() != "")
                    {
                        // indexvalue holds the row's Condition text, which joins this condition to
                        // the previous one. Each field is also run through a Replace chain so that
                        // entity text sent by the caller turns back into plain characters; for
                        // example, a sent &amp;amp; parses to &amp; and ends up as &.
                        indexvalue = ds.Tables[0].Rows[C]["Condition"].ToString().Trim().Replace("&amp;", "&").Replace("&lt;", "<").Replace("&gt;", ">").Replace("&quot;", "\"").Replace("&apos;", "'");


                        // Cts_1 is the comparison operator, Cts_2 the index name and Cts_3 the
                        // value being searched for.
                        Cts_1 = ds.Tables[0].Rows[C]["ComparisionCriteria"].ToString().Trim().Replace("&amp;", "&").Replace("&lt;", "<").Replace("&gt;", ">").Replace("&quot;", "\"").Replace("&apos;", "'");
                        Cts_2 = ds.Tables[0].Rows[C]["IndexName"].ToString().Trim().Replace("&amp;", "&").Replace("&lt;", "<").Replace("&gt;", ">").Replace("&quot;", "\"").Replace("&apos;", "'");
                        Cts_3 = ds.Tables[0].Rows[C]["IndexValue"].ToString().Trim().Replace("&amp;", "&").Replace("&lt;", "<").Replace("&gt;", ">").Replace("&quot;", "\"").Replace("&apos;", "'"); ;
                        // Cts_3_Name keeps the value as it was before ReplaceSpecialSQLCharacters
                        // rewrites Cts_3 through ref. The user/group lookup and its error message
                        // need that original text.
                        string Cts_3_Name = Cts_3;
                        ReplaceSpecialSQLCharacters(ref Cts_3);
                        if (ds.Tables[0].Rows[C]["ProfileName"].ToString().Trim() != "")
                        {
                            proftype = ds.Tables[0].Rows[C]["ProfileName"].ToString().Trim().Replace("&amp;", "&").Replace("&lt;", "<").Replace("&gt;", ">").Replace("&quot;", "\"").Replace("&apos;", "'");
                            // On the first condition that names this profile, its id is fetched
                            // with GETPROFILEBYNAME, where "-1" means no match. Single quotes in
                            // the name are doubled to form the SQL literal.
                            if (dsProfile.Tables.Contains(proftype) == false)
                            {

                                DB = new DBOperation.clsSQLDBOperation(connStr);
                                DB.OpenConnection();

                                Cts_4 = DB.cmdExecuteScalar("SELECT DBO.GETPROFILEBYNAME('" + ds.Tables[0].Rows[C]["ProfileName"].ToString().Replace("'", "''") + "')", false).ToString();

                                DB.closeConnection();
                                if (Cts_4 != "-1")
                                {
                                    System.Collections.ArrayList arrProfParam = new System.Collections.ArrayList();
                                    System.Collections.ArrayList arrProfValue = new System.Collections.ArrayList();
                                    arrProfParam.Add("FLAG");
                                    arrProfParam.Add("PFID");

                                    // Loads the profile's property rows through
                                    // ExecuteStoreProcedureDV_Mobile_All with FLAG and PFID. The
                                    // table is renamed to proftype so later conditions find it in
                                    // dsProfile.
                                    arrProfValue.Add(8);
                                    arrProfValue.Add(Cts_4);

                                    DataTable DT1 = new DataTable();
                                    DT1 = (DataTable)ExecuteStoreProcedureDV_Mobile_All(arrProfParam, arrProfValue, "DT");
                                    DT1.TableName = proftype;
                                    // DataSet rejects a second table with the same name, so the
                                    // add is guarded by a name check.
                                    if (dsProfile.Tables.Contains(proftype) == false)
                                    {
                                        dsProfile.Tables.Add(DT1);
                                    }
                                }
                                else
                                {
                                    // An unknown profile name aborts the whole search, not just
                                    // this condition.
                                    arrResponse = new System.Collections.ArrayList();
                                    arrResponse.Add("1");
                                    arrResponse.Add("No Profile with that name.");
                                    SM.Result = getAllResponse(arrResponse);
                                    return SM;
                                }
                            }
                            else
                            {
                                if (dsProfile.Tables[proftype].Rows.Count > 0)
                                {
                                    Cts_4 = dsProfile.Tables[proftype].Rows[0]["PROFILEID"].ToString();

                                }
                                else
                                {
                                    Cts_4 = "-1";
                                }
                            }
                            if (Cts_4 != "-1")
                            {
                                // Finds the index among the profile's PROPERTYNAME values. Quotes
                                // are doubled for DataTable.Select syntax, so an index named
                                // O'Neil is searched as PROPERTYNAME='O''Neil'. If there is no
                                // match, the request is rejected as an index that does not belong
                                // to the profile.
                                DataRow[] DR = dsProfile.Tables[proftype].Select("PROPERTYNAME='" + Cts_2.Replace("'", "''") + "'");


                                if (DR.Count() > 0)
                                {
                                    PropertyID = DR[0]["PROPERTYID"].ToString();
                                    IndType = DR[0]["DATATYPE"].ToString();
                                }
                                else
                                {
                                    arrResponse = new System.Collections.ArrayList();
                                    arrResponse.Add("1");
                                    arrResponse.Add("Index: " + Cts_2 + " does not belong to profile: " + proftype);
                                    SM.Result = getAllResponse(arrResponse);
                                    return SM;
                                }
                            }
                            else
                            {
                                // Clearing Cts_4 makes the predicate builder below use the branch
                                // without the F.PROFID filter.
                                Cts_4 = "";
                                proftype = "";
                                // GetIndexDataFromName fills PropertyID and IndType through ref; a
                                // PropertyID of "-1" is rejected just below.
                                GetIndexDataFromName(Cts_2, ref PropertyID, ref IndType);
                            }
                        }
                        else
                        {
                            Cts_4 = "";
                            proftype = "";
                            GetIndexDataFromName(Cts_2, ref PropertyID, ref IndType);
                        }
                        if (PropertyID == "-1")
                        {
                            arrResponse = new System.Collections.ArrayList();
                            arrResponse.Add("1");
                            arrResponse.Add("No Index with that name.");
                            SM.Result = getAllResponse(arrResponse);
                            return SM;
                        }
                        // The blank check runs on Cts_3 after ReplaceSpecialSQLCharacters, so it
                        // tests the rewritten value.
                        if (Cts_3 == string.Empty)
                        {
                            arrResponse = new System.Collections.ArrayList();
                            arrResponse.Add("1");
                            arrResponse.Add("Index value cannot be blank.");
                            SM.Result = getAllResponse(arrResponse);
                            return SM;
                        }
                        // For USERGROUP indexes the searched value becomes the id that
                        // GetUseridfromName returns for the original name. "-1" means the user or
                        // group was not found, and the original name is reported.
                        if (IndType.ToUpper() == "USERGROUP")
                        {
                            string tempID = Cts_3_Name;
                            Cts_3 = GetUseridfromName(Cts_3_Name);
                            ReplaceSpecialSQLCharacters(ref Cts_3);
                            if (Cts_3 == "-1")
                            {
                                arrResponse = new System.Collections.ArrayList();
                                arrResponse.Add("1");
                                arrResponse.Add("User/Group: " + tempID + " does not exist.");
                                SM.Result = getAllResponse(arrResponse);
                                return SM;
                            }
                        }
                        // For NUMERIC and DATE indexes Cts_1 is placed between the two CONVERT
                        // expressions, so only the seven listed operators are accepted. Text-like
                        // types never use Cts_1 and always compare with LIKE.
                        if ((IndType.ToUpper(Cl_En) == "NUMERIC" || IndType.ToUpper(Cl_En) == "DATE") && !Regex.IsMatch(Cts_1, "^(=|<>|!=|<=|>=|<|>)$"))
                        {
                            arrResponse = new System.Collections.ArrayList();
                            arrResponse.Add("1");
                            arrResponse.Add("Invalid comparison criteria.");
                            SM.Result = getAllResponse(arrResponse);
                            return SM;
                        }
                        if (C != 0 && !Regex.IsMatch(indexvalue, "^(AND|OR)?$", RegexOptions.IgnoreCase))
                        {
                            arrResponse = new System.Collections.ArrayList();
                            arrResponse.Add("1");
                            arrResponse.Add("Invalid condition.");
                            SM.Result = getAllResponse(arrResponse);
                            return SM;
                        }
                        // Row 0 starts fresh strings. The " (" given to StrWhere here is replaced
                        // after the loop whenever a predicate was built.
                        if (C == 0)
                        {
                            StrWhere = " (";
                            StrWhere_Folder = " (";
                            WhereFile = "";
                            WhereFolder = "";
                        }
                        else
                        {
                            // A connector is added only after an existing predicate, so the first
                            // predicate never starts with AND or OR.
                            if (WhereFile != "")
                            {
                                WhereFile = WhereFile + " " + (indexvalue == "" ? "AND" : indexvalue);
                            }
                            if (WhereFolder != "")
                            {
                                WhereFolder = WhereFolder + " " + (indexvalue == "" ? "AND" : indexvalue);
                            }
                        }
                        // A non-empty Cts_4 means a profile was found, and every predicate in this
                        // branch also requires F.PROFID to equal that profile id.
                        if (Cts_4 != "")
                        {
                            // Text-like values are matched with LIKE, so % and _ in the value act
                            // as wildcards. The N prefix makes the literal Unicode, and the C#
                            // "\\" yields a single backslash as the escape character. For example,
                            // value INV% under alias A gives A1.PROPERTYVALUE LIKE N'INV%' ESCAPE
                            // '\'.
                            if (IndType.ToUpper(Cl_En) == "TEXT" || IndType.ToUpper(Cl_En) == "STATIC" || IndType.ToUpper(Cl_En) == "USERGROUP")
                            {
                                BoolProf = true;
                                if (WhereFile == "")
                                {
                                    WhereFile = " ( F.PROFID='" + Cts_4 + "' AND " + Convert.ToChar(Ch) + "1.PROPERTYID='" + PropertyID + "' AND " + Convert.ToChar(Ch) + "1.PROPERTYVALUE LIKE N'" + Cts_3.Replace("'", "''") + "' ESCAPE '\\' )";
                                }
                                else
                                {
                                    WhereFile = WhereFile + " ( F.PROFID='" + Cts_4 + "' AND " + Convert.ToChar(Ch) + "1.PROPERTYID='" + PropertyID + "' AND " + Convert.ToChar(Ch) + "1.PROPERTYVALUE LIKE N'" + Cts_3.Replace("'", "''") + "' ESCAPE '\\' )";
                                }
                                if (WhereFolder == "")
                                {
                                    WhereFolder = " ( F.PROFID='" + Cts_4 + "' AND " + Convert.ToChar(Ch) + "1.PROPERTYID='" + PropertyID + "' AND " + Convert.ToChar(Ch) + "1.PROPERTYVALUE LIKE N'" + Cts_3.Replace("'", "''") + "' ESCAPE '\\' )";
                                }
                                else
                                {
                                    WhereFolder = WhereFolder + " ( F.PROFID='" + Cts_4 + "' AND " + Convert.ToChar(Ch) + "1.PROPERTYID='" + PropertyID + "' AND " + Convert.ToChar(Ch) + "1.PROPERTYVALUE LIKE N'" + Cts_3.Replace("'", "''") + "' ESCAPE '\\' )";
                                }
                            }
                            else if (IndType.ToUpper(Cl_En) == "NUMERIC")
                            {
                                BoolProf = true;
                                if (WhereFile == "")
                                {
                                    // The CASE repeats the ISNUMERIC test so that CONVERT only
                                    // sees values that passed it, because SQL Server does not
                                    // promise to evaluate AND operands in order. With alias B,
                                    // operator >= and value 100, the comparison becomes
                                    // CONVERT(NUMERIC,B1.PROPERTYVALUE)>=CONVERT(NUMERIC,'100').
                                    WhereFile = " ( F.PROFID='" + Cts_4 + "' AND " + Convert.ToChar(Ch) + "1.PROPERTYID='" + PropertyID + "' AND ISNUMERIC(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE+'E0')=1 AND 1=CASE WHEN ISNUMERIC(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE+'E0')=1 THEN CASE WHEN CONVERT(NUMERIC," + Convert.ToChar(Ch) + "1.PROPERTYVALUE)" + Cts_1 + "CONVERT(NUMERIC,'" + Cts_3.Replace("'", "''") + "') THEN 1 ELSE 0 END ELSE 0 END )";
                                }
                                else
                                {
                                    WhereFile = WhereFile + " ( F.PROFID='" + Cts_4 + "' AND " + Convert.ToChar(Ch) + "1.PROPERTYID='" + PropertyID + "' AND ISNUMERIC(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE+'E0')=1 AND 1=CASE WHEN ISNUMERIC(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE+'E0')=1 THEN CASE WHEN CONVERT(NUMERIC," + Convert.ToChar(Ch) + "1.PROPERTYVALUE)" + Cts_1 + "CONVERT(NUMERIC,'" + Cts_3.Replace("'", "''") + "') THEN 1 ELSE 0 END ELSE 0 END )";
                                }
                                if (WhereFolder == "")
                                {
                                    WhereFolder = " ( F.PROFID='" + Cts_4 + "' AND " + Convert.ToChar(Ch) + "1.PROPERTYID='" + PropertyID + "' AND ISNUMERIC(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE+'E0')=1 AND 1=CASE WHEN ISNUMERIC(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE+'E0')=1 THEN CASE WHEN CONVERT(NUMERIC," + Convert.ToChar(Ch) + "1.PROPERTYVALUE)" + Cts_1 + "CONVERT(NUMERIC,'" + Cts_3.Replace("'", "''") + "') THEN 1 ELSE 0 END ELSE 0 END )";
                                }
                                else
                                {
                                    WhereFolder = WhereFolder + " ( F.PROFID='" + Cts_4 + "' AND " + Convert.ToChar(Ch) + "1.PROPERTYID='" + PropertyID + "' AND ISNUMERIC(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE+'E0')=1 AND 1=CASE WHEN ISNUMERIC(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE+'E0')=1 THEN CASE WHEN CONVERT(NUMERIC," + Convert.ToChar(Ch) + "1.PROPERTYVALUE)" + Cts_1 + "CONVERT(NUMERIC,'" + Cts_3.Replace("'", "''") + "') THEN 1 ELSE 0 END ELSE 0 END )";
                                }
                            }
                            else if (IndType.ToUpper(Cl_En) == "DATE")
                            {
                                BoolProf = true;
                                if (WhereFile == "")
                                {
                                    // Dates are guarded by ISDATE in the same way, and both sides
                                    // are converted with style 101, which reads values as
                                    // mm/dd/yyyy.
                                    WhereFile = " ( F.PROFID='" + Cts_4 + "' AND " + Convert.ToChar(Ch) + "1.PROPERTYID='" + PropertyID + "' AND ISDATE(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE)=1 AND 1=CASE WHEN ISDATE(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE)=1 THEN CASE WHEN CONVERT(DATE," + Convert.ToChar(Ch) + "1.PROPERTYVALUE,101)" + Cts_1 + " CONVERT(DATE,'" + Cts_3.Replace("'", "''") + "',101) THEN 1 ELSE 0 END ELSE 0 END )";
                                }
                                else
                                {
                                    WhereFile = WhereFile + " ( F.PROFID='" + Cts_4 + "' AND " + Convert.ToChar(Ch) + "1.PROPERTYID='" + PropertyID + "' AND ISDATE(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE)=1 AND 1=CASE WHEN ISDATE(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE)=1 THEN CASE WHEN CONVERT(DATE," + Convert.ToChar(Ch) + "1.PROPERTYVALUE,101)" + Cts_1 + " CONVERT(DATE,'" + Cts_3.Replace("'", "''") + "',101) THEN 1 ELSE 0 END ELSE 0 END )";
                                }
                                if (WhereFolder == "")
                                {
                                    WhereFolder = " ( F.PROFID='" + Cts_4 + "' AND " + Convert.ToChar(Ch) + "1.PROPERTYID='" + PropertyID + "' AND ISDATE(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE)=1 AND 1=CASE WHEN ISDATE(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE)=1 THEN CASE WHEN CONVERT(DATE," + Convert.ToChar(Ch) + "1.PROPERTYVALUE,101)" + Cts_1 + " CONVERT(DATE,'" + Cts_3.Replace("'", "''") + "',101) THEN 1 ELSE 0 END ELSE 0 END )";
                                }
                                else
                                {
                                    WhereFolder = WhereFolder + " ( F.PROFID='" + Cts_4 + "' AND " + Convert.ToChar(Ch) + "1.PROPERTYID='" + PropertyID + "' AND ISDATE(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE)=1 AND 1=CASE WHEN ISDATE(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE)=1 THEN CASE WHEN CONVERT(DATE," + Convert.ToChar(Ch) + "1.PROPERTYVALUE,101)" + Cts_1 + " CONVERT(DATE,'" + Cts_3.Replace("'", "''") + "',101) THEN 1 ELSE 0 END ELSE 0 END )";
                                }
                            }
                        }
                        else
                        {
                            // Same three kinds of predicate as above, but without the profile
                            // filter, for conditions that were resolved by index name alone.
                            if (IndType.ToUpper(Cl_En) == "TEXT" || IndType.ToUpper(Cl_En) == "STATIC" || IndType.ToUpper(Cl_En) == "USERGROUP")
                            {
                                BoolProf = true;
                                if (WhereFile == "")
                                {
                                    WhereFile = " (" + Convert.ToChar(Ch) + "1.PROPERTYID='" + PropertyID + "' AND " + Convert.ToChar(Ch) + "1.PROPERTYVALUE LIKE N'" + Cts_3.Replace("'", "''") + "' ESCAPE '\\' )";
                                }
                                else
                                {
                                    WhereFile = WhereFile + " (" + Convert.ToChar(Ch) + "1.PROPERTYID='" + PropertyID + "' AND " + Convert.ToChar(Ch) + "1.PROPERTYVALUE LIKE N'" + Cts_3.Replace("'", "''") + "' ESCAPE '\\' )";
                                }
                                if (WhereFolder == "")
                                {
                                    WhereFolder = " (" + Convert.ToChar(Ch) + "1.PROPERTYID='" + PropertyID + "' AND " + Convert.ToChar(Ch) + "1.PROPERTYVALUE LIKE N'" + Cts_3.Replace("'", "''") + "' ESCAPE '\\' )";
                                }
                                else
                                {
                                    WhereFolder = WhereFolder + " (" + Convert.ToChar(Ch) + "1.PROPERTYID='" + PropertyID + "' AND " + Convert.ToChar(Ch) + "1.PROPERTYVALUE LIKE N'" + Cts_3.Replace("'", "''") + "' ESCAPE '\\' )";
                                }
                            }
                            else if (IndType.ToUpper(Cl_En) == "NUMERIC")
                            {
                                BoolProf = true;
                                if (WhereFile == "")
                                {
                                    WhereFile = " (" + Convert.ToChar(Ch) + "1.PROPERTYID='" + PropertyID + "' AND ISNUMERIC(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE+'E0')=1 AND 1=CASE WHEN ISNUMERIC(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE+'E0')=1 THEN CASE WHEN CONVERT(NUMERIC," + Convert.ToChar(Ch) + "1.PROPERTYVALUE)" + Cts_1 + "CONVERT(NUMERIC,'" + Cts_3.Replace("'", "''") + "') THEN 1 ELSE 0 END ELSE 0 END )";
                                }
                                else
                                {
                                    WhereFile = WhereFile + " (" + Convert.ToChar(Ch) + "1.PROPERTYID='" + PropertyID + "' AND ISNUMERIC(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE+'E0')=1 AND 1=CASE WHEN ISNUMERIC(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE+'E0')=1 THEN CASE WHEN CONVERT(NUMERIC," + Convert.ToChar(Ch) + "1.PROPERTYVALUE)" + Cts_1 + "CONVERT(NUMERIC,'" + Cts_3.Replace("'", "''") + "') THEN 1 ELSE 0 END ELSE 0 END )";
                                }
                                if (WhereFolder == "")
                                {
                                    WhereFolder = " (" + Convert.ToChar(Ch) + "1.PROPERTYID='" + PropertyID + "' AND ISNUMERIC(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE+'E0')=1 AND 1=CASE WHEN ISNUMERIC(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE+'E0')=1 THEN CASE WHEN CONVERT(NUMERIC," + Convert.ToChar(Ch) + "1.PROPERTYVALUE)" + Cts_1 + "CONVERT(NUMERIC,'" + Cts_3.Replace("'", "''") + "') THEN 1 ELSE 0 END ELSE 0 END )";
                                }
                                else
                                {
                                    WhereFolder = WhereFolder + " (" + Convert.ToChar(Ch) + "1.PROPERTYID='" + PropertyID + "' AND ISNUMERIC(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE+'E0')=1 AND 1=CASE WHEN ISNUMERIC(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE+'E0')=1 THEN CASE WHEN CONVERT(NUMERIC," + Convert.ToChar(Ch) + "1.PROPERTYVALUE)" + Cts_1 + "CONVERT(NUMERIC,'" + Cts_3.Replace("'", "''") + "') THEN 1 ELSE 0 END ELSE 0 END )";
                                }
                            }
                            else if (IndType.ToUpper(Cl_En) == "DATE")
                            {
                                BoolProf = true;
                                if (WhereFile == "")
                                {
                                    WhereFile = " (" + Convert.ToChar(Ch) + "1.PROPERTYID='" + PropertyID + "' AND ISDATE(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE)=1 AND 1=CASE WHEN ISDATE(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE)=1 THEN CASE WHEN CONVERT(DATE," + Convert.ToChar(Ch) + "1.PROPERTYVALUE,101)" + Cts_1 + " CONVERT(DATE,'" + Cts_3.Replace("'", "''") + "',101) THEN 1 ELSE 0 END ELSE 0 END )";
                                }
                                else
                                {
                                    WhereFile = WhereFile + " (" + Convert.ToChar(Ch) + "1.PROPERTYID='" + PropertyID + "' AND ISDATE(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE)=1 AND 1=CASE WHEN ISDATE(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE)=1 THEN CASE WHEN CONVERT(DATE," + Convert.ToChar(Ch) + "1.PROPERTYVALUE,101)" + Cts_1 + " CONVERT(DATE,'" + Cts_3.Replace("'", "''") + "',101) THEN 1 ELSE 0 END ELSE 0 END )";
                                }
                                if (WhereFolder == "")
                                {
                                    WhereFolder = " (" + Convert.ToChar(Ch) + "1.PROPERTYID='" + PropertyID + "' AND ISDATE(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE)=1 AND 1=CASE WHEN ISDATE(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE)=1 THEN CASE WHEN CONVERT(DATE," + Convert.ToChar(Ch) + "1.PROPERTYVALUE,101)" + Cts_1 + " CONVERT(DATE,'" + Cts_3.Replace("'", "''") + "',101) THEN 1 ELSE 0 END ELSE 0 END )";
                                }
                                else
                                {
                                    WhereFolder = WhereFolder + " (" + Convert.ToChar(Ch) + "1.PROPERTYID='" + PropertyID + "' AND ISDATE(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE)=1 AND 1=CASE WHEN ISDATE(" + Convert.ToChar(Ch) + "1.PROPERTYVALUE)=1 THEN CASE WHEN CONVERT(DATE," + Convert.ToChar(Ch) + "1.PROPERTYVALUE,101)" + Cts_1 + " CONVERT(DATE,'" + Cts_3.Replace("'", "''") + "',101) THEN 1 ELSE 0 END ELSE 0 END )";
                                }
                            }
                        }
                        // The alias advances for every processed condition, even one whose type
                        // matched none of the branches above. That keeps the letters in step with
                        // the join pass, which emits one join per processed condition.
                        Ch = (char)(Ch + 1);
                        Ct_c = Ct_c + 1;
                    }
                }


                // Ch goes back to 'A' so the join aliases line up with those already written into
                // the predicates.
                Ch = (char)65;
                string Tbl_joins_folder = "";
                string Tbl_joins_file = "";

                if (BoolProf && Ct_c >= 1)
                {
                    // Runs Ct_c - 1 times. With three conditions, Ct_c is 4 and the joins are A1
                    // on F, B1 on A1 and C1 on B1.
                    for (int C = 1; C < Ct_c; C++)
                    {
                        if (Tbl_joins_file == "")
                        {
                            // Only the first join is tied to the main table F; every later join
                            // chains to the previous alias through Ch - 1.
                            if (C == 1)
                            {
                                Tbl_joins_file = " LEFT OUTER JOIN FILEPROPERTIES " + Convert.ToChar(Ch) + "1 ON F.FILEID=" + Convert.ToChar(Ch) + "1.FILEID";
                            }
                        }
                        else
                        {
                            // Every join is LEFT OUTER, so it is the WHERE predicates on each
                            // alias that actually narrow the rows.
                            Tbl_joins_file = Tbl_joins_file + " LEFT OUTER JOIN FILEPROPERTIES " + Convert.ToChar(Ch) + "1 ON " + Convert.ToChar(Ch - 1) + "1.FILEID = " + Convert.ToChar(Ch) + "1.FILEID";
                        }
                        if (Tbl_joins_folder == "")
                        {
                            if (C == 1)
                            {
                                Tbl_joins_folder = " LEFT OUTER JOIN FOLDERPROPERTIES " + Convert.ToChar(Ch) + "1 ON F.FOLDERID=" + Convert.ToChar(Ch) + "1.FOLDERID";
                            }
                        }
                        else
                        {
                            Tbl_joins_folder = Tbl_joins_folder + " LEFT OUTER JOIN FOLDERPROPERTIES " + Convert.ToChar(Ch) + "1 ON " + Convert.ToChar(Ch - 1) + "1.FOLDERID = " + Convert.ToChar(Ch) + "1.FOLDERID";
                        }
                        Ch = (char)(Ch + 1);
                    }
                }
                // The accumulated predicates and their AND/OR connectors are wrapped in one pair
                // of parentheses, so the whole group combines as a unit with the fixed filters in
                // the queries.
                if (WhereFile != "")
                {
                    StrWhere = "(" + WhereFile + ")";
                }
                if (WhereFolder != "")
                {
                    StrWhere_Folder = "(" + WhereFolder + ")";
                }

                string strFrom = "";
                // A LookIn path is turned into a folder id with IDFROMPATH. An empty result or
                // "-1" ends the request, and otherwise GETSUBFOLDERSID limits F.FOLDERID to that
                // folder's subtree.
                if (!string.IsNullOrEmpty(LookIn))
                {
                    DB = new DBOperation.clsSQLDBOperation(connStr);
                    DB.OpenConnection();
                    string strLookInID = DB.cmdExecuteScalar("SELECT DBO.IDFROMPATH('" + LookIn.Replace("'", "''") + "')", false).ToString();
                    if (string.IsNullOrEmpty(strLookInID) || strLookInID == "-1")
                    {
                        DB.closeConnection();
                        arrResponse = new System.Collections.ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add("Location: " + LookIn + " does not exist.");
                        SM.Result = getAllResponse(arrResponse);
                        return SM;
                    }

                    strFrom = " INNER JOIN (SELECT FID FROM GETSUBFOLDERSID('" + strLookInID + "')) FR ON F.FOLDERID=FR.FID";
                }
                else
                {
                    strFrom = "";
                }

                // Builds the file query over CONTAINER. It skips deleted files, files with no
                // folder and files with a BATCHID, and inserts into #MYTABLESEARCH with the SELECT
                // columns in the same order as the insert list. TOKENID and HASCHILD are filled
                // with NULL.
                string SP_Str = "INSERT INTO #MYTABLESEARCH(FFID,FNAME,FDESC,CRDATE,ACDATE,MDDATE,SEID,ATID,FSIZE,OWNERID,CKOUT,CKNAME, NOTES,LINKTO,VERSIONS,PAGECOUNTS,FLAGIMAGE,"
                    + "SECTIONNAME,SECTIONID,VERSIONNOTE,ONAME,PROFID,OCR_FLAG,DOCUMENTTYPE,TOKENID,VERSIONOWNER,VOWNERNAME,LOCATION,FLGNAME,PARENTID,HASCHILD,PAGES,DOCID ) "
                    + " SELECT F.FILEID,F.FILENAME,F.FILEDESC,F.FILECREATEDDATE,F.FILEACCESSEDDATE,F.FILEMODIFIEDDATE, F.SECURITYID,F.AUDITID,F.FILESIZE,F.OWNERID,F.CHECKOUTBY,CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END, F.NOTES,F.LINKTO,F.VERSIONS,F.PAGECOUNT, "
                    + "  FM.FLAGIMAGEID,SE.SECTIONNAME,F.SECTIONID,F.VERSIONNOTE,U1.USERNAME,F.PROFID,F.OCR_FLAG, F.DOCUMENTTYPE,NULL AS TOKENID, "
                    + " F.VERSIONOWNER,DBO.GETUSERNAME(F.VERSIONOWNER) AS VOWNERNAME,DBO.NAMEPATH(F.FILEID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERID,NULL AS HASCHILD,F.PAGECOUNT,F.DOCID "
                    + " FROM CONTAINER F LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID "
                    + " LEFT OUTER JOIN USERMASTER U1 ON F.OWNERID=U1.USERID LEFT OUTER JOIN FLAGMASTER FM ON FM.FLAGID=F.FLAGID "
                    + " LEFT OUTER JOIN SECTION SE ON F.SECTIONID=SE.SECTIONID "
                    + " LEFT OUTER JOIN PROFILEPROPERTIES PP ON F.PROFID=PP.PROFILEID" + Tbl_joins_file + strFrom + " WHERE FILEDELETEFLAG <>'Y' AND F.FOLDERID IS NOT NULL AND  (F.BATCHID IS NULL OR F.BATCHID ='') AND " + StrWhere + "";

                // Builds the folder query over FOLDERSTRUCTURE. F.FOLDERHEADER fills PARENTID, and
                // the size, version and page columns are NULL. StrWhere_Folder begins with a space
                // or "(", so the AND before it stays a separate token.
                string sp_Str_Folder = "INSERT INTO #MYTABLESEARCH(FFID,FNAME,FDESC,CRDATE,ACDATE,MDDATE,SEID,PFID,ATID,FSIZE,OWNERID,CKOUT,"
                    + "CKNAME,FLAGIMAGE,SECTIONNAME,SECTIONID,ICONID,NOTES,ONAME,PROFID,TOKENID,VERSIONOWNER,VOWNERNAME,LOCATION,FLGNAME,PARENTID,HASCHILD,PAGES,DOCID ) "
                    + "	SELECT  F.FOLDERID,F.FOLDERNAME,F.FOLDERDESC, F.FOLDERCREATEDATE,F.FOLDERACCESSEDDATE,F.FOLDERMODIFIEDDATE,F.SECURITYID,F.PROFILEID,F.AUDITID,NULL,"
                    + "F.OWNERID,F.CHECKOUTBY, CASE WHEN F.CHECKOUTBY IS NULL THEN '' ELSE U.USERNAME END,FM.FLAGIMAGEID, SE.SECTIONNAME, F.SECTIONID, ICONID, F.NOTES, U1.USERNAME, F.PROFID,"
                    +" NULL AS TOKENID, NULL AS VERSIONOWNER,NULL AS VOWNERNAME,DBO.NAMEPATH(F.FOLDERID,'N') AS LOCATION,FM.FLGNAME,F.FOLDERHEADER,F.HASCHILD,NULL AS PAGES,F.DOCID "
                    +" FROM FOLDERSTRUCTURE F LEFT OUTER JOIN USERMASTER U ON F.CHECKOUTBY=U.USERID "
                    + " LEFT OUTER JOIN USERMASTER U1 ON F.OWNERID=U1.USERID LEFT OUTER JOIN FLAGMASTER FM ON FM.FLAGID=F.FLAGID LEFT OUTER JOIN SECTION SE ON F.SECTIONID=SE.SECTIONID LEFT OUTER JOIN PROFILEPROPERTIES PP "
                    + "ON F.PROFID=PP.PROFILEID" + Tbl_joins_folder + strFrom + " WHERE (F.FOLDERDELETEFLAG<>'Y' AND F.FOLDERHEADER IS NOT NULL) AND" + StrWhere_Folder + "";

                // Each call passes the built statement as STRSEARCH and the caller's user id as
                // UID (CHAR 6) through the shared parameter lists arrParam, arrValue, arrType,
                // arrDbType and arrSize.
                if (string.IsNullOrEmpty(SearchFor))
                {
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(SP_Str);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.NVarChar);
                    arrSize.Add(SP_Str.Length);
                    arrParam.Add("UID");
                    LDet = GetLoginDetail(TokenID);
                    if (LDet == null)
                    {
                        arrValue.Add("UR0001"); //For Search Login Session has been taken with this User not null in all case so value will never be like this.
                    }
                    else
                    {
                        arrValue.Add(LDet.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.Char);
                    arrSize.Add(6);
                    DataTable DTF = new DataTable("FILES");
                    // The returned table takes the place of the named DataTable created just
                    // above. DS collects one table per query that runs.
                    DTF = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                    DS.Tables.Add(DTF);

                    // The shared lists are rebuilt from empty before the folder call, so its
                    // parameters do not pile up behind those of the file call.
                    arrParam = new System.Collections.ArrayList();
                    arrValue = new System.Collections.ArrayList();
                    arrType = new System.Collections.ArrayList();
                    arrReturn = new System.Collections.ArrayList();
                    arrDbType = new System.Collections.ArrayList();
                    arrSize = new System.Collections.ArrayList();
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(sp_Str_Folder);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.NVarChar);
                    arrSize.Add(SP_Str.Length);
                    arrParam.Add("UID");
                    LDet = GetLoginDetail(TokenID);
                    if (LDet == null)
                    {
                        arrValue.Add("UR0001"); //For Search Login Session has been taken with this User not null in all case so value will never be like this.
                    }
                    else
                    {
                        arrValue.Add(LDet.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.Char);
                    arrSize.Add(6);
                    DataTable DTFL = new DataTable("FOLDER");
                    DTFL = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                    DS.Tables.Add(DTFL);
                }
                else if (SearchFor.ToUpper() == "FILES")
                {
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(SP_Str);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.NVarChar);
                    arrSize.Add(SP_Str.Length);
                    arrParam.Add("UID");
                    LDet = GetLoginDetail(TokenID);
                    if (LDet == null)
                    {
                        arrValue.Add("UR0001"); //For Search Login Session has been taken with this User not null in all case so value will never be like this.
                    }
                    else
                    {
                        arrValue.Add(LDet.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.Char);
                    arrSize.Add(6);
                    DataTable DTF = new DataTable("FILES");
                    DTF = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                    DS.Tables.Add(DTF);
                }
                else if (SearchFor.ToUpper() == "FOLDERS")
                {
                    arrParam.Add("STRSEARCH");
                    arrValue.Add(sp_Str_Folder);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.NVarChar);
                    arrSize.Add(SP_Str.Length);
                    arrParam.Add("UID");
                    LDet = GetLoginDetail(TokenID);
                    if (LDet == null)
                    {
                        arrValue.Add("UR0001"); //For Search Login Session has been taken with this User not null in all case so value will never be like this.
                    }
                    else
                    {
                        arrValue.Add(LDet.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.Char);
                    arrSize.Add(6);
                    DataTable DTFL = new DataTable("FOLDER");
                    DTFL = DB.storeProcedureDataTable("API_ADVANCESEARCH", arrParam, arrValue, null);
                    DS.Tables.Add(DTFL);
                }
                DB.closeConnection();
                // R_Ct is the total row count across every table in DS. SM.Detail is filled only
                // when at least one file or folder matched.
                int R_Ct = 0; string Dv_API_RouteID = "";
                for (int C = 0; C < DS.Tables.Count; C++)
                {
                    R_Ct = R_Ct + DS.Tables[C].Rows.Count;
                }
                if (R_Ct > 0)
                {
                    // FillSearchDetails receives the DataSet together with the id that GetUserID
                    // returns for this token.
                    Dv_API_RouteID = GetUserID(TokenID);
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    SM.Result = getAllResponse(arrResponse);
                    SM.Detail = FillSearchDetails(DS, Dv_API_RouteID);
                }
                else
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    SM.Result = getAllResponse(arrResponse);
                }
                return SM;

            }
            catch (Exception Ex)
            {
                arrResponse = new System.Collections.ArrayList();
                arrResponse.Add("1");
                // Every failure is returned as code 1 with the exception message appended, and
                // is not rethrown.
                arrResponse.Add(common_exception_msg + Ex.Message);
                SM.Result = getAllResponse(arrResponse);
                return SM;
            }
            finally
            {
                // Runs on every exit, including the early validation returns. It reads the Format
                // query parameter and uses getReturnResponse to set the outgoing response format.
                if (DB != null) DB.closeConnection();
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
        #endregion
    }
}
