/*
 * Copies a folder template tree into the live folder structure. It creates one live file or folder
 * for each template row under a given header, then descends into each template sub-folder.
 * Template rows whose id starts with "TF" become files through the NEWFILE procedure; every other
 * row becomes a folder through NEWFOLDER. Each new item is then linked back to its template row
 * with NEW_FOLDERTEMPLATEASSIGN, and a new folder becomes the parent for the next level of
 * recursion. Parameters are passed as five parallel ArrayLists that must stay aligned entry by
 * entry, and they are cleared after every procedure call so each row starts empty.
 */
using System;
using System.Collections;
using EvlaVia;
using System.Data;
using System.Web;
using System.IO;
using System.Xml.Linq;
using System.Linq;
using System.ServiceModel.Activation;
using System.Data.SqlTypes;
using System.Data.SqlClient;
using System.Security.Cryptography.X509Certificates;

namespace RESTMelranex
{
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
        /// <summary>
        /// strFileFolderId is the template header whose child rows are read, and strParentFolderID
        /// is the live folder that receives the new items. UserID goes out as the UID parameter.
        /// objNewFolder supplies the profile name, the IndexValues XML and ParentID. The recursive
        /// call passes objNewFolder unchanged, so ParentID stays the same at every depth while
        /// strParentFolderID moves down to each newly created folder.
        /// </summary>
        private void InsertTemplateSubFolder(string strFileFolderId, string strParentFolderID, string UserID, clsSetMethod objNewFolder)
        {
            try
            {
                DataTable dtProperty = new DataTable();
                DataTable dtInherit = null;
                // The five lists describe one procedure parameter per index. fields holds the
                // names, values the values, and FieldType the direction: 1 for plain input, with
                // FILEID and FOLDERID the only entries set to something else. returnvalues holds
                // each parameter's SqlDbType despite its name, and FieldSize holds the size. Every
                // parameter adds exactly one entry to each list, so the n-th entries of all five
                // lists describe the same parameter.
                ArrayList fields = null; ArrayList values = null; ArrayList FieldType = null; ArrayList returnvalues = null;
                ArrayList FieldSize = null;
                ArrayList outvalues = null;
                // propertyID and propertyValue build two matching lists joined by strProfile_Sep,
                // where every entry ends with the separator. They are reset at the top of each
                // row, so one row's profile values never carry into the next.
                string propertyID = "";
                string propertyValue = string.Empty;
                fields = new ArrayList();
                values = new ArrayList();
                FieldType = new ArrayList();
                returnvalues = new ArrayList();
                FieldSize = new ArrayList();
                outvalues = new ArrayList();
                // TotalProfile counts how many rows in the API_POSTVALUES result carry the
                // looked-up profile id. It is recomputed whenever a profile is found and is read
                // only together with that lookup.
                int TotalProfile = 0;
                // dtSecurity holds the parent folder's security, audit and profile ids. It is
                // refilled only when a row sets one of the apply-parent flags, and it is read only
                // under those same flags.
                DataTable dtSecurity = new DataTable();
                DataTable dtdTemplate = null;
                // Single quotes in the header id are doubled before it is placed in the query
                // text. Rows come back ordered by FILEFOLDERID, so items at one level are created
                // in that order. A null header becomes an empty string in the query and matches no
                // rows.
                dtdTemplate = DB.cmdDataTable("SELECT * FROM FOLDERTEMPLATESTRUCTURE WHERE FOLDERHEADER ='" + strFileFolderId?.Replace("'", "''") + "' ORDER BY FILEFOLDERID");
                // Each template row yields exactly one NEWFILE or one NEWFOLDER call. An exception
                // at any point stops the whole copy.
                for (int i = 0; i <= dtdTemplate.Rows.Count - 1; i++)
                {
                    propertyID = ""; propertyValue = "";

                    // Convert.ToString turns a DBNull id into "", so a row with no id takes the
                    // folder branch. For example, "TF00000012" becomes a file and "FF00000007"
                    // becomes a folder.
                    if (Convert.ToString(dtdTemplate.Rows[i]["FILEFOLDERID"]).StartsWith("TF"))
                    {
                        // File parameters start here. The import operation and NEWFILE status go
                        // first, and FID places the file in strParentFolderID.
                        fields.Add("OPERATION"); values.Add("IMPORT"); FieldType.Add(1); returnvalues.Add(SqlDbType.VarChar); FieldSize.Add(10);
                        fields.Add("FILE_STATUS"); values.Add("NEWFILE"); FieldType.Add(1); returnvalues.Add(SqlDbType.VarChar); FieldSize.Add(10);
                        fields.Add("SRCFLID"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.Char); FieldSize.Add(10);
                        fields.Add("FID"); values.Add(strParentFolderID); FieldType.Add(1); returnvalues.Add(SqlDbType.Char); FieldSize.Add(10);
                        // FNAME passes the raw cell value, so a DBNull name goes through as a null
                        // parameter. The folder branch passes ToString() instead.
                        fields.Add("FNAME"); values.Add(dtdTemplate.Rows[i]["FILEFOLDERNAME"]); FieldType.Add(1); returnvalues.Add(SqlDbType.NVarChar); FieldSize.Add(255);
                        fields.Add("FDESC");
                        values.Add(dtdTemplate.Rows[i]["FOLDERDESC"]); FieldType.Add(1); returnvalues.Add(SqlDbType.NVarChar); FieldSize.Add(500);
                        // The template content goes to a temp file of its own (a unique prefix
                        // before the template's name) and is read back from there; the file is
                        // deleted once the thumbnail is made. FILECONTENT must hold a byte array, or
                        // the cast throws and the rest of this level is skipped.
                        string strTempFile = System.IO.Path.GetTempPath() + Guid.NewGuid().ToString("N") + "_" + dtdTemplate.Rows[i]["FILEFOLDERNAME"].ToString();
                        System.IO.File.WriteAllBytes(strTempFile, (byte[])dtdTemplate.Rows[i]["FILECONTENT"]);
                        // Setting the attributes to Normal clears any read-only flag copied with
                        // the content, so the delete after thumbnail creation can remove the file.
                        System.IO.File.SetAttributes(strTempFile, System.IO.FileAttributes.Normal);
                        byte[] bytFileContent = null;
                        // DOCUMENT receives the bytes read back from the temp file by
                        // GetBytesFromFile, not the table cell directly.
                        bytFileContent = EvlaVia.Common.GetBytesFromFile(strTempFile);
                        // The size of the DOCUMENT slot is the content length, or 0 when the read
                        // returned null. For a 20480-byte template, both this FieldSize entry and
                        // the FSIZE value below are 20480.
                        fields.Add("DOCUMENT"); values.Add(bytFileContent); FieldType.Add(1); returnvalues.Add(SqlDbType.VarBinary); long _CONTENTBYTELength = 0;
                        if (bytFileContent != null)
                        {
                            _CONTENTBYTELength = bytFileContent.Length;
                        }
                        else
                        {
                            _CONTENTBYTELength = 0;
                        }
                        FieldSize.Add(_CONTENTBYTELength);

                        // FSIZE repeats the same byte length as a Float value.
                        fields.Add("FSIZE"); values.Add(_CONTENTBYTELength); FieldType.Add(1); returnvalues.Add(SqlDbType.Float); FieldSize.Add(8);
                        fields.Add("UID"); values.Add(UserID); FieldType.Add(1); returnvalues.Add(SqlDbType.Char); FieldSize.Add(6);
                        fields.Add("VERNOTE"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.NVarChar); FieldSize.Add(255);
                        // Page starts at 0 and is passed by reference, so CreateThumbnailNew can
                        // change it. Its final value feeds PAGECOUNT further down. The thumbnail
                        // is requested at 170 by 220.
                        fields.Add("THUMBNAIL"); Double ThumbnailLength = 0; int? Page = 0;
                        byte[] bytThumb = EvlaVia.Common.CreateThumbnailNew(strTempFile, 170, 220, ref Page, 1);
                        // The temp file is deleted only after both the byte read and the thumbnail
                        // have used it. Moving the delete earlier would break the thumbnail call.
                        System.IO.File.Delete(strTempFile);
                        // A null thumbnail is sent as DBNull with size 0. Otherwise the size is
                        // the thumbnail's byte length, for example 5120 for a 5120-byte image.
                        if (bytThumb != null)
                        {
                            values.Add(bytThumb);
                            if ((object)bytThumb != System.DBNull.Value)
                            {
                                ThumbnailLength = bytThumb.Length;
                            }
                            else
                            {
                                ThumbnailLength = 0;
                            }
                        }
                        else
                        {
                            values.Add(DBNull.Value);
                            ThumbnailLength = 0;
                        }
                        FieldType.Add(1); returnvalues.Add(SqlDbType.VarBinary); FieldSize.Add(ThumbnailLength);
                        // The size of the NOTES slot is the length of the notes text. A DBNull
                        // note gives "" and size 0.
                        fields.Add("NOTES"); values.Add(dtdTemplate.Rows[i]["NOTES"]); FieldType.Add(1); returnvalues.Add(SqlDbType.NVarChar); FieldSize.Add(dtdTemplate.Rows[i]["NOTES"].ToString().Length);
                        fields.Add("LINKTO"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.Char); FieldSize.Add(10);
                        fields.Add("PAGECOUNT");
                        // PAGECOUNT is DBNull when the thumbnail call left Page without a value,
                        // and the page number otherwise.
                        if (!Page.HasValue)
                        {
                            values.Add(DBNull.Value);
                        }
                        else
                        {
                            values.Add(Page);
                        }
                        FieldType.Add(1); returnvalues.Add(SqlDbType.Int); FieldSize.Add(4);
                        fields.Add("OCRFLAG"); values.Add(0); FieldType.Add(1); returnvalues.Add(SqlDbType.SmallInt); FieldSize.Add(2);
                        fields.Add("SECTIONID"); values.Add(""); FieldType.Add(1); returnvalues.Add(SqlDbType.Char); FieldSize.Add(10);

                        // The parent folder is queried at most once per row, and only if a row
                        // asks to inherit profile, security or audit. The Rows[0] reads below then
                        // require the parent id to match a FOLDERSTRUCTURE row. If it matches
                        // none, an IndexOutOfRangeException ends the copy.
                        if ((bool)dtdTemplate.Rows[i]["APPLYPARENTPROFILE"] || (bool)dtdTemplate.Rows[i]["APPLYPARENTSECURITY"] || (bool)dtdTemplate.Rows[i]["APPLYPARENTAUDIT"])
                            dtSecurity = DB.cmdDataTable("SELECT SECURITYID,AUDITID,PROFILEID,AUDITINHERIT FROM FOLDERSTRUCTURE WHERE FOLDERID='" + strParentFolderID?.Replace("'", "''") + "'");

                        fields.Add("SEID");
                        // SEID takes the parent folder's security id when APPLYPARENTSECURITY is
                        // set, and the template row's own SECURITYID otherwise. ATID below follows
                        // the same rule with the audit flag.
                        if ((bool)dtdTemplate.Rows[i]["APPLYPARENTSECURITY"])
                            values.Add(dtSecurity.Rows[0]["SECURITYID"].ToString());
                        else
                            values.Add(dtdTemplate.Rows[i]["SECURITYID"].ToString());

                        FieldType.Add(1); returnvalues.Add(SqlDbType.Char); FieldSize.Add(10);
                        fields.Add("ATID");
                        if ((bool)dtdTemplate.Rows[i]["APPLYPARENTAUDIT"])
                            values.Add(dtSecurity.Rows[0]["AUDITID"].ToString());
                        else
                            values.Add(dtdTemplate.Rows[i]["AUDITID"].ToString());

                        FieldType.Add(1); returnvalues.Add(SqlDbType.Char); FieldSize.Add(10);
                        fields.Add("USERPROFILEDECISION"); values.Add(1); FieldType.Add(1); returnvalues.Add(SqlDbType.Char); FieldSize.Add(10);

                        // This nested query takes the parent folder's profile id as a PROFTEMPID,
                        // finds the default PROFILETEMPLATE entry for it, and returns that
                        // profile's properties with PROPERTYVALUE always NULL. Only the PROFILEID
                        // of its first row is used, later in this branch.
                        dtInherit = DB.cmdDataTable("SELECT PROPERTYID,PROFILEID,NULL PROPERTYVALUE  FROM PROFILEPROPERTIES WHERE PROFILEID=( SELECT PROFILEID FROM PROFILETEMPLATE  WHERE PROFTEMPID=(SELECT PROFILEID FROM FOLDERSTRUCTURE WHERE FOLDERID='" + strParentFolderID?.Replace("'", "''") + "') AND DEFAULTPROFILE=1)");
                        // GETPROFILEBYNAME resolves the requested profile name to an id. The value
                        // "-1" is treated as "no such profile". Quotes in the name are doubled.
                        string ProfileID = DB.cmdExecuteScalar("SELECT DBO.GETPROFILEBYNAME('" + objNewFolder.Profile?.Replace("'", "''") + "')").ToString();
                        // Only a resolved profile is checked against the list that API_POSTVALUES
                        // returns for objNewFolder.ParentID with FLAG 7.
                        if (ProfileID != "-1")
                        {
                            ArrayList prmname = new ArrayList();
                            ArrayList prmvalue = new ArrayList();

                            prmname.Add("FLAG"); prmname.Add("FFID"); prmname.Add("FLGNAME"); prmname.Add("DESCR"); prmname.Add("NOTES");
                            prmname.Add("PRONAME"); prmname.Add("SECNAME"); prmname.Add("NEWNAME"); prmname.Add("RETURN"); prmname.Add("UID");
                            prmvalue.Add(7); prmvalue.Add(objNewFolder.ParentID); prmvalue.Add(DBNull.Value); prmvalue.Add(DBNull.Value); prmvalue.Add(DBNull.Value);
                            prmvalue.Add(DBNull.Value); prmvalue.Add(DBNull.Value); prmvalue.Add(DBNull.Value); prmvalue.Add(DBNull.Value);
                            // When no user id is given, UID falls back to "UR0001".
                            if (UserID == null) prmvalue.Add("UR0001");
                            else prmvalue.Add(UserID);

                            // The returned table is wrapped in a DataView filtered on PROFILEID
                            // equal to the resolved id. Count is the number of matching rows, and
                            // 0 means the profile is not offered for that folder.
                            TotalProfile = new DataView(DB.storeProcedureDataTable("API_POSTVALUES", prmname, prmvalue), "PROFILEID = '" + ProfileID + "'", "PROFILEID", DataViewRowState.CurrentRows).Count;
                        }
                        // For example, a name that resolves to "PR0003" but is absent from the
                        // list leaves TotalProfile at 0, so ProfileID becomes "" and the file gets
                        // no profile.
                        if (ProfileID == "-1" || TotalProfile == 0) ProfileID = "";

                        // These reads need the folder named by objNewFolder.ParentID to exist and
                        // to have a non-null AUDITINHERIT. Convert.ToBoolean on DBNull throws, and
                        // that ends the copy.
                        DataTable dtToInheritProfile = DB.cmdDataTable("SELECT SECURITYID,AUDITID,PROFILEID,AUDITINHERIT FROM FOLDERSTRUCTURE WHERE FOLDERID='" + objNewFolder.ParentID?.Replace("'", "''") + "'");
                        string StrSecurityID = dtToInheritProfile.Rows[0]["SECURITYID"].ToString();
                        string StrAuditID = dtToInheritProfile.Rows[0]["AUDITID"].ToString();
                        string StrProfID = dtToInheritProfile.Rows[0]["PROFILEID"].ToString();
                        bool AuditInherit = Convert.ToBoolean(dtToInheritProfile.Rows[0]["AUDITINHERIT"]);
                        // With no usable profile, PROFILEID, PROPERTYIDS and PROPERTYVALS are all
                        // sent as DBNull, and the IndexValues XML is never read.
                        if (ProfileID == "")
                        {
                            fields.Add("PROFILEID"); values.Add(System.DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.Char); FieldSize.Add(6);
                            fields.Add("PROPERTYIDS"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.VarChar); FieldSize.Add(1000);
                            fields.Add("PROPERTYVALS"); FieldType.Add(1); returnvalues.Add(SqlDbType.NVarChar); FieldSize.Add(1000); values.Add(DBNull.Value);
                        }
                        else
                        {
                            // FLAG 8 with PFID asks for the profile's property definitions. The
                            // loops below use each definition's PROPERTYNAME and PROPERTYID
                            // columns.
                            ArrayList eParam = new ArrayList();
                            ArrayList vParam = new ArrayList();
                            eParam.Add("FLAG");
                            eParam.Add("PFID");
                            vParam.Add(8);
                            vParam.Add(ProfileID);
                            // The shared connection is closed before this call and reopened after
                            // it, so every later DB call in this row runs on the reopened
                            // connection.
                            DB.closeConnection();
                            dtProperty = (DataTable)ExecuteStoreProcedureDV_Mobile_All(eParam, vParam, "DT");
                            DB.OpenConnection();

                            #region get Profile values
                            // Any failure while reading IndexValues ends in the catch below, which
                            // drops every collected value. This includes malformed or null XML, a
                            // missing Index or IndexValue column, and a null value hit by
                            // ToString.
                            try
                            {
                                XDocument xdocToDelete;
                                xdocToDelete = XDocument.Parse(objNewFolder.IndexValues);

                                DataSet ds = new DataSet();
                                // ReadXml infers the tables from the XML. The number of tables
                                // picks the layout that is read: one table holds name/value pairs,
                                // and two tables hold names linked to values. Any other count
                                // leaves both lists empty.
                                ds.ReadXml(xdocToDelete.CreateReader());
                                int count = ds.Tables.Count;

                                switch (count)
                                {
                                    case 1:
                                        {
                                            // Every XML row is compared against every property
                                            // definition. A match with a non-empty IndexValue
                                            // appends the property id and the value, each followed
                                            // by strProfile_Sep. For example, rows (Title, "A")
                                            // and (Code, "") with Title mapped to P1 give
                                            // propertyID "P1" plus the separator and propertyValue
                                            // "A" plus the separator, while Code is skipped
                                            // because its value is empty.
                                            for (int j = 0; j <= ds.Tables[0].Rows.Count - 1; j++)
                                            {
                                                for (int k = 0; k <= dtProperty.Rows.Count - 1; k++)
                                                {
                                                    if (ds.Tables[0].Rows[j]["Index"].ToString() == dtProperty.Rows[k]["PROPERTYNAME"].ToString())
                                                        if (!string.IsNullOrEmpty(ds.Tables[0].Rows[j]["IndexValue"].ToString()))
                                                        {
                                                            if (propertyID == "")
                                                                propertyID = dtProperty.Rows[k]["PROPERTYID"].ToString() + strProfile_Sep;
                                                            else
                                                                propertyID = propertyID + dtProperty.Rows[k]["PROPERTYID"].ToString() + strProfile_Sep;
                                                            if (propertyValue == "")
                                                                propertyValue = ds.Tables[0].Rows[j]["IndexValue"].ToString() + strProfile_Sep;
                                                            else
                                                                propertyValue = propertyValue + ds.Tables[0].Rows[j]["IndexValue"].ToString() + strProfile_Sep;
                                                        }
                                                }
                                            }
                                            break;
                                        }
                                    case 2:
                                        {
                                            // ConcatenatedCount grows once per outer pass, so it
                                            // always equals i1 and points at the same row of the
                                            // first table.
                                            int ConcatenatedCount = 0;
                                            for (int i1 = 0; i1 <= ds.Tables[0].Rows.Count - 1; i1++)
                                            {
                                                for (int j = 0; j <= dtProperty.Rows.Count - 1; j++)
                                                {
                                                    if (ds.Tables[0].Rows[ConcatenatedCount]["Index"].ToString() == dtProperty.Rows[j]["PROPERTYNAME"].ToString())
                                                    {
                                                        // The first table's Index rows are joined to the
                                                        // second table's value rows on
                                                        // ConcatenatedProfileIndexID and filtered to the
                                                        // matched property name. One property can therefore
                                                        // add several values, each paired with a repeat of
                                                        // its PROPERTYID.
                                                        var data = (from r1 in ds.Tables[0].AsEnumerable()
                                                                    join r2 in ds.Tables[1].AsEnumerable()
                                                                    on r1.Field<int>("ConcatenatedProfileIndexID") equals r2.Field<int>("ConcatenatedProfileIndexID")
                                                                    where r1.Field<string>("Index") == dtProperty.Rows[j]["PROPERTYNAME"].ToString()
                                                                    select new
                                                                    {
                                                                        IndexValue = r2.Field<string>("IndexValue")
                                                                    }).ToList();

                                                        foreach (var item in data)
                                                        {
                                                            // Empty values are skipped. A null IndexValue makes
                                                            // ToString throw, which lands in the catch and
                                                            // discards every value collected so far for this
                                                            // row.
                                                            if (!string.IsNullOrEmpty(item.IndexValue.ToString()))
                                                            {
                                                                if (propertyID == "")
                                                                    propertyID = dtProperty.Rows[j]["PROPERTYID"].ToString() + strProfile_Sep;
                                                                else
                                                                    propertyID = propertyID + dtProperty.Rows[j]["PROPERTYID"].ToString() + strProfile_Sep;
                                                                if (propertyValue == "")
                                                                    propertyValue = item.IndexValue.ToString() + strProfile_Sep;
                                                                else
                                                                    propertyValue = propertyValue + item.IndexValue.ToString() + strProfile_Sep;
                                                            }
                                                        }
                                                    }
                                                }
                                                ConcatenatedCount++;
                                            }
                                            break;
                                        }
                                }
                            }
                            catch (Exception)
                            {
                                // After a failure, the file is still created, with its profile
                                // values sent as DBNull.
                                propertyID = ""; propertyValue = "";
                            }
                            #endregion

                            fields.Add("PROFILEID");

                            // PROFILEID prefers the parent folder's default-profile id when that
                            // query returned rows, and falls back to the resolved ProfileID
                            // otherwise.
                            if (dtInherit.Rows.Count > 0)
                            {
                                values.Add(dtInherit.Rows[0]["PROFILEID"].ToString());
                            }
                            else
                            {
                                values.Add(ProfileID);
                            }

                            FieldType.Add(1); returnvalues.Add(SqlDbType.Char); FieldSize.Add(6);
                            // An empty id list goes out as DBNull. Otherwise the
                            // separator-terminated list is passed as built.
                            fields.Add("PROPERTYIDS"); if (propertyID == "") values.Add(DBNull.Value); else values.Add(propertyID);
                            FieldType.Add(1); returnvalues.Add(SqlDbType.VarChar); FieldSize.Add(1000);
                            fields.Add("PROPERTYVALS");
                            if (propertyValue == "")
                            {
                                values.Add(DBNull.Value);
                            }
                            else
                            {
                                values.Add(propertyValue);
                            }
                            // The size of the PROPERTYVALS slot is the length of the value string.
                            // It is 0 when nothing was collected, in which case the value is
                            // already DBNull.
                            FieldType.Add(1); returnvalues.Add(SqlDbType.NVarChar); FieldSize.Add(propertyValue.Length);
                        }
                        // The date, retention, hold and workflow fields are all sent as DBNull.
                        // DOCUMENTTYPE is "0".
                        fields.Add("CREATEDDATE"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.DateTime); FieldSize.Add(8);
                        fields.Add("MODIFIEDDATE"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.DateTime); FieldSize.Add(8);
                        fields.Add("ACCESSEDDATE"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.DateTime); FieldSize.Add(8);
                        // FILEID is the only file parameter with FieldType 3. The id it yields is
                        // read from outvalues[0] after NEWFILE runs.
                        fields.Add("FILEID"); values.Add(DBNull.Value); FieldType.Add(3); returnvalues.Add(SqlDbType.Char); FieldSize.Add(10);
                        fields.Add("DOCUMENTTYPE"); values.Add("0"); FieldType.Add(1); returnvalues.Add(SqlDbType.Char); FieldSize.Add(1);
                        fields.Add("BASEDATE"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.DateTime); FieldSize.Add(8);
                        fields.Add("DISPOSITIONDATE"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.DateTime); FieldSize.Add(8);
                        fields.Add("SERIESID"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.Char); FieldSize.Add(10);
                        fields.Add("CUSTFIELDIDS"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.VarChar); FieldSize.Add(0);
                        fields.Add("CUSTFIElDVALUES"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.NVarChar); FieldSize.Add(0);
                        fields.Add("HOLDTYPE"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.VarChar); FieldSize.Add(0);
                        fields.Add("HOLDREASON"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.NVarChar); FieldSize.Add(0);
                        fields.Add("VOLUME"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.Float); FieldSize.Add(0);
                        fields.Add("FLAGID"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.Int); FieldSize.Add(4);
                        fields.Add("WFID"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.Char); FieldSize.Add(10);
                        string ext1;
                        fields.Add("HASHCODEB");
                        // The extension is upper-cased and compared against ".MSG" and ".EML". Only
                        // those two types are hashed from their message id instead of from
                        // bytContent.
                        ext1 = System.IO.Path.GetExtension(System.IO.Path.GetExtension(dtdTemplate.Rows[i]["FILEFOLDERNAME"].ToString())).ToUpper();
                        byte[] bytHash;
                        if (ext1 == ".MSG" || ext1 == ".EML")
                        {
                            string bMsgId = EvlaVia.Common.GetMsgId(bytContent, ext1);
                            bytHash = GalbeRio.ModMain.GetHash(ref bMsgId);
                        }
                        else
                        {
                            bytHash = GalbeRio.ModMain.GetHash(ref bytContent);
                        }
                        // The hash is placed in HASHCODEB as a Binary value with size 8.
                        values.Add(bytHash);
                        FieldType.Add(1); returnvalues.Add(SqlDbType.Binary); FieldSize.Add(8);
                        // NEWFILE receives all five lists, so an entry missing from any one list
                        // would shift every following parameter.
                        DB.storeProcedureNonQuery("NEWFILE", fields, values, FieldType, ref outvalues, returnvalues, FieldSize);
                        // outvalues[0] holds the new file's id, taken from the FILEID output slot.
                        string strGetFileId = outvalues[0].ToString();

                        // All lists are cleared before the link call so the NEWFILE parameters do
                        // not leak into it. The link call takes names and values only.
                        fields.Clear(); values.Clear(); FieldType.Clear(); outvalues.Clear(); returnvalues.Clear(); FieldSize.Clear();
                        fields.Add("FILEFOLDERID"); values.Add(strGetFileId);
                        fields.Add("FILEFOLDERTEMPLATEID"); values.Add(dtdTemplate.Rows[i]["FILEFOLDERID"].ToString());
                        // NEW_FOLDERTEMPLATEASSIGN records which template row produced the new
                        // file.
                        DB.storeProcedureNonQuery("NEW_FOLDERTEMPLATEASSIGN", fields, values);
                        // The lists are cleared again so the next template row starts with all
                        // five empty.
                        fields.Clear(); values.Clear();
                    }
                    else
                    {
                        // Folder parameters start here. FHEAD places the new folder under
                        // strParentFolderID, and FNAME is sized 500 here against 255 for files.
                        fields.Add("OPERATION"); values.Add("IMPORT"); FieldType.Add(1); returnvalues.Add(SqlDbType.VarChar); FieldSize.Add(10);
                        fields.Add("FOLDER_STATUS"); values.Add("NEWFOLDER"); FieldType.Add(1); returnvalues.Add(SqlDbType.VarChar); FieldSize.Add(10);
                        fields.Add("SRCFID"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.Char); FieldSize.Add(10);
                        fields.Add("UID"); values.Add(UserID); FieldType.Add(1); returnvalues.Add(SqlDbType.Char); FieldSize.Add(6);
                        fields.Add("FHEAD"); values.Add(strParentFolderID); FieldType.Add(1); returnvalues.Add(SqlDbType.Char); FieldSize.Add(10);
                        fields.Add("FNAME"); values.Add(dtdTemplate.Rows[i]["FILEFOLDERNAME"].ToString()); FieldType.Add(1); returnvalues.Add(SqlDbType.NVarChar); FieldSize.Add(500);
                        fields.Add("FDESC"); values.Add(dtdTemplate.Rows[i]["FOLDERDESC"].ToString()); FieldType.Add(1); returnvalues.Add(SqlDbType.NVarChar); FieldSize.Add(500);
                        fields.Add("SECTIONID"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.Char); FieldSize.Add(10);

                        // This is the same one-time parent lookup as in the file branch. Here it
                        // also feeds PFID when APPLYPARENTPROFILE is set.
                        if ((bool)dtdTemplate.Rows[i]["APPLYPARENTPROFILE"] || (bool)dtdTemplate.Rows[i]["APPLYPARENTSECURITY"] || (bool)dtdTemplate.Rows[i]["APPLYPARENTAUDIT"])
                            dtSecurity = DB.cmdDataTable("SELECT SECURITYID,AUDITID,PROFILEID,AUDITINHERIT FROM FOLDERSTRUCTURE WHERE FOLDERID='" + strParentFolderID?.Replace("'", "''") + "'");

                        fields.Add("SEID");
                        if ((bool)dtdTemplate.Rows[i]["APPLYPARENTSECURITY"])
                            values.Add(dtSecurity.Rows[0]["SECURITYID"].ToString());
                        else
                            values.Add(dtdTemplate.Rows[i]["SECURITYID"].ToString());

                        FieldType.Add(1); returnvalues.Add(SqlDbType.Char); FieldSize.Add(10);
                        // SEFLAG, PFFLAG and ATFLAG are all sent as true, while the rights, user,
                        // profile, default and audit value strings are DBNull.
                        fields.Add("SEFLAG"); values.Add(true); FieldType.Add(1); returnvalues.Add(SqlDbType.Bit); FieldSize.Add(1);
                        fields.Add("RIGHTVALUE"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.VarChar); FieldSize.Add(1000);
                        fields.Add("USERVALUE"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.VarChar); FieldSize.Add(1000);
                        fields.Add("PFID");
                        if ((bool)dtdTemplate.Rows[i]["APPLYPARENTPROFILE"])
                            values.Add(dtSecurity.Rows[0]["PROFILEID"].ToString());
                        else
                            values.Add(dtdTemplate.Rows[i]["PROFILEID"].ToString());

                        FieldType.Add(1); returnvalues.Add(SqlDbType.Char); FieldSize.Add(10);
                        fields.Add("PROFILEVALUE"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.VarChar); FieldSize.Add(1000);
                        fields.Add("DEFAULTVALUE"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.VarChar); FieldSize.Add(1000);
                        fields.Add("PFFLAG"); values.Add(true); FieldType.Add(1); returnvalues.Add(SqlDbType.Bit); FieldSize.Add(1);
                        fields.Add("ATID");
                        if ((bool)dtdTemplate.Rows[i]["APPLYPARENTAUDIT"])
                            values.Add(dtSecurity.Rows[0]["AUDITID"].ToString());
                        else
                            values.Add(dtdTemplate.Rows[i]["AUDITID"].ToString());

                        FieldType.Add(1); returnvalues.Add(SqlDbType.Char); FieldSize.Add(10);
                        fields.Add("ATFLAG"); values.Add(true); FieldType.Add(1); returnvalues.Add(SqlDbType.Bit); FieldSize.Add(1);
                        fields.Add("AUDITVALUE"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.VarChar); FieldSize.Add(1000);
                        // The template folder's own settings are loaded. Each PROPERTYID and
                        // ORDERID is joined with commas, and each entry ends with a comma. For
                        // example, rows (P1, 1) and (P2, 2) give PROPERTYVALUES "P1,P2," and
                        // ORDERINDEX "1,2,". No rows give DBNull for both.
                        dtInherit = DB.cmdDataTable("SELECT  FS.FOLDERID AS FOLTEMPLATEID,PROPERTYID,ORDERID,USERID FROM FOLDERTEMPLATESETTING FS,  FOLDERTEMPLATESTRUCTURE FF WHERE FF.FILEFOLDERID = FS.FOLDERID AND FF.FILEFOLDERID ='" + dtdTemplate.Rows[i]["FILEFOLDERID"].ToString().Replace("'", "''") + "'");
                        string strprops = ""; string strorders = "";
                        for (int j = 0; j <= dtInherit.Rows.Count - 1; j++)
                        {
                            if (strprops == "")
                            {
                                strprops = dtInherit.Rows[j]["PROPERTYID"].ToString() + ",";
                                strorders = dtInherit.Rows[j]["ORDERID"].ToString() + ",";
                            }
                            else
                            {
                                strprops = strprops + dtInherit.Rows[j]["PROPERTYID"].ToString() + ",";
                                strorders = strorders + dtInherit.Rows[j]["ORDERID"].ToString() + ",";
                            }
                        }
                        fields.Add("PROPERTYVALUES");
                        if (strprops == "")
                            values.Add(DBNull.Value);
                        else
                            values.Add(strprops);
                        FieldType.Add(1); returnvalues.Add(SqlDbType.VarChar); FieldSize.Add(1000);
                        fields.Add("ORDERINDEX");
                        if (strorders == "")
                            values.Add(DBNull.Value);
                        else
                            values.Add(strorders);
                        FieldType.Add(1); returnvalues.Add(SqlDbType.VarChar); FieldSize.Add(1000);
                        // dtInherit is replaced by the parent folder's default-profile properties,
                        // with PROPERTYVALUE selected as NULL. That replaces the template settings
                        // rows, which are no longer needed.
                        dtInherit = DB.cmdDataTable("SELECT PROPERTYID,PROFILEID,NULL PROPERTYVALUE  FROM PROFILEPROPERTIES WHERE PROFILEID=( SELECT PROFILEID FROM PROFILETEMPLATE  WHERE PROFTEMPID=(SELECT PROFILEID FROM FOLDERSTRUCTURE WHERE FOLDERID='" + strParentFolderID?.Replace("'", "''") + "') AND DEFAULTPROFILE=1)");
                        dtInherit = DB.cmdDataTable("SELECT PROPERTYID,PROFILEID,NULL PROPERTYVALUE  FROM PROFILEPROPERTIES WHERE PROFILEID=( SELECT PROFILEID FROM PROFILETEMPLATE  WHERE PROFTEMPID=(SELECT PROFILEID FROM FOLDERSTRUCTURE WHERE FOLDERID='" + strParentFolderID?.Replace("'", "''") + "') AND DEFAULTPROFILE=1)");

                        DataRow[] drProfArray = new DataRow[0];
                        string strprops1 = "";
                        string strPropertyValue1 = "";
                        string strp = string.Empty;
                        bool drProfArrayExists = false;
                        // strprops1 collects each PROPERTYID followed by a comma.
                        // strPropertyValue1 collects each value followed by "♠". strp gets one "♠"
                        // per row, so it equals strPropertyValue1 exactly when every collected
                        // value is empty.
                        if (dtInherit.Rows.Count > 0)
                        {
                            for (int j = 0; j <= dtInherit.Rows.Count - 1; j++)
                            {
                                // strprops1 is empty only before the first row, because every
                                // appended id ends with a comma. This check therefore marks the
                                // first row, which starts the strings instead of extending them.
                                if (string.IsNullOrEmpty(strprops1))
                                {
                                    strprops1 = dtInherit.Rows[j]["PROPERTYID"].ToString() + ",";
                                    if ((from DataRow dr in drProfArray where dr != null select dr).Count() == 0)
                                        strPropertyValue1 = dtInherit.Rows[j]["PROPERTYVALUE"].ToString() + "♠";
                                    else
                                    {
                                        drProfArrayExists = false;
                                        foreach (DataRow dr in drProfArray)
                                        {
                                            if (dtInherit.Rows[j]["PROPERTYID"].ToString() == dr["PROPERTYID"].ToString())
                                            {
                                                if (drProfArrayExists) { strprops1 = strprops1 + dtInherit.Rows[j]["PROPERTYID"].ToString() + ","; }
                                                if (string.IsNullOrEmpty(dtInherit.Rows[j]["PROPERTYVALUE"].ToString()))
                                                {
                                                    if (dr["DATATYPE"].ToString().ToUpper() == "DATE")
                                                    {
                                                        if (!string.IsNullOrEmpty(dr["PROPERTYVALUE"].ToString()))
                                                        {
                                                            DateTime dtdate;
                                                            DateTime.TryParse(dr["PROPERTYVALUE"].ToString(), out dtdate);
                                                            strPropertyValue1 = GalbeRio.ModMain.String_to_Date(dtdate).ToString() + "♠";
                                                        }
                                                        else strPropertyValue1 = dr["PROPERTYVALUE"].ToString() + "♠";
                                                    }
                                                    else strPropertyValue1 = dr["PROPERTYVALUE"].ToString() + "♠";
                                                    drProfArrayExists = true;
                                                }
                                                else
                                                {
                                                    strPropertyValue1 = dtInherit.Rows[j]["PROPERTYVALUE"].ToString() + "♠";
                                                    drProfArrayExists = true;
                                                }
                                            }
                                        }
                                        if (!drProfArrayExists)
                                            strPropertyValue1 = dtInherit.Rows[j]["PROPERTYVALUE"].ToString() + "♠";
                                    }
                                    strp = "♠";
                                }
                                else
                                {
                                    strprops1 = strprops1 + dtInherit.Rows[j]["PROPERTYID"].ToString() + ",";
                                    if ((from DataRow dr in drProfArray where dr != null select dr).Count() == 0)
                                        strPropertyValue1 = strPropertyValue1 + dtInherit.Rows[j]["PROPERTYVALUE"].ToString() + "♠";
                                    else
                                    {
                                        drProfArrayExists = false;
                                        foreach (DataRow dr in drProfArray)
                                        {
                                            if (dtInherit.Rows[j]["PROPERTYID"].ToString() == dr["PROPERTYID"].ToString())
                                            {
                                                if (drProfArrayExists) { strprops1 = strprops1 + dtInherit.Rows[j]["PROPERTYID"].ToString() + ","; }
                                                if (string.IsNullOrEmpty(dtInherit.Rows[j]["PROPERTYVALUE"].ToString()))
                                                {
                                                    if (dr["DATATYPE"].ToString().ToUpper() == "DATE")
                                                    {
                                                        if (!string.IsNullOrEmpty(dr["PROPERTYVALUE"].ToString()))
                                                        {
                                                            DateTime dtdate;
                                                            DateTime.TryParse(dr["PROPERTYVALUE"].ToString(), out dtdate);
                                                            strPropertyValue1 = strPropertyValue1 + GalbeRio.ModMain.String_to_Date(dtdate).ToString() + "♠";
                                                        }
                                                        else strPropertyValue1 = strPropertyValue1 + dr["PROPERTYVALUE"].ToString() + "♠";
                                                    }
                                                    else strPropertyValue1 = strPropertyValue1 + dr["PROPERTYVALUE"].ToString() + "♠";
                                                    drProfArrayExists = true;
                                                }
                                                else
                                                {
                                                    strPropertyValue1 = strPropertyValue1 + dtInherit.Rows[j]["PROPERTYVALUE"].ToString() + "♠";
                                                    drProfArrayExists = true;
                                                }
                                            }
                                        }
                                        if (!drProfArrayExists)
                                            strPropertyValue1 = strPropertyValue1 + dtInherit.Rows[j]["PROPERTYVALUE"].ToString() + "♠";
                                    }
                                    strp = strp + "♠";
                                }
                            }
                        }

                        // PROFILEID is the first inherited row's profile id, or DBNull when the
                        // parent has no default profile.
                        fields.Add("PROFILEID");
                        if (dtInherit.Rows.Count > 0) values.Add(dtInherit.Rows[0]["PROFILEID"].ToString());
                        else values.Add(DBNull.Value);

                        FieldType.Add(1); returnvalues.Add(SqlDbType.Char); FieldSize.Add(6);
                        fields.Add("PROPERTYIDS"); if (strprops1 != "") values.Add(strprops1); else values.Add(DBNull.Value);
                        FieldType.Add(1); returnvalues.Add(SqlDbType.VarChar); FieldSize.Add(1000);
                        fields.Add("PROPERTYVALS");
                        // For example, three properties with NULL values give strPropertyValue1
                        // "♠♠♠" and strp "♠♠♠". Since the two match, PROPERTYVALS is sent as
                        // DBNull with size 1000.
                        if (strp == strPropertyValue1)
                        {
                            values.Add(DBNull.Value);
                            // FieldSize is filled inside the branch and FieldType after it. This
                            // is harmless because each list still gets exactly one entry for
                            // PROPERTYVALS.
                            FieldSize.Add(1000);
                        }
                        else
                        {
                            values.Add(strPropertyValue1);
                            FieldSize.Add(strPropertyValue1.Length);
                        }

                        FieldType.Add(1); returnvalues.Add(SqlDbType.NVarChar);
                        fields.Add("CREATEDDATE"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.DateTime); FieldSize.Add(8);
                        fields.Add("MODIFIEDDATE"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.DateTime); FieldSize.Add(8);
                        fields.Add("ACCESSEDDATE"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.DateTime); FieldSize.Add(8);
                        // FOLDERID is the only folder parameter with FieldType 2. Its result is
                        // read from outvalues[0] after NEWFOLDER runs.
                        fields.Add("FOLDERID"); values.Add(DBNull.Value); FieldType.Add(2); returnvalues.Add(SqlDbType.Char); FieldSize.Add(10);
                        // ICONID copies ACTUALICON from the template row.
                        fields.Add("ICONID"); values.Add(dtdTemplate.Rows[i]["ACTUALICON"]); FieldType.Add(1); returnvalues.Add(SqlDbType.Int); FieldSize.Add(2);
                        fields.Add("ALERTFLAG"); values.Add(false); FieldType.Add(1); returnvalues.Add(SqlDbType.Bit); FieldSize.Add(1);
                        fields.Add("ALERTNAME"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.NVarChar); FieldSize.Add(250);
                        fields.Add("ALERTVALUE"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.VarChar); FieldSize.Add(1000);
                        fields.Add("FREQTYPE"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.VarChar); FieldSize.Add(20);
                        fields.Add("FREQDAY"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.VarChar); FieldSize.Add(10);
                        fields.Add("FREQTIME"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.VarChar); FieldSize.Add(10);
                        // AUDITINHERIT is sent as DBNull. Alerts are off, COLSHOWTOALL is 1 and
                        // DISPLAYPROFILE is 0.
                        fields.Add("AUDITINHERIT"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.Bit); FieldSize.Add(1);
                        fields.Add("NOTES"); values.Add(dtdTemplate.Rows[i]["NOTES"]); FieldType.Add(1); returnvalues.Add(SqlDbType.NVarChar); FieldSize.Add(dtdTemplate.Rows[i]["NOTES"].ToString().Length);
                        fields.Add("COLSHOWTOALL"); values.Add(1); FieldType.Add(1); returnvalues.Add(SqlDbType.Bit); FieldSize.Add(1);
                        fields.Add("FLAGID"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.Int); FieldSize.Add(4);
                        fields.Add("WFID"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.Char); FieldSize.Add(10);
                        fields.Add("DISPLAYPROFILE"); values.Add(0); FieldType.Add(1); returnvalues.Add(SqlDbType.Bit); FieldSize.Add(1);
                        fields.Add("STARTFROM"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.VarChar); FieldSize.Add(1);
                        fields.Add("DOCID"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.NVarChar); FieldSize.Add(1);
                        fields.Add("USEREMAIL"); values.Add(DBNull.Value); FieldType.Add(1); returnvalues.Add(SqlDbType.NVarChar); FieldSize.Add(1);

                        // NEWFOLDER receives all five aligned lists, and the new folder's id comes
                        // back as the first output value.
                        DB.storeProcedureNonQuery("NEWFOLDER", fields, values, FieldType, ref outvalues, returnvalues, FieldSize);
                        string strGetFolderId = outvalues[0].ToString();

                        // The lists are cleared so the link and restriction calls use only the
                        // names and values they add themselves.
                        fields.Clear(); values.Clear(); FieldType.Clear(); outvalues.Clear(); returnvalues.Clear(); FieldSize.Clear();
                        fields.Add("FILEFOLDERID"); values.Add(strGetFolderId);
                        fields.Add("FILEFOLDERTEMPLATEID"); values.Add(dtdTemplate.Rows[i]["FILEFOLDERID"].ToString());
                        // NEW_FOLDERTEMPLATEASSIGN links the new folder to the template row it
                        // came from, which mirrors the file branch.
                        DB.storeProcedureNonQuery("NEW_FOLDERTEMPLATEASSIGN", fields, values);
                        fields.Clear(); values.Clear();

                        // A DBNull RESTRICTIONID turns into "", so only rows with a restriction id
                        // call ADDCABINETRESTRICTION, passing RESTRICTIONICONID along with it.
                        if (!string.IsNullOrEmpty(dtdTemplate.Rows[i]["RESTRICTIONID"].ToString()))
                        {
                            fields.Add("FOLDERID"); values.Add(strGetFolderId);
                            fields.Add("TEMPLATEID"); values.Add(dtdTemplate.Rows[i]["RESTRICTIONID"]);
                            fields.Add("ICONID"); values.Add(dtdTemplate.Rows[i]["RESTRICTIONICONID"]);
                            DB.storeProcedureNonQuery("ADDCABINETRESTRICTION", fields, values);
                            fields.Clear(); values.Clear();
                        }

                        // The template folder's own id becomes the next header, and the new live
                        // folder becomes the next parent. The recursion stops at template folders
                        // with no child rows. The lists are already empty at this point, and the
                        // recursive call uses its own locals, so this loop's state is untouched.
                        InsertTemplateSubFolder(dtdTemplate.Rows[i]["FILEFOLDERID"].ToString(), strGetFolderId, UserID, objNewFolder);
                    }
                }
            }
            catch (Exception ex)
            {
                // The error goes on to the caller, which answers the request with it.
                throw;
            }
        }
    }
}
