/*
 * Loads, counts and selects document profiles for files and folders, binds them to DevExpress
 * combo boxes, stores new static property values, and reads and checks property values entered in
 * a grid. Each database method opens its own clsSQLDBOperation from Common.GetConnStr and closes
 * it in a finally block. The database methods report failures through Common.Error_Display and
 * return a fallback such as an empty string, -1 or false instead of throwing. Folder profile lists
 * come from the GETALL stored procedure, chosen by an INTID code, while the other lookups build
 * SQL text with EscapeSql. The columns made by BlankProfilePropertiesTable are the ones the grid
 * reader and the validator use, such as DATATYPE, MASKTYPE, REQUIREDFIELD and PROPERTYVALUE.
 */
using System;
using System.Data;
using System.Collections;
using System.Data.SqlClient;
using System.Linq;
using DBOperation;
using System.IO;
using Resources;
using System.Web.UI.WebControls;
using System.Web.UI;
using JalraVex;
using System.Globalization;
using DevExpress.Web;

namespace EvlaVia
{
    public partial class ClsProfile : IDisposable
    {
        /// <summary>
        /// Connection held by the instance and disposed in Dispose when set; the methods below open
        /// their own local connections instead of using it.
        /// </summary>
        private clsSQLDBOperation DB;
        /// <summary>
        /// Fixed en-US culture passed to ToUpper when comparing DATATYPE, MASKTYPE and date
        /// criteria, so these matches do not depend on the server's current culture.
        /// </summary>
        public System.Globalization.CultureInfo cl = new System.Globalization.CultureInfo("en-US", true);
        /// <summary>
        /// Appended, with the property name, to the message for each masked property whose value
        /// fails ValidateMask in ValidateProfilePropertiesValues.
        /// </summary>
        public string STRERRORSTRING = "";
        public bool blndynamicfilename;
        public bool blnFillInherited;
        public bool blnShowDynProp;
        public string strfilefolderid;
        public string Profile_Sep = "♠";
        /// <summary>
        /// Defaults to others; only eCalledFrom.Scanning changes behaviour here, making date rows
        /// in GetProfilePropertiesGridValues read a criterion plus a value.
        /// </summary>
        private eCalledFrom _CalledFrom = eCalledFrom.others;
        /// <summary>
        /// When true, FillFolderProfilesDDL asks GETALL for INTID 20, whatever blnfolderprof says.
        /// </summary>
        public bool FillAllAvailableProfiles;
        private bool blnexternaluser;

        public bool ExternalUser
        {
            get { return blnexternaluser; }
            set { blnexternaluser = value; }
        }
        public eCalledFrom CalledFrom
        {
            get { return _CalledFrom; }
            set { _CalledFrom = value; }
        }
        public ClsProfile()
        {
        }
        public ClsProfile(eCalledFrom valcalledfrom)
        {
            CalledFrom = valcalledfrom;
        }

        #region  IDisposable Support 

