/*
 * Creates a folder under an existing parent folder for a REST caller. The request is checked
 * first: the token, the name, the parent, the characters in the name, the user's rights and the
 * cabinet restriction. Any failed check returns an Upload whose Result comes from getAllResponse,
 * given a "1" code and a message. When a parent ID is given, the method works out the optional
 * section and profile. It copies the parent's security, audit and profile settings and turns the
 * XML index values into property strings. It then calls the NEWFOLDER stored procedure and sets
 * the new folder's flag. Its state is shared through class fields (DB, arrResponse and the six
 * parameter lists), and the finally block always sets the response format from the "Format" query
 * parameter.
 */
using System;
using System.Collections;
using System.Data;
using System.Linq;
using System.ServiceModel.Web;
using System.Xml.Linq;
using EvlaVia;

namespace RESTMelranex
{
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
        /// <summary>
        /// Each outcome is returned as a status pair rather than thrown: "0" with the success
        /// message, or "1" with a reason. The caller reads Upload.Result and never sees an
        /// exception from this method.
        /// </summary>
        public Upload NewFolder(clsSetMethod objNewFolder)
        {
            Upload objresultnewfolder = new Upload();
            DataTable dtProperty = new DataTable();
            DataTable dt = new DataTable();
            // Holds the ID of the requested profile; it ends up empty when that profile is missing
            // or is not among the rows returned for the parent.
            string pfID;
            string propertyid = "";
            string propertyvalues = "";
            // Counts how many of the parent's API_POSTVALUES rows carry the requested profile ID;
            // it stays 0 when the profile lookup returns "-1".
            int pcount = 0;
            // Holds the section ID to store, or "-1", which later means no section and is sent as
            // DBNull.
            string _sectionID = "";
            LoginDetails objLoginDetail = new LoginDetails();
            // Set to true once the connection is opened, and set back to false only after the
            // final close, so the finally block closes the connection on every early return or
            // exception in between.
            bool dbOpen = false;
            try
            {
                // The token is checked before anything else, so a request with an unknown token
                // never reaches the database.
                if (!cacheExist(objNewFolder.TokenID))
                {
                    // arrResponse is a shared field; each failure path replaces it with a new
                    // two-item list (status code, then message) before passing it to
                    // getAllResponse.
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objresultnewfolder.Result = getAllResponse(arrResponse);
                    return objresultnewfolder;
                }
                if (string.IsNullOrEmpty(objNewFolder.Name))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Folder Name cannot be blank");
                    objresultnewfolder.Result = getAllResponse(arrResponse);
                    return objresultnewfolder;
                }
                // A result of "F" from FileFolderExist rejects the parent before the name's
                // characters or rights are checked.
                if (FileFolderExist(objNewFolder.ParentID) == "F")
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid parent folder ID");
                    objresultnewfolder.Result = getAllResponse(arrResponse);
                    return objresultnewfolder;
                }
                // Checkstring takes the name by reference, so it works on this copy and leaves
                // objNewFolder.Name as it is.
                string srInvalidChrs = objNewFolder.Name;
                // A name is rejected if it contains any of \ / : * ? < > | or a double quote, or
                // if it begins with a dot. For example, "a:b" and ".hidden" both fail here.
                if (Checkstring(ref srInvalidChrs, "\\/:*?<>|\"\"") || objNewFolder.Name.StartsWith("."))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid characters in name");
                    objresultnewfolder.Result = getAllResponse(arrResponse);
                    return objresultnewfolder;
                }
                // The same user ID is used for the rights check here and later for the
                // API_POSTVALUES and flag calls; when it is null, those later calls send "UR0001"
                // instead.
                string userID = GetUserID(objNewFolder.TokenID);
                if (!Common.APIFileFolderRight(objNewFolder.ParentID, RIGHT.NEWFOLDER, userID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(common_security_msg);
                    objresultnewfolder.Result = getAllResponse(arrResponse);
                    return objresultnewfolder;
                }
                // DB is a class field; it is opened only after every check that needs no database
                // has passed.
                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();
                dbOpen = true;
                // Single quotes are doubled before the parent ID goes into the SQL text, and a
                // null parent ID becomes an empty string. The scalar result is compared as the
                // text "True".
                if (DB.cmdExecuteScalar("SELECT DBO.ISCABINETRESTRICTED('" + (objNewFolder.ParentID ?? "").Replace("'", "''") + "')", false).ToString() == "True")
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("New files/folders cannot be created directly under this cabinet due to 'Folder Template' restrictions set by your administrator.");
                    objresultnewfolder.Result = getAllResponse(arrResponse);
                    return objresultnewfolder;
                }
                // Everything that creates the folder is inside this branch; when ParentID is
                // empty, the method skips to the success response.
                if (!string.IsNullOrEmpty(objNewFolder.ParentID))
                {
                    //ADD AS CHILD of a parent folder
                    if (DB.cmdExecuteScalar("SELECT DBO.ISDUPLICATEBYNAME('" + objNewFolder.Name.Replace("'", "''").ToUpper() + "','" + objNewFolder.ParentID.Replace("'", "''") + "',1)", false).ToString() != "-1")
                    {
                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add("A folder with same name already exists");
                        objresultnewfolder.Result = getAllResponse(arrResponse);
                        return objresultnewfolder;
                    }

                    // A section name is turned into an ID through GET_SECTIONIDBYNAME, with the
                    // parent folder ID as a second input.
                    if (!string.IsNullOrEmpty(objNewFolder.Section))
                    {
                        // Each parameter adds one entry to each of the six lists, so their indexes
                        // line up. SECTIONID is the only entry typed 2, and its value is the one
                        // read back from arrReturn[0].
                        arrParam = new ArrayList();
                        arrValue = new ArrayList();
                        arrType = new ArrayList();
                        arrReturn = new ArrayList();
                        arrDbType = new ArrayList();
                        arrSize = new ArrayList();
                        arrParam.Add("SECTIONNAME");
                        arrValue.Add(objNewFolder.Section);
                        arrDbType.Add(System.Data.SqlDbType.NVarChar);
                        arrType.Add(1);
                        // The SECTIONNAME size equals the length of the given name, so the value
                        // is sent at its full length.
                        arrSize.Add(objNewFolder.Section.Length);
                        arrParam.Add("FOLDERID");
                        arrValue.Add(objNewFolder.ParentID);
                        arrDbType.Add(System.Data.SqlDbType.Char);
                        arrType.Add(1);
                        arrSize.Add(10);
                        arrParam.Add("SECTIONID");
                        arrValue.Add(System.DBNull.Value);
                        arrDbType.Add(System.Data.SqlDbType.Char);
                        arrType.Add(2);
                        arrSize.Add(10);
                        DB.storeProcedureNonQuery("GET_SECTIONIDBYNAME", arrParam, arrValue, arrType, ref arrReturn, arrDbType, arrSize);
                        _sectionID = arrReturn[0].ToString();
                    }
                    else
                    {
                        _sectionID = "-1";
                    }
                    // A null profile name is sent as an empty string; "-1" means no profile
                    // matched that name.
                    pfID = DB.cmdExecuteScalar("SELECT DBO.GETPROFILEBYNAME('" + (objNewFolder.Profile ?? "").Replace("'", "''") + "')", false).ToString();
                    // The profile found by name is accepted only if the parent's API_POSTVALUES
                    // rows (FLAG 7 for the parent folder) include a row with that PROFILEID.
                    if (pfID != "-1")
                    {
                        arrParam = new ArrayList();
                        arrValue = new ArrayList();
                        arrParam.Add("FLAG");
                        arrParam.Add("FFID");
                        arrParam.Add("FLGNAME");
                        arrParam.Add("DESCR");
                        arrParam.Add("NOTES");
                        arrParam.Add("PRONAME");
                        arrParam.Add("SECNAME");
                        arrParam.Add("NEWNAME");
                        arrParam.Add("RETURN");
                        arrParam.Add("UID");
                        arrValue.Add(7);
                        arrValue.Add(objNewFolder.ParentID);
                        arrValue.Add(System.DBNull.Value);
                        arrValue.Add(System.DBNull.Value);
                        arrValue.Add(System.DBNull.Value);
                        arrValue.Add(System.DBNull.Value);
                        arrValue.Add(System.DBNull.Value);
                        arrValue.Add(System.DBNull.Value);
                        arrValue.Add(System.DBNull.Value);
                        // When the user ID from the token is null, "UR0001" is sent as UID.
                        if (userID == null)
                        {
                            arrValue.Add("UR0001");
                        }
                        else
                        {
                            arrValue.Add(userID);
                        }
                        dt = DB.storeProcedureDataTable("API_POSTVALUES", arrParam, arrValue, null);
                        // The profile ID is placed inside the DataView row filter, and the
                        // filtered copy is counted into pcount.
                        DataView dv = new DataView(dt, "PROFILEID = '" + pfID + "'", "PROFILEID", DataViewRowState.CurrentRows);
                        DataTable dt1 = dv.ToTable();
                        pcount = dt1.Rows.Count;
                    }

                    if (pfID == "-1" || pcount == 0)
                    {
                        pfID = "";
                    }

                    // The new folder takes its security ID, audit ID, profile ID and audit-inherit
                    // flag from the parent's FOLDERSTRUCTURE row. If no row comes back, Rows[0]
                    // throws, and the outer catch reports it.
                    DataTable dt4 = DB.cmdDataTable("SELECT SECURITYID,AUDITID,PROFILEID,AUDITINHERIT FROM FOLDERSTRUCTURE WHERE FOLDERID='" + objNewFolder.ParentID.Replace("'", "''") + "'");
                    string securityid = dt4.Rows[0]["SECURITYID"].ToString();
                    string auditid = dt4.Rows[0]["AUDITID"].ToString();
                    string pf = dt4.Rows[0]["PROFILEID"].ToString();
                    bool auditinherit = Convert.ToBoolean(dt4.Rows[0]["AUDITINHERIT"]);
                    // The lists are rebuilt for NEWFOLDER. Every parameter below must add exactly
                    // one entry to each of arrParam, arrValue, arrType, arrDbType and arrSize,
                    // because the procedure call pairs them up by position.
                    arrParam = new ArrayList();
                    arrValue = new ArrayList();
                    arrType = new ArrayList();
                    arrReturn = new ArrayList();
                    arrDbType = new ArrayList();
                    arrSize = new ArrayList();
                    arrParam.Add("OPERATION");
                    arrValue.Add("IMPORT");
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.VarChar);
                    arrSize.Add(10);
                    arrParam.Add("FOLDER_STATUS");
                    arrValue.Add("NEWFOLDER");
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.VarChar);
                    arrSize.Add(10);
                    arrParam.Add("SRCFID");
                    arrValue.Add(System.DBNull.Value);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.Char);
                    arrSize.Add(10);
                    arrParam.Add("UID");
                    // The UID for NEWFOLDER comes from GetLoginDetail, not from userID. A null
                    // login detail falls back to "UR0001".
                    objLoginDetail = GetLoginDetail(objNewFolder.TokenID);
                    if (objLoginDetail == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(objLoginDetail.UserId);
                    }
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.Char);
                    arrSize.Add(6);
                    arrParam.Add("FHEAD");
                    arrValue.Add(objNewFolder.ParentID);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.Char);
                    arrSize.Add(10);
                    arrParam.Add("FNAME");
                    arrValue.Add(objNewFolder.Name);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.NVarChar);
                    arrSize.Add(250);
                    arrParam.Add("FDESC");
                    // An empty or null description is sent as DBNull rather than as an empty
                    // string.
                    if (!string.IsNullOrEmpty(objNewFolder.Desc))
                    {
                        arrValue.Add(objNewFolder.Desc);
                    }
                    else
                    {
                        arrValue.Add(System.DBNull.Value);
                    }
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.NVarChar);
                    arrSize.Add(500);
                    arrParam.Add("SECTIONID");
                    if (!(_sectionID == "-1"))
                    {
                        arrValue.Add(_sectionID);
                    }
                    else
                    {
                        arrValue.Add(System.DBNull.Value);
                    }
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.Char);
                    arrSize.Add(10);
                    // The security ID is copied from the parent, while SEFLAG is false and both
                    // right lists are a lone comma.
                    arrParam.Add("SEID");
                    arrValue.Add(securityid);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.Char);
                    arrSize.Add(10);
                    arrParam.Add("SEFLAG");
                    arrValue.Add(false);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.Bit);
                    arrSize.Add(1);
                    arrParam.Add("RIGHTVALUE");
                    arrValue.Add(",");
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.VarChar);
                    arrSize.Add(1000);
                    arrParam.Add("USERVALUE");
                    arrValue.Add(",");
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.VarChar);
                    arrSize.Add(1000);
                    // PFID gets the parent's own profile ID (pf). The requested profile (pfID) is
                    // sent separately, as PROFILEID, further down.
                    arrParam.Add("PFID");
                    arrValue.Add(pf);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.Char);
                    arrSize.Add(10);
                    arrParam.Add("PROFILEVALUE");
                    arrValue.Add(System.DBNull.Value);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.VarChar);
                    arrSize.Add(1000);
                    arrParam.Add("DEFAULTVALUE");
                    arrValue.Add(System.DBNull.Value);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.VarChar);
                    arrSize.Add(1000);
                    arrParam.Add("PFFLAG");
                    arrValue.Add(true);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.Bit);
                    arrSize.Add(1);
                    arrParam.Add("ATID");
                    // When the parent inherits audit settings, its audit ID is copied; otherwise
                    // the fixed ID "AT00000001" is sent.
                    if (Convert.ToBoolean(auditinherit) == true)
                    {
                        arrValue.Add(auditid);
                    }
                    else
                    {
                        arrValue.Add("AT00000001");
                    }
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.Char);
                    arrSize.Add(10);
                    arrParam.Add("ATFLAG");
                    arrValue.Add(true);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.Bit);
                    arrSize.Add(1);
                    arrParam.Add("AUDITVALUE");
                    arrValue.Add(System.DBNull.Value);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.VarChar);
                    arrSize.Add(1000);
                    arrParam.Add("PROPERTYVALUES");
                    arrValue.Add(System.DBNull.Value);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.VarChar);
                    arrSize.Add(1000);
                    arrParam.Add("ORDERINDEX");
                    arrValue.Add(System.DBNull.Value);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.VarChar);
                    arrSize.Add(1000);
                    // With no profile, PROFILEID, PROPERTYIDS and PROPERTYVALS are all DBNull. In
                    // PROPERTYVALS the value is added after the type, DB type and size, which
                    // keeps the lists aligned because each still gets one entry.
                    if (pfID == "")
                    {
                        arrParam.Add("PROFILEID");
                        arrValue.Add(System.DBNull.Value);
                        arrType.Add(1);
                        arrDbType.Add(System.Data.SqlDbType.Char);
                        arrSize.Add(6);
                        arrParam.Add("PROPERTYIDS");
                        arrValue.Add(System.DBNull.Value);
                        arrType.Add(1);
                        arrDbType.Add(System.Data.SqlDbType.VarChar);
                        arrSize.Add(1000);
                        arrParam.Add("PROPERTYVALS");
                        arrType.Add(1);
                        arrDbType.Add(System.Data.SqlDbType.NVarChar);
                        arrSize.Add(1000);
                        arrValue.Add(System.DBNull.Value);
                    }
                    else
                    {
                        // FLAG 8 with the profile ID returns that profile's properties as a
                        // DataTable; the loops below match on its PROPERTYNAME column and read its
                        // PROPERTYID column.
                        ArrayList Prm = new ArrayList();
                        ArrayList Val = new ArrayList();
                        Prm.Add("FLAG");
                        Prm.Add("PFID");
                        Val.Add(8);
                        Val.Add(pfID);
                        dtProperty = (DataTable)ExecuteStoreProcedureDV_Mobile_All(Prm, Val, "DT");
                        try
                        {
                            // IndexValues is parsed as XML and loaded into a DataSet. The number
                            // of tables decides the shape: one table means one value per index,
                            // and two tables mean several values joined by ID. Any other count
                            // collects nothing.
                            XDocument xDoc = XDocument.Parse(objNewFolder.IndexValues);
                            var doc = new DataSet();
                            doc.ReadXml(xDoc.CreateReader());
                            var tableCount = doc.Tables.Count;
                            switch (tableCount)
                            {
                                case 1: //single Value
                                    {
                                        // Rows are visited in XML order. Each row whose Index
                                        // equals a property name and whose IndexValue is non-empty
                                        // appends the property ID plus strProfile_Sep to one
                                        // string, and the value plus strProfile_Sep to the other,
                                        // so the two strings keep the same order. For example,
                                        // rows A=1 and B=2 that match IDs P1 and P2 give "P1" sep
                                        // "P2" sep and "1" sep "2" sep.
                                        for (int k = 0; k <= doc.Tables[0].Rows.Count - 1; k++)
                                        {
                                            for (int j = 0; j <= dtProperty.Rows.Count - 1; j++)
                                            {
                                                if (doc.Tables[0].Rows[k]["Index"].ToString() == dtProperty.Rows[j]["PROPERTYNAME"].ToString() && !string.IsNullOrEmpty(doc.Tables[0].Rows[k]["IndexValue"].ToString()))
                                                {
                                                    // Both branches give the same string, because
                                                    // appending to "" equals starting a new one.
                                                    if (propertyid == "")
                                                    {
                                                        propertyid = dtProperty.Rows[j]["PROPERTYID"].ToString() + strProfile_Sep;
                                                    }
                                                    else
                                                    {
                                                        propertyid = propertyid + dtProperty.Rows[j]["PROPERTYID"].ToString() + strProfile_Sep;
                                                    }
                                                    if (propertyvalues == "")
                                                    {
                                                        propertyvalues = doc.Tables[0].Rows[k]["IndexValue"].ToString() + strProfile_Sep;
                                                    }
                                                    else
                                                    {
                                                        propertyvalues = propertyvalues + doc.Tables[0].Rows[k]["IndexValue"].ToString() + strProfile_Sep;
                                                    }
                                                }
                                            }

                                        }
                                    }
                                    break;
                                case 2: //multi Value
                                    {
                                        // In the multi-value shape, the first table holds Index
                                        // names and the second holds IndexValue rows, linked by
                                        // their integer "ID" columns.
                                        for (int i = 0; i <= doc.Tables[0].Rows.Count - 1; i++)
                                        {
                                            for (int j = 0; j <= dtProperty.Rows.Count - 1; j++)
                                            {
                                                if (doc.Tables[0].Rows[i]["Index"].ToString() == dtProperty.Rows[j]["PROPERTYNAME"].ToString())
                                                {
                                                    // The join collects every value linked to an index
                                                    // row with this property name. If two index rows
                                                    // share that name, the outer loop reaches it twice,
                                                    // and its values are appended once for each such
                                                    // row.
                                                    var indexValues = (from row1 in doc.Tables[0].AsEnumerable()
                                                                       join row2 in doc.Tables[1].AsEnumerable()
                                                                       on row1.Field<int>("ID") equals row2.Field<int>("ID")
                                                                       where row1.Field<string>("Index") == dtProperty.Rows[j]["PROPERTYNAME"].ToString()
                                                                       select new { IndexValue = row2.Field<string>("IndexValue") });

                                                    // Every non-empty value adds one more copy of the
                                                    // property ID, so a property with three values
                                                    // appears three times in propertyid, lined up with
                                                    // its three values.
                                                    foreach (var iv in indexValues)
                                                    {
                                                        if (!string.IsNullOrEmpty(iv.IndexValue.ToString()))
                                                        {
                                                            if (propertyid == "")
                                                            {
                                                                propertyid = dtProperty.Rows[j]["PROPERTYID"].ToString() + strProfile_Sep;
                                                            }
                                                            else
                                                            {
                                                                propertyid = propertyid + dtProperty.Rows[j]["PROPERTYID"].ToString() + strProfile_Sep;
                                                            }
                                                            if (propertyvalues == "")
                                                            {
                                                                propertyvalues = iv.IndexValue.ToString() + strProfile_Sep;
                                                            }
                                                            else
                                                            {
                                                                propertyvalues = propertyvalues + iv.IndexValue.ToString() + strProfile_Sep;
                                                            }
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }
                                    break;
                            }
                        }
                        catch (Exception)
                        {
                            // Any failure while parsing or matching clears both strings, including
                            // anything already gathered. The folder is then still created with the
                            // profile, but with DBNull property IDs and values.
                            propertyid = "";
                            propertyvalues = "";
                        }

                        arrParam.Add("PROFILEID");
                        arrValue.Add(pfID);
                        arrType.Add(1);
                        arrDbType.Add(System.Data.SqlDbType.Char);
                        arrSize.Add(6);
                        arrParam.Add("PROPERTYIDS");
                        if (!(propertyid == ""))
                        {
                            arrValue.Add(propertyid);
                        }
                        else
                        {
                            arrValue.Add(System.DBNull.Value);
                        }
                        arrType.Add(1);
                        arrDbType.Add(System.Data.SqlDbType.VarChar);
                        arrSize.Add(1000);
                        arrParam.Add("PROPERTYVALS");
                        if (!(propertyvalues == ""))
                        {
                            arrValue.Add(propertyvalues);
                        }
                        else
                        {
                            arrValue.Add(System.DBNull.Value);
                        }
                        arrType.Add(1);
                        arrDbType.Add(System.Data.SqlDbType.NVarChar);
                        // The PROPERTYVALS size follows the length of the built string, which is 0
                        // when the value sent is DBNull.
                        arrSize.Add(propertyvalues.Length);
                    }
                    arrParam.Add("CREATEDDATE");
                    arrValue.Add(System.DBNull.Value);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.DateTime);
                    arrSize.Add(8);
                    arrParam.Add("MODIFIEDDATE");
                    arrValue.Add(System.DBNull.Value);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.DateTime);
                    arrSize.Add(8);
                    arrParam.Add("ACCESSEDDATE");
                    arrValue.Add(System.DBNull.Value);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.DateTime);
                    arrSize.Add(8);
                    // FOLDERID is the only entry typed 2 in this list, so arrReturn[0] after the
                    // call holds the new folder's ID.
                    arrParam.Add("FOLDERID");
                    arrValue.Add(System.DBNull.Value);
                    arrType.Add(2);
                    arrDbType.Add(System.Data.SqlDbType.Char);
                    arrSize.Add(10);
                    arrParam.Add("ICONID");
                    arrValue.Add(1);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.Int);
                    arrSize.Add(2);
                    arrParam.Add("ALERTFLAG");
                    arrValue.Add(false);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.Bit);
                    arrSize.Add(1);
                    arrParam.Add("ALERTNAME");
                    arrValue.Add("");
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.NVarChar);
                    arrSize.Add(250);
                    arrParam.Add("ALERTVALUE");
                    arrValue.Add("");
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.VarChar);
                    arrSize.Add(1000);
                    arrParam.Add("FREQTYPE");
                    arrValue.Add("");
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.VarChar);
                    arrSize.Add(20);
                    arrParam.Add("FREQDAY");
                    arrValue.Add("");
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.VarChar);
                    arrSize.Add(10);
                    arrParam.Add("FREQTIME");
                    arrValue.Add("");
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.VarChar);
                    arrSize.Add(10);
                    arrParam.Add("AUDITINHERIT");
                    arrValue.Add(auditinherit);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.Bit);
                    arrSize.Add(1);
                    arrParam.Add("NOTES");
                    if (!string.IsNullOrEmpty(objNewFolder.DocNotes))
                    {
                        arrValue.Add(objNewFolder.DocNotes);
                    }
                    else
                    {
                        arrValue.Add(System.DBNull.Value);
                    }
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.NVarChar);
                    arrSize.Add(0);
                    arrParam.Add("COLSHOWTOALL");
                    arrValue.Add(0);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.Bit);
                    arrSize.Add(1);
                    arrParam.Add("FLAGID");
                    arrValue.Add(System.DBNull.Value);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.Int);
                    arrSize.Add(0);
                    arrParam.Add("WFID");
                    arrValue.Add(System.DBNull.Value);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.Char);
                    arrSize.Add(10);
                    arrParam.Add("DISPLAYPROFILE");
                    arrValue.Add(false);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.Bit);
                    arrSize.Add(1);
                    arrParam.Add("STARTFROM");
                    arrValue.Add(System.DBNull.Value);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.VarChar);
                    arrSize.Add(1);
                    arrParam.Add("DOCID");
                    arrValue.Add(System.DBNull.Value);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.NVarChar);
                    arrSize.Add(1);
                    arrParam.Add("USEREMAIL");
                    arrValue.Add(System.DBNull.Value);
                    arrType.Add(1);
                    arrDbType.Add(System.Data.SqlDbType.NVarChar);
                    arrSize.Add(1);
                    // The connection used for the lookups is closed, and a new DBOperation is
                    // opened for the insert. dbOpen stays true, so the finally block closes this
                    // second connection if NEWFOLDER throws.
                    DB.closeConnection();
                    DB = new DBOperation.clsSQLDBOperation(connStr);
                    DB.OpenConnection();
                    DB.storeProcedureNonQuery("NEWFOLDER", arrParam, arrValue, arrType, ref arrReturn, arrDbType, arrSize);
                    string folderid = null;
                    // The new folder ID read here becomes the FFID of the flag update below.
                    folderid = arrReturn[0].ToString();
                    // The lists are emptied after the call and then replaced, so the flag update
                    // starts with fresh lists.
                    arrParam.Clear();
                    arrValue.Clear();
                    arrType.Clear();
                    arrReturn.Clear();
                    arrDbType.Clear();
                    arrSize.Clear();

                    // Update Flags
                    arrParam = new ArrayList();
                    // The flag update sends only names and values (FLAG 1, the new folder ID, the
                    // flag name or DBNull, and the user ID), with null for the other lists.
                    arrValue = new ArrayList();
                    arrParam.Add("FLAG");
                    arrParam.Add("FFID");
                    arrParam.Add("FLGNAME");
                    arrParam.Add("UID");
                    arrValue.Add(1);
                    arrValue.Add(folderid);
                    if (!string.IsNullOrEmpty(objNewFolder.FlagName))
                    {
                        arrValue.Add(objNewFolder.FlagName);
                    }
                    else
                    {
                        arrValue.Add(System.DBNull.Value);
                    }

                    // As in the profile check, a null user ID becomes "UR0001".
                    if (userID == null)
                    {
                        arrValue.Add("UR0001");
                    }
                    else
                    {
                        arrValue.Add(userID);
                    }
                    ExecuteStoreProcedurePostMethod(arrParam, arrValue, null, null, null);
                    // dbOpen is cleared right after this close, so the finally block does not
                    // close the connection a second time.
                    DB.closeConnection();
                    dbOpen = false;
                }

                // The success response is built after the parent-ID branch, whether a folder was
                // created or not.
                arrResponse = new ArrayList();
                arrResponse.Add("0");
                arrResponse.Add(common_success_msg);
                objresultnewfolder.Result = getAllResponse(arrResponse);
                return objresultnewfolder;
            }
            catch (System.Exception ex)
            {
                // The exception's message, without its stack trace, is appended to the failure
                // message returned to the caller.
                arrResponse = new ArrayList();
                // Any exception thrown inside the try, including one from a stored procedure, ends
                // here and is reported as status "1".
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objresultnewfolder.Result = getAllResponse(arrResponse);
                return objresultnewfolder;
            }
            finally
            {
                if (dbOpen)
                {
                    DB.closeConnection();
                }
                // Runs on every path, including the token and validation failures. The "Format"
                // query parameter is passed to getReturnResponse, and its result sets the format
                // of the outgoing response.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
    }
}