        // To detect redundant calls
        private bool disposedValue;
        /// <summary>
        /// Cleanup runs once: disposedValue is set after the first call, so later calls do nothing.
        /// Only an explicit Dispose, with disposing true, disposes the DB field, and it is skipped
        /// when null.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                    if (DB != null)
                    {
                        DB.Dispose();
                    }
                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                }
            }
            this.disposedValue = true;
        }
        public void Dispose()
        {
            // Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        #endregion

        /// <summary>
        /// Doubles each single quote so a value can sit inside a quoted SQL literal, e.g. a'b
        /// becomes a''b; null becomes an empty string, so the query then looks for an empty id.
        /// </summary>
        private static string EscapeSql(string value)
        {
            return value == null ? "" : value.Replace("'", "''");
        }

        /// <summary>
        /// Builds the column layout for one profile's properties, one row per property, with
        /// PROPERTYVALUE holding the entered value and the other columns describing type, mask and
        /// flags. On any error it reports the exception and returns null.
        /// </summary>
        public DataTable BlankProfilePropertiesTable()
        {
            try
            {
                using (DataTable ProfileProperties = new DataTable())
                {
                    ProfileProperties.Columns.Add("PROFILEID", typeof(System.String));
                    ProfileProperties.Columns.Add("PROPERTYNAME", typeof(System.String)); //Names of properties
                    ProfileProperties.Columns.Add("PROPERTYDESC", typeof(System.String)); //Description of Porperties
                    ProfileProperties.Columns.Add("PROPERTYID", typeof(System.String)); //Name of the properites field.
                    ProfileProperties.Columns.Add("DEFAULTVALUE", typeof(System.String)); //Values to be initialized, not mandotory
                    ProfileProperties.Columns.Add("DATATYPE", typeof(System.String)); //Datatype for the properties
                    ProfileProperties.Columns.Add("REQUIREDFIELD", typeof(System.String)); //Defines if the property should be a mandotory field or not
                    ProfileProperties.Columns.Add("PROPERTYVALUE", typeof(System.String)); //Value of the properties to be stored in the database
                    ProfileProperties.Columns.Add("KEY", typeof(short)); //For internal use
                    ProfileProperties.Columns.Add("ISEXTERNAL", typeof(bool)); //If the property is linked to external db or not
                    ProfileProperties.Columns.Add("ISLIVE", typeof(bool)); //If the property has been cancelled (deleted) or not
                    ProfileProperties.Columns.Add("ISMASTER", typeof(bool));
                    ProfileProperties.Columns.Add("UNIQUEVAL", typeof(bool));
                    ProfileProperties.Columns.Add("MASKID", typeof(System.String));
                    ProfileProperties.Columns.Add("MASKNAME", typeof(System.String));
                    ProfileProperties.Columns.Add("MASKTYPE", typeof(System.String));
                    ProfileProperties.Columns.Add("EDITMASK", typeof(System.String));
                    ProfileProperties.Columns.Add("SAMPLE", typeof(System.String));
                    ProfileProperties.Columns.Add("DYNAMIC_TAGS", typeof(System.String));
                    ProfileProperties.Columns.Add("LOCKED", typeof(System.Boolean));
                    ProfileProperties.Columns.Add("INHERITED", typeof(System.Boolean));
                    ProfileProperties.Columns.Add("PROPERTYFLAG", typeof(System.String));
                    return ProfileProperties;
                }
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex); return null;
            }
        }

        /// <summary>
        /// Saves txt as a new value of static property strpropid through the AddStaticValue
        /// procedure, sending the current user's id as UID. The six ArrayLists are parallel: entry
        /// n of each describes the same procedure parameter. A null txt fails at txt.Length and is
        /// reported rather than thrown.
        /// </summary>
        public void AddStatcValuetoDB(string txt, string strpropid)
        {
            clsSQLDBOperation mydb = new clsSQLDBOperation(Common.GetConnStr());
            try
            {
                ArrayList sqlParamValue = new ArrayList();
                ArrayList sqlParam = new ArrayList();
                ArrayList sqlParamDirection = new ArrayList();
                ArrayList sqlParamDataType = new ArrayList();
                ArrayList sqlParamSize = new ArrayList();
                ArrayList outPutValue = new ArrayList();
                // property id
                sqlParam.Add("PROPID");
                sqlParamValue.Add(strpropid);
                sqlParamDataType.Add(SqlDbType.Char);
                // The direction codes 1 and 3 used here match the ParameterDirection values Input
                // and InputOutput.
                sqlParamDirection.Add(1);
                sqlParamSize.Add(6);
                // Property Value
                sqlParam.Add("PROPVAL");
                sqlParamValue.Add(txt);
                sqlParamDataType.Add(SqlDbType.NVarChar);
                sqlParamDirection.Add(1);
                // The NVarChar size is the value's own length, so the parameter is sized to txt
                // exactly; an empty txt gives size 0.
                sqlParamSize.Add(txt.Length);
                // Status
                sqlParam.Add("STATUS");
                sqlParamValue.Add(0);
                sqlParamDataType.Add(SqlDbType.Int);
                sqlParamDirection.Add(1);
                sqlParamSize.Add(8);
                // PID
                sqlParam.Add("PVID");
                sqlParamValue.Add(DBNull.Value);
                // PVID is sent as DBNull with direction 3, the InputOutput code, unlike the other
                // parameters.
                sqlParamDirection.Add(3);
                sqlParamDataType.Add(SqlDbType.Int);
                sqlParamSize.Add(8);
                sqlParam.Add("UID");
                sqlParamValue.Add(clsAppSetting.ApplicationSetting.UserID);
                sqlParamDirection.Add(1);
                sqlParamDataType.Add(SqlDbType.Char);
                sqlParamSize.Add(6);
                mydb.storeProcedureNonQuery("AddStaticValue", sqlParam, sqlParamValue, sqlParamDirection, ref outPutValue, sqlParamDataType, sqlParamSize);
                outPutValue[0].ToString();
                sqlParamValue.Clear();
                sqlParam.Clear();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                mydb.closeConnection();
            }
        }

        /// <summary>
        /// Performs the same save as the other overload but sends only PROPID, PROPVAL and PVID. It
        /// then rebinds cb to all stored values of strpropid sorted by PROPERTYVALUE, adds an extra
        /// first item and selects the value just saved.
        /// </summary>
        public void AddStatcValuetoDB(DevExpress.Web.ASPxComboBox cb, string txt, string strpropid)
        {
            clsSQLDBOperation mydb = new clsSQLDBOperation(Common.GetConnStr());
            try
            {
                ArrayList sqlParamValue = new ArrayList();
                ArrayList sqlParam = new ArrayList();
                ArrayList sqlParamDirection = new ArrayList();
                ArrayList sqlParamDataType = new ArrayList();
                ArrayList sqlParamSize = new ArrayList();
                ArrayList outPutValue = new ArrayList();
                // property id
                sqlParam.Add("PROPID");
                sqlParamValue.Add(strpropid);
                sqlParamDataType.Add(SqlDbType.Char);
                sqlParamDirection.Add(1);
                sqlParamSize.Add(6);
                // Property Value
                sqlParam.Add("PROPVAL");
                sqlParamValue.Add(txt);
                sqlParamDataType.Add(SqlDbType.NVarChar);
                sqlParamDirection.Add(1);
                sqlParamSize.Add(txt.Length);
                // PID
                sqlParam.Add("PVID");
                sqlParamValue.Add(DBNull.Value);
                sqlParamDirection.Add(3);
                sqlParamDataType.Add(SqlDbType.Int);
                sqlParamSize.Add(8);
                mydb.storeProcedureNonQuery("AddStaticValue", sqlParam, sqlParamValue, sqlParamDirection, ref outPutValue, sqlParamDataType, sqlParamSize);
                outPutValue[0].ToString();
                sqlParamValue.Clear();
                sqlParam.Clear();
                string key = "";
                string text = "";
                try
                {
                    // Reads the current field names under a catch that ignores failure; if reading
                    // throws, both stay empty and are written back empty below.
                    key = cb.ValueField;
                    text = cb.TextField;
                }
                catch
                {
                }

                cb.TextField = text;
                cb.ValueField = key;
                DataTable d1 = new DataTable();
                string strsql = "SELECT PID, PROPERTYID, PROPERTYVALUE FROM PROPERTYVALUE WHERE PROPERTYID ='" + EscapeSql(strpropid) + "' ORDER BY PROPERTYVALUE";
                d1 = mydb.cmdDataTable(strsql);
                cb.DataSource = d1;
                // The extra row is inserted at index 0 after DataSource is set but before
                // DataBind, so it appears first in the bound list. Its PID of -11111 sets it apart
                // from stored values, and its text is the localized strAddNew string.
                DataRow dr = d1.NewRow();
                dr["PROPERTYVALUE"] = Resources.Resource.strAddNew;
                dr["PROPERTYID"] = strpropid;
                dr["PID"] = "-11111";
                d1.Rows.InsertAt(dr, 0);
                cb.DataBind();


                // Finds the saved text among the rows, quoting it the same way EscapeSql does, and
                // selects the PID of the first match; if nothing matches, Value is not set here.
                DataRow[] lst3 = d1.Select("PROPERTYVALUE='" + txt.Replace("'", "''") + "'");
                if (lst3.Length > 0)
                {
                    cb.Value = lst3[0]["PID"];
                }


            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                mydb.closeConnection();
            }
        }

        /// <summary>
        /// Fills DDLProfiles from GETALL and returns the id of the profile flagged DEFAULTPROFILE,
        /// or an empty string if none is flagged or the load fails. INTID picks the list: 20 when
        /// FillAllAvailableProfiles is set, otherwise 2, or 10 when blnfolderprof is false. For
        /// example, FillAllAvailableProfiles false with blnfolderprof false sends 10, the code
        /// GetManualProfileCount also uses.
        /// </summary>
        public string FillFolderProfilesDDL(DevExpress.Web.ASPxComboBox DDLProfiles, string FolderID, bool blnfolderprof = true)
        {

            ArrayList sqlParam = new ArrayList();
            ArrayList sqlParamValue = new ArrayList();
            clsSQLDBOperation mydb = new clsSQLDBOperation(Common.GetConnStr());
            DataSet dsProfiles = new DataSet();
            string defProfID = "";
            try
            {
                sqlParam.Add("INTID");
                sqlParam.Add("FID");
                sqlParam.Add("UID");
                if (FillAllAvailableProfiles)
                {
                    sqlParamValue.Add(20);
                }
                else if (blnfolderprof)
                {
                    sqlParamValue.Add(2);
                }
                else
                {
                    sqlParamValue.Add(10);
                }
                sqlParamValue.Add(FolderID);
                sqlParamValue.Add(clsAppSetting.ApplicationSetting.UserID);
                mydb.OpenConnection();
                // Names and values are paired by their position in sqlParam and sqlParamValue:
                // INTID, then FID, then UID.
                dsProfiles = mydb.storeProcedureDataset("GETALL", sqlParam, sqlParamValue, null, null, null, null);
                DDLProfiles.TextField = "PROFILENAME";
                DDLProfiles.ValueField = "PROFILEID";
                DDLProfiles.DataSource = dsProfiles;
                DDLProfiles.Items.Clear();
                DDLProfiles.DataBind();

                // i counts the rows before the first default, e.g. rows A, B (default), C give i =
                // 1 and select B. DEFAULTPROFILE is compared as text, so a boolean true reads as
                // True. With no default row, i ends equal to the row count and defProfID stays
                // empty.
                int i = 0;
                foreach (DataRow dr in dsProfiles.Tables[0].Rows)
                {
                    if (dr["DEFAULTPROFILE"].ToString() == "True")
                    {
                        defProfID = dr["PROFILEID"].ToString();
                        break;
                    }
                    i++;
                }
                DDLProfiles.SelectedIndex = i;


            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                // Runs on success and failure alike, closing and disposing the connection this
                // call opened.
                dsProfiles.Dispose();
                mydb.closeConnection();
                mydb.Dispose();
                sqlParam = null;
                sqlParamValue = null;
            }
            return defProfID;
        }

        /// <summary>
        /// Returns how many rows GETALL gives for INTID 10, the code FillFolderProfilesDDL sends
        /// when blnfolderprof is false, or -1 if the call fails. The finally block still closes the
        /// connection after the count is taken.
        /// </summary>
        public int GetManualProfileCount(string folderid)
        {
            ArrayList sqlParam = new ArrayList();
            ArrayList sqlParamValue = new ArrayList();
            clsSQLDBOperation mydb = new clsSQLDBOperation(Common.GetConnStr());
            DataSet dsProfiles = new DataSet();

            try
            {
                sqlParam.Add("INTID");
                sqlParam.Add("FID");
                sqlParam.Add("UID");
                sqlParamValue.Add(10);
                sqlParamValue.Add(folderid);
                sqlParamValue.Add(clsAppSetting.ApplicationSetting.UserID);
                mydb.OpenConnection();
                dsProfiles = mydb.storeProcedureDataset("GETALL", sqlParam, sqlParamValue, null, null, null, null);
                return dsProfiles.Tables[0].Rows.Count;

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return -1;
            }
            finally
            {
                dsProfiles.Dispose();
                mydb.closeConnection();
                mydb.Dispose();
                sqlParam = null;
                sqlParamValue = null;

            }
        }
        /// <summary>
        /// Counts profiles in the folder's profile template that have a property mapped to BASLOC,
        /// and returns -1 on failure. The local DB hides the class field of the same name, so this
        /// method never touches that field.
        /// </summary>
        public int GetAutoProfileCount(string folderid)
        {
            clsSQLDBOperation DB = new clsSQLDBOperation(Common.GetConnStr());
            try
            {
                string Query = "";
                // The template is found through the folder's PROFILEID in FOLDERSTRUCTURE. A
                // subquery used with = raises an error if it returns more than one row, and that
                // error would be reported here as -1.
                Query = "SELECT PT.PROFILEID FROM PROFILETEMPLATE PT INNER JOIN PROFILE P ON PT.PROFILEID=P.PROFILEID" + "\t WHERE PT.PROFTEMPID = (SELECT PROFILEID FROM FOLDERSTRUCTURE WHERE FOLDERID = '" + EscapeSql(folderid) + "') AND PT.PROFILEID IN(SELECT PROFILEID " + " FROM PROFILEPROPMAPPING WHERE MAPPEDTO = 'BASLOC')";

                using (DataTable RetVal = DB.cmdDataTable(Query))
                {
                    return RetVal.Rows.Count;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return -1;
            }
            finally
            {
                DB.closeConnection();
                DB.Dispose();

            }
        }
        /// <summary>
        /// Tells whether the default profile of a folder's template maps a property to BASLOC. Ids
        /// starting with FD are looked up as folders, and ids starting with FL first find their
        /// folder through CONTAINER. Any exception is reported and gives false.
        /// </summary>
        public bool IsDefaultDynamicProfile(string strfid)
        {
            clsSQLDBOperation DB = new clsSQLDBOperation(Common.GetConnStr());
            try
            {
                string strSQL = "";
                if (strfid.StartsWith("FD"))
                {
                    strSQL = "Select  PROFILEID, MAPPEDTO FROM PROFILEPROPMAPPING WHERE MAPPEDTO='BASLOC' AND PROFILEID IN " + "(SELECT PT.PROFILEID FROM PROFILETEMPLATE PT " + " WHERE PT.PROFTEMPID = (SELECT PROFILEID FROM FOLDERSTRUCTURE WHERE FOLDERID = '" + EscapeSql(strfid) + "') And DEFAULTPROFILE = 1)";
                }
                else if (strfid.StartsWith("FL"))
                {
                    strSQL = "Select PROFILEID, MAPPEDTO FROM PROFILEPROPMAPPING WHERE MAPPEDTO='BASLOC' AND PROFILEID IN " + " (SELECT PT.PROFILEID " + " FROM PROFILETEMPLATE PT " + " WHERE PT.PROFTEMPID = (SELECT PROFILEID FROM FOLDERSTRUCTURE WHERE FOLDERID = (SELECT FOLDERID FROM CONTAINER WHERE FILEID = '" + EscapeSql(strfid) + "')) And DEFAULTPROFILE = 1)";
                }

                // Only whether a row comes back matters, not the columns it holds.
                using (DataTable Ret = DB.cmdDataTable(strSQL))
                {
                    if (Ret.Rows.Count > 0)
                    {
                        return true;
                    }
                    else
                    {
                        return false;
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
            finally
            {
                DB.closeConnection();
                DB.Dispose();

            }

        }

        /// <summary>
        /// Binds DDLProfiles to profiles that have a BASLOC mapping and selects one. An empty
        /// strflfldrid lists every such profile; otherwise only the profiles in the folder's
        /// template are listed, together with their DEFAULTPROFILE flag. prof is the id to select,
        /// and -1 means pick the default.
        /// </summary>
        public void GetProfileBasedFiling(DevExpress.Web.ASPxComboBox DDLProfiles, string prof, string strflfldrid)
        {
            DBOperation.clsSQLDBOperation DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                string strSql;
                if (strflfldrid == "")
                {
                    strSql = "SELECT DISTINCT PROFILENAME,PR.PROFILEID FROM PROFILE PR INNER JOIN PROFILEPROPMAPPING PM ON PM.PROFILEID =PR.PROFILEID WHERE PM.MAPPEDTO ='BASLOC'";
                }
                else
                {
                    strSql = "SELECT PT.PROFILEID,PT.DEFAULTPROFILE,P.PROFILENAME,P.PROFILEDESC,P.ISLIVE FROM PROFILETEMPLATE PT INNER JOIN PROFILE P ON PT.PROFILEID=P.PROFILEID" + "\t WHERE PT.PROFTEMPID = (SELECT PROFILEID FROM FOLDERSTRUCTURE WHERE FOLDERID = '" + EscapeSql(strflfldrid) + "') AND PT.PROFILEID IN(SELECT PROFILEID " + " FROM PROFILEPROPMAPPING WHERE MAPPEDTO = 'BASLOC')";
                }


                using (DataTable DT = DB.cmdDataTable(strSql))
                {
                    DDLProfiles.TextField = "PROFILENAME";
                    DDLProfiles.ValueField = "PROFILEID";
                    DDLProfiles.DataSource = DT;
                    DDLProfiles.Items.Clear();
                    DDLProfiles.DataBind();

                    // A single listed profile overrides prof. prof is a value parameter, so the
                    // caller's variable stays unchanged.
                    if (DT.Rows.Count == 1)
                    {
                        prof = DT.Rows[0]["PROFILEID"].ToString();
                    }

                    // Selects the row whose PROFILEID equals prof, e.g. rows A, B, C with prof B
                    // give index 1. If prof is not listed, i ends at the row count.
                    if (prof != "-1")
                    {
                        int i = 0;
                        foreach (DataRow dr in DT.Rows)
                        {
                            if (dr["PROFILEID"].ToString() == prof)
                                break;
                            i++;
                        }
                        DDLProfiles.SelectedIndex = i;
                    }
                    else
                    {
                        int i = 0;
                        // Only the folder query returns DEFAULTPROFILE, so the default search runs
                        // only when a folder id is given; the list of all profiles starts at index
                        // 0.
                        if (strflfldrid != "")
                        {
                            foreach (DataRow dr in DT.Rows)
                            {
                                if (dr["DEFAULTPROFILE"].ToString() == "True")
                                    break;
                                i++;
                            }
                            DDLProfiles.SelectedIndex = i;
                            // If the control reports no selection after the search, the first item
                            // is chosen.
                            if (DDLProfiles.SelectedIndex == -1)
                            {
                                DDLProfiles.SelectedIndex = 0;
                            }
                        }
                        else
                        {
                            DDLProfiles.SelectedIndex = 0;
                        }
                    }

                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                DB.closeConnection();
                DB.Dispose();
            }
        }

        /// <summary>
        /// Binds DDLProfiles to the folder-profile list from GETALL (INTID 2), selects the profile
        /// currently assigned to FileFolderID and returns that profile's name. If the assigned
        /// profile is missing from the list, it is read from PROFILE and appended so the current
        /// assignment can still be shown. If it is found nowhere, the return value stays the
        /// profile id, or empty when the lookup failed.
        /// </summary>
        public string FillFileFolderProfilesDDLDBValues(DevExpress.Web.ASPxComboBox DDLProfiles, string FileFolderID)
        {

            ArrayList sqlParam = new ArrayList();
            ArrayList sqlParamValue = new ArrayList();
            clsSQLDBOperation mydb = new clsSQLDBOperation(Common.GetConnStr());
            DataSet dsProfiles = new DataSet();
            // Looked up before the try block over its own connection; that call reports its own
            // errors and gives an empty string on failure.
            string defProfID = GetFileFolderProfileID(FileFolderID);
            try
            {
                sqlParam.Add("INTID");
                sqlParam.Add("FID");
                sqlParam.Add("UID");
                sqlParamValue.Add(2);
                sqlParamValue.Add(FileFolderID);
                sqlParamValue.Add(clsAppSetting.ApplicationSetting.UserID);
                mydb.OpenConnection();
                dsProfiles = mydb.storeProcedureDataset("GETALL", sqlParam, sqlParamValue, null, null, null, null);

                if (dsProfiles.Tables[0].Select("PROFILEID='" + EscapeSql(defProfID) + "'").Count() == 0)
                {
                    using (DataTable dt = mydb.cmdDataTable(@"SELECT PROFILEID, PROFILENAME,PROFILEDESC, ISLIVE FROM PROFILE WHERE PROFILEID='" + EscapeSql(defProfID) + @"'"))
                    {
                        if (dt.Rows.Count > 0)
                        {
                            DataRow newdr = dsProfiles.Tables[0].NewRow();
                            newdr["PROFILEID"] = dt.Rows[0]["PROFILEID"].ToString();
                            newdr["PROFILENAME"] = dt.Rows[0]["PROFILENAME"].ToString();
                            newdr["PROFILEDESC"] = dt.Rows[0]["PROFILEDESC"].ToString();
                            newdr["ISLIVE"] = dt.Rows[0]["ISLIVE"].ToString();
                            // The appended profile is marked as not default. AcceptChanges makes
                            // the added row count as unchanged in the DataSet.
                            newdr["DEFAULTPROFILE"] = false;
                            dsProfiles.Tables[0].Rows.Add(newdr);
                            dsProfiles.Tables[0].AcceptChanges();
                        }
                    }
                }

                DDLProfiles.TextField = "PROFILENAME";
                DDLProfiles.ValueField = "PROFILEID";
                DDLProfiles.DataSource = dsProfiles;
                DDLProfiles.Items.Clear();
                DDLProfiles.DataBind();

                // i is the list position of the assigned profile, e.g. 2 when it is third in the
                // list.
                int i = 0;
                foreach (DataRow dr in dsProfiles.Tables[0].Rows)
                {
                    if (dr["PROFILEID"].ToString() == defProfID)
                    {
                        // From here on, defProfID holds the profile's name rather than its id, and
                        // that name is what the method returns.
                        defProfID = dr["PROFILENAME"].ToString();
                        break;
                    }
                    i++;
                }
                DDLProfiles.SelectedIndex = i;


            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                dsProfiles.Dispose();
                mydb.closeConnection();
                mydb.Dispose();
                sqlParam = null;
                sqlParamValue = null;
            }
            return defProfID;
        }
        /// <summary>
        /// Reads the PROFID stored on a file in CONTAINER or on a folder in FOLDERSTRUCTURE. Any id
        /// that contains FL anywhere is treated as a file, unlike the StartsWith test in
        /// IsDefaultDynamicProfile.
        /// </summary>
        public string GetFileFolderProfileID(string FileFolderID)
        {
            clsSQLDBOperation mydb = new clsSQLDBOperation(Common.GetConnStr());
            string ProfID = "";
            try
            {
                string sqlQuery = "";
                if (FileFolderID.Contains("FL"))
                {
                    sqlQuery = "SELECT PROFID FROM CONTAINER WHERE FILEID='" + EscapeSql(FileFolderID) + "'";
                }
                else
                {
                    sqlQuery = "SELECT PROFID FROM FOLDERSTRUCTURE WHERE FOLDERID='" + EscapeSql(FileFolderID) + "'";
                }

                mydb.OpenConnection();
                // Any exception, including ToString on a null scalar result, is reported and
                // leaves ProfID empty.
                ProfID = mydb.cmdExecuteScalar(sqlQuery, false).ToString();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                mydb.closeConnection();
                mydb.Dispose();

            }
            return ProfID;
        }

        /// <summary>
        /// Returns the profile name for a file or folder, using the same FL test as
        /// GetFileFolderProfileID. For a file, ISNULL(LINKTO, id) follows LINKTO when it is set, so
        /// a linked file reports the profile name of its target. ProfID holds the name here and
        /// stays empty on failure.
        /// </summary>
        public string GetFileFolderProfileName(string FileFolderID)
        {
            clsSQLDBOperation mydb = new clsSQLDBOperation(Common.GetConnStr());
            string ProfID = "";
            try
            {
                string sqlQuery = "";
                if (FileFolderID.Contains("FL"))
                {
                    sqlQuery = "SELECT P.PROFILENAME FROM PROFILE P, CONTAINER C WHERE P.PROFILEID = C.PROFID AND C.FILEID= (SELECT ISNULL(LINKTO,'" + EscapeSql(FileFolderID) + "') FROM CONTAINER WHERE FILEID='" + EscapeSql(FileFolderID) + "')";
                }
                else
                {
                    sqlQuery = "SELECT P.PROFILENAME FROM PROFILE P, FOLDERSTRUCTURE FS WHERE P.PROFILEID = FS.PROFID AND FS.FOLDERID='" + EscapeSql(FileFolderID) + "'";
                }

                mydb.OpenConnection();
                ProfID = mydb.cmdExecuteScalar(sqlQuery, false).ToString();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                mydb.closeConnection();
                mydb.Dispose();

            }
            return ProfID;
        }

        /// <summary>
        /// Copies each grid row's entered value into PROPERTYVALUE of the matching table row and
        /// returns the same table. Grid row i pairs with table row i, so both must list the
        /// properties in the same order. Which control is read depends on DATATYPE, compared in
        /// upper case using cl.
        /// </summary>
        public DataTable GetProfilePropertiesGridValues(GridView GrdProfileProps, DataTable ProfileProperties)
        {
            int i = 0;
            foreach (GridViewRow gvRow in GrdProfileProps.Rows)
            {
                if (gvRow.RowType == DataControlRowType.DataRow)
                {
                    //Grid view row values
                    DataRow dr1 = ProfileProperties.Rows[i];
                    if (dr1["DATATYPE"].ToString().ToUpper(cl) == "TEXT")
                    {
                        using (DevExpress.Web.ASPxComboBox txt = (DevExpress.Web.ASPxComboBox)gvRow.Cells[1].FindControl("TxtPropValue"))
                        {
                            dr1["PROPERTYVALUE"] = txt.Text.Trim();
                        }
                    }
                    else if (dr1["DATATYPE"].ToString().ToUpper(cl) == "DATE")
                    {
                        // When called from scanning, a date row holds a criterion combo plus one
                        // of three value editors, and the stored value is the criterion, a space,
                        // then the value. For example, WITHIN with spinner text 30 stores WITHIN
                        // 30. If no criterion is chosen, PROPERTYVALUE keeps its previous content.
                        if (CalledFrom == eCalledFrom.Scanning)
                        {

                            DevExpress.Web.ASPxComboBox cb = (DevExpress.Web.ASPxComboBox)gvRow.Cells[1].FindControl("cmbPPDateCriteria");
                            if (cb != null && cb.Value != null)
                            {
                                if (cb.Value.ToString().ToUpper(cl) == "IS")
                                {
                                    DevExpress.Web.ASPxComboBox cb1 = (DevExpress.Web.ASPxComboBox)gvRow.Cells[1].FindControl("CmbPPDatePropValue");
                                    if (cb1 != null)
                                    {
                                        dr1["PROPERTYVALUE"] = cb.Value.ToString() + " " + cb1.Value.ToString();
                                    }
                                }
                                else if (cb.Value.ToString().ToUpper(cl) == "=" || cb.Value.ToString().ToUpper(cl) == "<" || cb.Value.ToString().ToUpper(cl) == ">")
                                {
                                    DevExpress.Web.ASPxDateEdit dt = (DevExpress.Web.ASPxDateEdit)gvRow.Cells[1].FindControl("DtPPDatePropValue");
                                    if (dt != null)
                                    {
                                        dt.EditFormat = DevExpress.Web.EditFormat.Custom;
                                        dt.EditFormatString = "M/d/yyyy";
                                        if (dt.Value != null)
                                        {
                                            // Day, month and year all equal to 1 means
                                            // DateTime.MinValue, which is treated like an empty
                                            // date, so the value becomes an empty string.
                                            if (dt.Date.Day != 1 || dt.Date.Month != 1 || dt.Date.Year != 1)
                                            {
                                                dr1["PROPERTYVALUE"] = cb.Value.ToString() + " " + Common.String_to_Date(dt.Date.Date);
                                            }
                                            else
                                                dr1["PROPERTYVALUE"] = "";
                                        }
                                        else
                                            dr1["PROPERTYVALUE"] = "";
                                    }
                                }
                                else if (cb.Value.ToString().ToUpper(cl) == "IN" || cb.Value.ToString().ToUpper(cl) == "WITHIN")
                                {
                                    DevExpress.Web.ASPxSpinEdit spn = (DevExpress.Web.ASPxSpinEdit)gvRow.Cells[1].FindControl("spnPPDatePropVal");
                                    if (spn != null)
                                    {
                                        dr1["PROPERTYVALUE"] = cb.Value.ToString() + " " + spn.Text;
                                    }
                                }
                            }
                        }
                        else
                        { 
                            using (DevExpress.Web.ASPxDateEdit Dt = (DevExpress.Web.ASPxDateEdit)gvRow.Cells[1].FindControl("DtPropValue"))
                            {
                                Dt.EditFormat = DevExpress.Web.EditFormat.Custom;
                                Dt.EditFormatString = "M/d/yyyy";
                                if (Dt.Value != null)
                                {
                                    if (Dt.Date.Day != 1 || Dt.Date.Month != 1 || Dt.Date.Year != 1)
                                    {
                                        dr1["PROPERTYVALUE"] = Common.String_to_Date(Dt.Date.Date);
                                    }
                                    else
                                        dr1["PROPERTYVALUE"] = "";
                                }
                                else
                                    dr1["PROPERTYVALUE"] = "";
                            }
                        }
                    }
                    else if (dr1["DATATYPE"].ToString().ToUpper(cl) == "STATIC")
                    {
                        using (DevExpress.Web.ASPxComboBox Cmb = (DevExpress.Web.ASPxComboBox)gvRow.Cells[1].FindControl("CmbPropValue"))
                        {
                            dr1["PROPERTYVALUE"] = Cmb.Text;
                        }
                    }
                    else if (dr1["DATATYPE"].ToString().ToUpper(cl) == "NUMERIC")
                    {
                        // With a numeric mask, a value that converts to zero is stored as null; a
                        // null Value also converts to 0 through Convert.ToSingle. Without a mask,
                        // the spinner's text is stored.
                        if (dr1["MASKTYPE"].ToString().ToUpper(cl) == "NUMERIC_MASK")
                        {
                            using (DevExpress.Web.ASPxTextBox txtMask = (DevExpress.Web.ASPxTextBox)gvRow.Cells[1].FindControl("txtMask_PropVal"))
                            {
                                if (Convert.ToSingle(txtMask.Value) == 0)
                                    dr1["PROPERTYVALUE"] = null;
                                else
                                    dr1["PROPERTYVALUE"] = txtMask.Value;
                            }
                        }
                        else
                        {
                            using (DevExpress.Web.ASPxSpinEdit Spn = (DevExpress.Web.ASPxSpinEdit)gvRow.Cells[1].FindControl("SpnPropValue"))
                            {
                                dr1["PROPERTYVALUE"] = Spn.Text;
                            }
                        }
                    }
                    else if (dr1["DATATYPE"].ToString().ToUpper(cl) == "EXTERNAL")
                    {
                        using (DevExpress.Web.ASPxComboBox Cmb = (DevExpress.Web.ASPxComboBox)gvRow.Cells[1].FindControl("CmbPropValue"))
                        {
                            dr1["PROPERTYVALUE"] = Cmb.Text.ToString();
                        }
                    }
                    else if (dr1["DATATYPE"].ToString().ToUpper(cl) == "USERGROUP")
                    {
                        using (DevExpress.Web.ASPxComboBox Cmb = (DevExpress.Web.ASPxComboBox)gvRow.Cells[1].FindControl("CmbPropValue"))
                        {
                            // A user-group combo with no selected value stores an empty string
                            // rather than its text.
                            if (Cmb.Value != null)
                            {
                                dr1["PROPERTYVALUE"] = Cmb.Text.ToString();
                            }
                            else
                                dr1["PROPERTYVALUE"] = "";
                        }
                    }
                }
                // i advances once per grid row, keeping it aligned with the table's row index.
                i++;
            }

            return ProfileProperties;
        }


        /// <summary>
        /// Checked if the generated property value maches the the data type of property and if required fields are filled or not.
        /// </summary>
        /// <param name="FileName">File whose properties are being checked</param>
        /// <param name="ProfileProperties">Datatable containing values entered for the properties</param>
        /// <returns>Any problems with the values generated for the properties are returned as string, empty string means theat there are no problems.</returns>
        /// <remarks></remarks>
        public string ValidateProfilePropertiesValues(string FileName, DataTable ProfileProperties)
        {
            string str = "";
            foreach (DataRow dr1 in ProfileProperties.Rows)
            {

                // A required property whose trimmed value is empty adds one line naming the file
                // and the property. REQUIREDFIELD is compared as the text True.
                if (dr1["REQUIREDFIELD"].ToString() == "True" && dr1["PROPERTYVALUE"].ToString().Trim() == "")
                {
                    str += string.Format(Resources.Resource.File + ": {0}, {1} " + Resources.messages.A364 + "\\n", FileName, dr1["PROPERTYNAME"].ToString());
                }
                // A property with a mask and a non-empty value is checked by ValidateMask using
                // the en-US culture, and on failure STRERRORSTRING and the property name are
                // added. Each message ends with the two characters backslash and n, not a real
                // newline.
                if (dr1["MASKID"].ToString() != "" && dr1["PROPERTYVALUE"].ToString().Trim() != "" && ValidateMask(dr1["PROPERTYVALUE"].ToString(), dr1["EDITMASK"].ToString(), System.Globalization.CultureInfo.CreateSpecificCulture("en-US"), dr1["MASKTYPE"].ToString()) == false)
                {
                    str = str + STRERRORSTRING + " For " + dr1["PROPERTYNAME"].ToString() + "\\n";
                }
            }
            // An empty string means every row passed; an empty table also gives an empty string.
            return str;
        }
    }
}
