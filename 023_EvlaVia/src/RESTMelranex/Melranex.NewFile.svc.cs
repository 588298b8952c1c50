/*
 * Handles a REST upload of one file into a folder. The request is checked step by step: token,
 * file name, parent folder, name characters, the NEWFILE right and a non-empty stream. The stream
 * is then buffered into the class member bytContent and stored through the NEWFILE stored
 * procedure. Before that call the method works out a duplicate mode, a section id, the profile to
 * apply, the folder's security and audit ids, a thumbnail, a content hash and the property ids and
 * values parsed from IndexValues. All NEWFILE parameters travel in six parallel ArrayLists held by
 * the class, so position i in each list must describe the same parameter. Afterwards
 * ExecuteStoreProcedurePostMethod sends the flag for the new file, and every outcome comes back as
 * an Upload whose Result is built by getAllResponse.
 */
#region USING DIRECTIVES

using clsSQLDBOperation = DBOperation.clsSQLDBOperation;
using System;
using System.Collections;
using System.Data;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Linq.Expressions;
using System.Runtime.CompilerServices;
using System.ServiceModel;
using System.ServiceModel.Activation;
using System.ServiceModel.Channels;
using System.ServiceModel.Configuration;
using System.ServiceModel.Dispatcher;
using System.ServiceModel.Web;
using System.Web;
using System.Xml.Linq;
using GalbeRio;
using PDFSignDll;
using EvlaVia;
using System.DirectoryServices;
using System.DirectoryServices.AccountManagement;
using ICSharpCode.SharpZipLib.Zip;
using HiQPdf;
using System.Diagnostics.Eventing.Reader;
using DevExpress.Utils.Menu;
using iTextSharp.text.pdf;
using iTextSharp.text;
using EvlaVia.Classes;
using DevExpress.Data;
using System.Web.UI.WebControls;
using EvlaVia.Controls;
using DevExpress.Web;
using DevExpress.Spreadsheet;
using System.Runtime.Remoting.Contexts;
using DevExpress.XtraRichEdit.Commands;
using System.Web.UI;
using Font = System.Drawing.Font;
using WebControl = System.Web.UI.WebControls.WebControl;
using DevExpress.XtraPrinting;
using System.Drawing.Imaging;
using Microsoft.CSharp;
using System.Windows;

#endregion USING DIRECTIVES
namespace RESTMelranex
{
    /// <summary>
    /// Summary description for Melranex
    /// </summary>
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
        #region "New Methods"

        #region "NewFile()"

        /// <summary>
        /// Uploads new file
        /// </summary>
        /// <param name="TokenID">tokenid generated at the time of login</param>
        /// <param name="Name">file name</param>
        /// <param name="ParentID">parent folder id </param>
        /// <param name="DocNotes">DocNotes</param>
        /// <param name="Desc">description</param>
        /// <param name="Profile">profile name</param>
        /// <param name="IndexValues">property name and values </param>
        /// <param name="Section">section anme to be save</param>
        /// <param name="Duplicate">1=New File,2=Overwrite,3=New Version</param>
        /// <param name="FlagName">flag name</param>
        /// <param name="FileStream">file as stream</param>
        /// <returns>Result</returns>

        public Upload NewFile(String TokenID, String Name, String ParentID, String DocNotes, String Desc, String Profile, String IndexValues, String Section, String Duplicate, String FlagName, Stream FileStream)
        {
            // The Upload is the only thing returned; each exit path, early or late, fills its
            // Result before returning.
            Upload objreturn = new Upload();
            objreturn = new Upload();
            DataTable dt = new DataTable();
            DataTable result = new DataTable();
            string strpid;
            string pnames = "";
            string pvals = "";
            int cnt = 0;
            string secid = "";
            // Stays NEWFILE unless a same-name file exists and Duplicate selects another mode, so
            // a fresh name is always stored as a new file.
            string duptype = "NEWFILE";
            // Receives the id returned by ISDUPLICATEBYNAME; "-1" is treated as no same-name file,
            // and any other non-empty value is passed on as SRCFLID and FILEID.
            string duplicateId = "";
            string notes = "";
            LoginDetails obj = new LoginDetails();
            // Two handles are kept because the shared DB member is reassigned to a second
            // connection later; the finally block closes each one that was opened.
            DBOperation.clsSQLDBOperation firstDB = null, storeDB = null;
            try
            {
                DataTable tbl = new DataTable(), lo = new DataTable();
                // The early checks below all return inside the try, so the finally block still
                // runs for them and sets the response format; firstDB and storeDB are still null
                // there.
                if (cacheExist(TokenID) == false)
                {
                    // arrResponse is a class member; its first entry is the status code ("1" for
                    // failure, "0" for success) and its second is the message passed to
                    // getAllResponse.
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);

                    objreturn.Result = getAllResponse(arrResponse);
                    return objreturn;
                }

                if (string.IsNullOrEmpty(Name))
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("File Name cannot be blank");

                    objreturn.Result = getAllResponse(arrResponse);
                    return objreturn;
                }




                // A parent id for which FileFolderExist answers "F" is rejected before any
                // database work begins in this method.
                if (FileFolderExist(ParentID) == "F")
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid parent folder ID");

                    objreturn.Result = getAllResponse(arrResponse);
                    return objreturn;
                }


                // Checkstring receives Name by ref together with the forbidden characters; a true
                // result, or a name ending in a dot, rejects the request.
                if (Checkstring(ref Name, "\\/:*?<>|\"\"") || Name.EndsWith("."))
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid characters in name");

                    objreturn.Result = getAllResponse(arrResponse);
                    return objreturn;
                }

                // uid is fetched once and reused for every rights check and for the flag call at
                // the end.
                string uid = GetUserID(TokenID);
                // The NEWFILE right on the parent folder is required for every upload; the
                // overwrite and version rights are checked later, and only when a same-name file
                // exists.
                if (EvlaVia.Common.APIFileFolderRight(ParentID, RIGHT.NEWFILE, uid) == false)
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(common_security_msg);

                    objreturn.Result = getAllResponse(arrResponse);
                    return objreturn;
                }

                if (!string.IsNullOrEmpty(DocNotes))
                {
                    notes = DocNotes;

                }

                // The stream is copied in 16 KB chunks into a MemoryStream until Read returns 0,
                // so a stream of unknown length is read completely; a 40,000-byte body takes three
                // reads of data and a final read returning 0.
                byte[] b = new byte[16 * 1024];
                using (MemoryStream ms = new MemoryStream())
                {
                    int count;
                    while ((count = FileStream.Read(b, 0, b.Length)) > 0)
                    {
                        ms.Write(b, 0, count);
                    }
                    // bytContent is a class member, not a local; the size, document, thumbnail and
                    // hash steps all read the bytes from it.
                    bytContent = ms.ToArray();
                }
                // A stream with no bytes is refused before any connection is opened.
                if (bytContent.Length == 0)
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("The passed FileStream is empty");

                    objreturn.Result = getAllResponse(arrResponse);
                    return objreturn;
                }

                // The first connection serves the duplicate, section, profile and folder lookups;
                // the shared DB member points to it until the second connection replaces it.
                firstDB = DB = new DBOperation.clsSQLDBOperation(connStr);

                DB.OpenConnection();
                // Quotes are doubled in the name and the parent id because both are placed inside
                // string literals of the query; the name is upper-cased before the lookup.
                duplicateId = DB.cmdExecuteScalar("SELECT DBO.ISDUPLICATEBYNAME('" + Name.Replace("'", "''").ToUpper() + "','" + (ParentID ?? "").Replace("'", "''") + "',0)", false).ToString();
                // The mode is chosen only when a same-name file exists. For example, with an
                // existing file and Duplicate "3", duptype becomes NEWVERSION, but only if the
                // user holds CREATEVERSION on the parent. An unknown value falls back to NEWFILE.
                if (duplicateId != "-1" && !string.IsNullOrEmpty(Duplicate))
                {
                    switch (Duplicate)
                    {
                        case "1":
                            duptype = "NEWFILE";
                            break;
                        case "2":
                            duptype = "OVERWRITE";
                            // Overwriting needs the OVERWRITEANDDELETE right on the parent;
                            // without it the security message is returned and nothing is stored.
                            if (EvlaVia.Common.APIFileFolderRight(ParentID, RIGHT.OVERWRITEANDDELETE, uid) == false)
                            {
                                arrResponse = new System.Collections.ArrayList();
                                arrResponse.Add("1");
                                arrResponse.Add(common_security_msg);

                                objreturn.Result = getAllResponse(arrResponse);
                                return objreturn;
                            }
                            break;
                        case "3":
                            duptype = "NEWVERSION";
                            if (EvlaVia.Common.APIFileFolderRight(ParentID, RIGHT.CREATEVERSION, uid) == false)
                            {
                                arrResponse = new System.Collections.ArrayList();
                                arrResponse.Add("1");
                                arrResponse.Add(common_security_msg);

                                objreturn.Result = getAllResponse(arrResponse);
                                return objreturn;
                            }
                            break;

                        default:
                            duptype = "NEWFILE";
                            break;
                    }
                }


                // The parameter lists are rebuilt here because they are class members and may
                // still hold entries from earlier use.
                if (!string.IsNullOrEmpty(Section))
                {
                    arrParam = new System.Collections.ArrayList();
                    arrValue = new System.Collections.ArrayList();
                    arrType = new System.Collections.ArrayList();
                    arrReturn = new System.Collections.ArrayList();
                    arrDbType = new System.Collections.ArrayList();
                    arrSize = new System.Collections.ArrayList();

                    arrParam.Add("SECTIONNAME");
                    arrValue.Add(Section);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrType.Add(ParameterDirection.Input);
                    // The length of the section name is used as its parameter size.
                    arrSize.Add(Section.Length);

                    arrParam.Add("FOLDERID");
                    arrValue.Add(ParentID);
                    arrDbType.Add(SqlDbType.Char);
                    arrType.Add(ParameterDirection.Input);
                    arrSize.Add(10);

                    arrParam.Add("SECTIONID");
                    arrValue.Add(DBNull.Value);
                    arrDbType.Add(SqlDbType.Char);
                    arrType.Add(ParameterDirection.Output);
                    arrSize.Add(10);

                    // SECTIONID is the only parameter marked Output, and the code reads the
                    // section id from arrReturn[0].
                    DB.storeProcedureNonQuery("GET_SECTIONIDBYNAME", arrParam, arrValue, arrType, ref arrReturn, arrDbType, arrSize);
                    secid = arrReturn[0].ToString();
                }
                else
                {
                    // "-1" marks the absence of a section and is turned into DBNull when the
                    // SECTIONID parameter is built.
                    secid = "-1";
                }



                // A null Profile is sent as an empty name, and quotes are doubled because the name
                // goes inside a string literal.
                strpid = DB.cmdExecuteScalar(@"SELECT DBO.GETPROFILEBYNAME('" + (Profile ?? "").Replace("'", "''") + "')", false).ToString();

                // API_POSTVALUES with flag 7 and the parent id returns a table with a PROFILEID
                // column. The view counts the rows whose PROFILEID equals the resolved id, so cnt
                // is non-zero only when the folder's result includes that profile.
                if (strpid != "-1")
                {
                    arrParam = new System.Collections.ArrayList();
                    arrValue = new System.Collections.ArrayList();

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
                    arrValue.Add(ParentID);
                    arrValue.Add(DBNull.Value);
                    arrValue.Add(DBNull.Value);
                    arrValue.Add(DBNull.Value);
                    arrValue.Add(DBNull.Value);
                    arrValue.Add(DBNull.Value);
                    arrValue.Add(DBNull.Value);
                    arrValue.Add(DBNull.Value);
                    arrValue.Add(uid);

                    cnt = new DataView(DB.storeProcedureDataTable("API_POSTVALUES", arrParam, arrValue, null), "PROFILEID = '" + strpid + "'", "PROFILEID", DataViewRowState.CurrentRows).Count;
                }

                // For example, if Profile resolves to an id but the folder's list does not contain
                // it, cnt is 0 and strpid is cleared. The folder's own PROFID is then used, and no
                // property values are sent.
                if (strpid == "-1" || cnt == 0)
                {
                    strpid = "";
                }


                // The parent folder's row supplies the security id, audit id, profile id and audit
                // inheritance flag. If no row comes back, Rows[0] throws and the outer catch
                // returns the error response.
                DataTable dtECM = DB.cmdDataTable("SELECT SECURITYID,AUDITID,PROFILEID,AUDITINHERIT,PROFID FROM FOLDERSTRUCTURE WHERE FOLDERID='" + (ParentID ?? "").Replace("'", "''") + "'");
                string sid = dtECM.Rows[0]["SECURITYID"].ToString();
                string aid = dtECM.Rows[0]["AUDITID"].ToString();
                string profileid = dtECM.Rows[0]["PROFILEID"].ToString();
                string profid = dtECM.Rows[0]["PROFID"].ToString();
                bool  inherit = Convert.ToBoolean(dtECM.Rows[0]["AUDITINHERIT"]);

                // From here on, each parameter adds exactly one entry to each of the six lists, in
                // the same order. Adding a name without its value, direction, type and size would
                // shift every later parameter.
                arrParam = new System.Collections.ArrayList();
                arrValue = new System.Collections.ArrayList();
                arrType = new System.Collections.ArrayList();
                arrReturn = new System.Collections.ArrayList();
                arrDbType = new System.Collections.ArrayList();
                arrSize = new System.Collections.ArrayList();

                arrParam.Add("OPERATION");
                // The operation is always IMPORT for this endpoint; FILE_STATUS below carries the
                // mode chosen from the duplicate check.
                arrValue.Add("IMPORT");
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.VarChar);
                arrSize.Add(10);

                arrParam.Add("FILE_STATUS");
                arrValue.Add(duptype);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.VarChar);
                arrSize.Add(10);

                arrParam.Add("SRCFLID");
                // When a same-name file was found, its id is sent as the source file id; otherwise
                // the parameter is DBNull.
                arrValue.Add((!(duplicateId == "-1") && !(duplicateId == "")) ? duplicateId : (object)DBNull.Value);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.Char);
                arrSize.Add(15);

                arrParam.Add("FID");
                arrValue.Add(ParentID);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.Char);
                arrSize.Add(10);

                arrParam.Add("FNAME");
                // The name is trimmed when stored.
                arrValue.Add(Name.Trim());
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.NVarChar);
                arrSize.Add(255);

                arrParam.Add("FDESC");
                arrValue.Add(!string.IsNullOrEmpty(Desc) ? Desc : (object)DBNull.Value);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.NVarChar);
                arrSize.Add(500);

                arrParam.Add("DOCUMENT");
                // The document bytes are sent whole as VarBinary, with their length as the
                // parameter size; a 40,000-byte upload sends size 40000 here and 40000 again as
                // FSIZE.
                arrValue.Add(bytContent);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.VarBinary);
                long fsize = 0;
                if (bytContent != null)
                {
                    fsize = bytContent.Length;
                }
                else
                {
                    fsize = 0;
                }
                arrSize.Add(fsize);

                arrParam.Add("FSIZE");
                arrValue.Add(fsize);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.Float);
                arrSize.Add(8);

                arrParam.Add("UID");


                // The user id sent with NEWFILE comes from the login details for the token; if no
                // details come back, the fixed id "UR0001" is used instead.
                obj = GetLoginDetail(TokenID);
                if (obj == null)
                {
                    arrValue.Add("UR0001");
                }
                else
                {
                    arrValue.Add(obj.UserId);

                }


                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.Char);
                arrSize.Add(6);

                arrParam.Add("VERNOTE");
                arrValue.Add(DBNull.Value);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.NVarChar);
                arrSize.Add(255);

                double tsize = 0;
                int PGCount = 0;

                arrParam.Add("THUMBNAIL");
                // A thumbnail is built only for extensions accepted by CanOpenbyGDPictureViewer.
                // CreateThumbnailNew receives PGCount by ref, and whatever it leaves there is
                // later sent as PAGECOUNT. For other files the thumbnail is DBNull, the size is 0
                // and PAGECOUNT stays 0.
                if (CanOpenbyGDPictureViewer(Path.GetExtension(Name.Trim())))
                {
                    byte[] test = CreateThumbnailNew(Path.GetExtension(Name.Trim()), CONSTWIDTH, CONSTHEIGHT, ref PGCount, 1);
                    if (test != null)
                    {
                        arrValue.Add(test);
                        if ((object)test != DBNull.Value)
                        {
                            tsize = test.Length;
                        }
                        else
                        {
                            tsize = 0;
                        }
                    }
                    else
                    {
                        arrValue.Add(DBNull.Value);
                        tsize = 0;
                    }
                }
                else
                {
                    arrValue.Add(DBNull.Value);
                    tsize = 0;
                }

                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.VarBinary);
                // The thumbnail's byte length, or 0 when there is none, becomes the size of the
                // THUMBNAIL parameter.
                arrSize.Add(tsize);

                arrParam.Add("NOTES");
                // notes holds DocNotes only when it was non-empty, so empty or missing notes go to
                // the procedure as DBNull.
                arrValue.Add((notes != "") ? notes : (object)DBNull.Value);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.NVarChar);
                arrSize.Add(0);

                arrParam.Add("LINKTO");
                arrValue.Add(DBNull.Value);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.Char);
                arrSize.Add(10);

                arrParam.Add("PAGECOUNT");
                arrValue.Add(PGCount);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.Int);
                arrSize.Add(4);

                arrParam.Add("OCRFLAG");
                arrValue.Add(0);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.SmallInt);
                arrSize.Add(2);


                arrParam.Add("SECTIONID");
                // The "-1" set when no section was given becomes DBNull here; a looked-up section
                // id is passed as it is.
                arrValue.Add((secid != "-1") ? secid : (object)DBNull.Value);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.Char);
                arrSize.Add(10);

                arrParam.Add("SEID");
                // The new file takes the parent folder's security id.
                arrValue.Add(sid);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.Char);
                arrSize.Add(10);

                arrParam.Add("ATID");
                // When the folder's AUDITINHERIT is true the folder's audit id is used; otherwise
                // a fixed audit id is sent.
                if (inherit) { arrValue.Add(aid); } else { arrValue.Add("AT00000001"); }
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.Char);
                arrSize.Add(10);

                arrParam.Add("USERPROFILEDECISION");
                arrValue.Add(1);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.Char);
                arrSize.Add(10);
                // With no usable named profile, the folder's PROFID is applied and no property ids
                // or values are sent.
                if (strpid == "")
                {


                    arrParam.Add("PROFILEID");
                    arrValue.Add(profid);
                    arrType.Add(ParameterDirection.Input);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);

                    arrParam.Add("PROPERTYIDS");
                    arrValue.Add(DBNull.Value);
                    arrType.Add(ParameterDirection.Input);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(1000);

                    arrParam.Add("PROPERTYVALS");
                    arrValue.Add(DBNull.Value);
                    arrType.Add(ParameterDirection.Input);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(1000);
                }
                else
                {
                    // Flag 8 with the profile id asks ExecuteStoreProcedureDV_Mobile_All for a
                    // table. The matching code below reads PROPERTYNAME and PROPERTYID from each
                    // of its rows.
                    System.Collections.ArrayList arrparam_pro = new System.Collections.ArrayList();
                    System.Collections.ArrayList arrvalue_pro = new System.Collections.ArrayList();
                    arrparam_pro.Add("FLAG");
                    arrparam_pro.Add("PFID");

                    arrvalue_pro.Add(8);
                    arrvalue_pro.Add(strpid);

                    dt = (DataTable)ExecuteStoreProcedureDV_Mobile_All(arrparam_pro, arrvalue_pro, "DT");

                    try
                    {


                        // Bare ampersands are escaped before parsing so that a bare & in a value
                        // does not make the XML invalid. Ampersands that already start an entity
                        // are left as they are. A null
                        // IndexValues throws here and ends up in the catch below.
                        XDocument doc = XDocument.Parse(System.Text.RegularExpressions.Regex.Replace(IndexValues, "&(?!(amp|lt|gt|quot|apos|#[0-9]+|#x[0-9a-fA-F]+);)", "&amp;")); // To handle & 

                        DataSet ds = new DataSet();
                        ds.ReadXml(doc.CreateReader());

                        int level = ds.Tables.Count;

                        switch (level)
                        {
                            case 1:
                                // Each XML row whose Index equals a profile property name adds
                                // that property's id to pnames and its value to pvals, each
                                // followed by strProfile_Sep. For example, with separator S,
                                // Title=Report and Year=2020 give pnames "P1SP2S" and pvals
                                // "ReportS2020S", where P1 and P2 are the PROPERTYIDs. Rows with
                                // an empty value are skipped.
                                for (int i1 = 0; i1 <= ds.Tables[0].Rows.Count - 1; i1++)
                                {
                                    for (int j1 = 0; j1 <= dt.Rows.Count - 1; j1++)
                                    {
                                        if (ds.Tables[0].Rows[i1]["Index"].ToString() == dt.Rows[j1]["PROPERTYNAME"].ToString())
                                        {
                                            // Only non-empty values are added, so the two strings
                                            // always grow together and stay aligned position by
                                            // position.
                                            if (!string.IsNullOrEmpty(ds.Tables[0].Rows[i1]["IndexValue"].ToString()))
                                            {
                                                if (pnames == "")
                                                {
                                                    pnames = dt.Rows[j1]["PROPERTYID"].ToString() + strProfile_Sep;

                                                }
                                                else
                                                {
                                                    pnames = pnames + dt.Rows[j1]["PROPERTYID"].ToString() + strProfile_Sep;
                                                }
                                                if (pvals == "")
                                                {
                                                    pvals = ds.Tables[0].Rows[i1]["IndexValue"].ToString() + strProfile_Sep;

                                                }
                                                else
                                                {
                                                    pvals = pvals + ds.Tables[0].Rows[i1]["IndexValue"].ToString() + strProfile_Sep;

                                                }

                                            }
                                        }
                                    }

                                }
                                break;

                            case 2:
                                for (int i = 0; i <= ds.Tables[0].Rows.Count - 1; i++)
                                {
                                    for (int j = 0; j <= dt.Rows.Count - 1; j++)
                                    {
                                        if (ds.Tables[0].Rows[i]["Index"].ToString() == dt.Rows[j]["PROPERTYNAME"].ToString())
                                        {
                                            // Rows of the first table are joined to rows of the
                                            // second by MDID equal to MENUID. Every joined NAME
                                            // for a property becomes a separate value, so a
                                            // property with three linked names adds its id three
                                            // times to pnames and three values to pvals.
                                            var query = from md in ds.Tables[0].AsEnumerable()
                                                        join c in ds.Tables[1].AsEnumerable()
                                                        on (int)md["MDID"] equals (int)c["MENUID"]
                                                        where (string)md["Index"] == dt.Rows[j]["PROPERTYNAME"].ToString()
                                                        select new
                                                        {
                                                            IndexValue = c["NAME"].ToString()
                                                        };

                                            foreach (var item in query)
                                            {
                                                if (!string.IsNullOrEmpty(item.IndexValue.ToString()))
                                                {
                                                    if (pnames == "")
                                                    {
                                                        pnames = dt.Rows[j]["PROPERTYID"].ToString() + strProfile_Sep;

                                                    }
                                                    else
                                                    {
                                                        pnames = pnames + dt.Rows[j]["PROPERTYID"].ToString() + strProfile_Sep;
                                                    }
                                                    if (pvals == "")
                                                    {
                                                        pvals = item.IndexValue.ToString() + strProfile_Sep;

                                                    }
                                                    else
                                                    {
                                                        pvals = pvals + item.IndexValue.ToString() + strProfile_Sep;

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

                        // Any failure in parsing or matching, including a null IndexValues, drops
                        // all property values; the file is still stored with the named profile but
                        // no properties.
                        pnames = "";
                        pvals = "";
                    }

                    arrParam.Add("PROFILEID");
                    arrValue.Add(strpid);
                    arrType.Add(ParameterDirection.Input);
                    arrDbType.Add(SqlDbType.Char);
                    arrSize.Add(6);

                    arrParam.Add("PROPERTYIDS");
                    // Empty strings become DBNull, so a profile with no matched properties sends
                    // null ids and values.
                    arrValue.Add((pnames != "") ? pnames : (object)DBNull.Value);
                    arrType.Add(ParameterDirection.Input);
                    arrDbType.Add(SqlDbType.NVarChar);
                    arrSize.Add(1000);

                    arrParam.Add("PROPERTYVALS");
                    arrValue.Add((pvals != "") ? pvals : (object)DBNull.Value);
                    arrType.Add(ParameterDirection.Input);
                    arrDbType.Add(SqlDbType.NVarChar);
                    // The size of the values parameter is the length of the joined string, which
                    // is 0 when nothing matched.
                    arrSize.Add(pvals.Length);

                }//else of profileid=""

                arrParam.Add("CREATEDDATE");
                arrValue.Add(DBNull.Value);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.DateTime);
                arrSize.Add(8);

                arrParam.Add("MODIFIEDDATE");
                arrValue.Add(DBNull.Value);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.DateTime);
                arrSize.Add(8);

                arrParam.Add("ACCESSEDDATE");
                arrValue.Add(DBNull.Value);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.DateTime);
                arrSize.Add(8);

                // FILEID is the only parameter in this list marked InputOutput, and every other
                // parameter is marked Input. It carries the same-name file's id in when one
                // exists, and the new id is read from arrReturn[0] after the call.
                arrParam.Add("FILEID");
                arrValue.Add((!(duplicateId == "-1") && !(duplicateId == "")) ? duplicateId : (object)DBNull.Value);
                arrType.Add(ParameterDirection.InputOutput);
                arrDbType.Add(SqlDbType.Char);
                arrSize.Add(10);

                arrParam.Add("DOCUMENTTYPE");
                // The document type is always sent as the single character "0".
                arrValue.Add("0");
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.Char);
                arrSize.Add(1);

                arrParam.Add("BASEDATE");
                arrValue.Add(DBNull.Value);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.DateTime);
                arrSize.Add(8);

                arrParam.Add("DISPOSITIONDATE");
                arrValue.Add(DBNull.Value);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.DateTime);
                arrSize.Add(8);

                arrParam.Add("SERIESID");
                arrValue.Add(DBNull.Value);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.Char);
                arrSize.Add(10);

                arrParam.Add("CUSTFIELDIDS");
                arrValue.Add(DBNull.Value);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.VarChar);
                arrSize.Add(0);

                arrParam.Add("CUSTFIElDVALUES");
                arrValue.Add(DBNull.Value);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.NVarChar);
                arrSize.Add(0);

                arrParam.Add("HOLDTYPE");
                arrValue.Add(DBNull.Value);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.VarChar);
                arrSize.Add(0);

                arrParam.Add("HOLDREASON");
                arrValue.Add(DBNull.Value);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.NVarChar);
                arrSize.Add(0);

                arrParam.Add("VOLUME");
                arrValue.Add(DBNull.Value);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.Float);
                arrSize.Add(0);

                arrParam.Add("FLAGID");
                arrValue.Add(DBNull.Value);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.Int);
                arrSize.Add(0);

                arrParam.Add("WFID");
                arrValue.Add(DBNull.Value);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.Char);
                arrSize.Add(10);

                // HASHCODEB is a hash stored with the file, sent as Binary with size 8.
                arrParam.Add("HASHCODEB");
                // GetExtension is applied twice, and for a name like "a.MSG" it returns the same
                // result as once. It is upper-cased, so ".msg" gets a message-id hash too.
                string fileext = System.IO.Path.GetExtension(System.IO.Path.GetExtension(Name.Trim())).ToUpper();
                byte[] bytHasheBytes;
                // For .MSG and .EML files the hash is taken over the message id that GetMsgId
                // reads from the bytes. For every other type it is taken over the whole content.
                if (fileext == ".MSG" || fileext == ".EML")
                {
                    string msgid = EvlaVia.Common.GetMsgId(bytContent, fileext);
                    bytHasheBytes = GalbeRio.ModMain.GetHash(ref msgid);

                }
                else
                {
                    bytHasheBytes = GalbeRio.ModMain.GetHash(ref bytContent);
                }
                arrValue.Add(bytHasheBytes);
                arrType.Add(ParameterDirection.Input);
                arrDbType.Add(SqlDbType.Binary);
                arrSize.Add(8);
                // A fresh connection is opened for NEWFILE; it and the first one are closed in
                // the finally block.
                storeDB = DB = new DBOperation.clsSQLDBOperation(connStr);
                // This second connection and the first one are both still open when NEWFILE runs;
                // the finally block closes each of them.
                DB.OpenConnection();

                // NEWFILE receives the whole parameter set built above; after it returns, the
                // lists are emptied and rebuilt for the flag call.
                DB.storeProcedureNonQuery("NEWFILE", arrParam, arrValue, arrType, ref arrReturn, arrDbType, arrSize);
                string docid = null;
                docid = arrReturn[0].ToString();
                arrParam.Clear();
                arrValue.Clear();
                arrType.Clear();
                arrReturn.Clear();
                arrDbType.Clear();
                arrSize.Clear();


                arrParam = new System.Collections.ArrayList();
                arrValue = new System.Collections.ArrayList();

                // Flag 1 with the new file id and FlagName goes through
                // ExecuteStoreProcedurePostMethod; an empty FlagName is sent as DBNull.
                arrParam.Add("FLAG");
                arrParam.Add("FFID");
                arrParam.Add("FLGNAME");
                arrParam.Add("UID");

                arrValue.Add(1);
                arrValue.Add(docid);
                arrValue.Add((!string.IsNullOrEmpty(FlagName)) ? FlagName : (object)DBNull.Value);


                // uid from the token is used if present, otherwise the fixed id "UR0001", matching
                // the fallback used for NEWFILE's UID.
                if (uid == null)
                {
                    arrValue.Add("UR0001");
                }
                else
                {
                    arrValue.Add(uid);

                }

                // This call comes after NEWFILE has already completed. If it throws, the catch
                // below reports an error although the NEWFILE call has run. Its returned table is
                // not used here.
                ExecuteStoreProcedurePostMethod(arrParam, arrValue, null, null, null);

                arrResponse = new System.Collections.ArrayList();
                // Status "0" and the common success message make up the only success response of
                // this method.
                arrResponse.Add("0");
                arrResponse.Add(common_success_msg);

                objreturn.Result = getAllResponse(arrResponse);
                return objreturn;




            }
            catch (Exception Ex)
            {
                // Any exception from the lookups, the parsing outside the inner try, or the stored
                // procedures becomes a status "1" response.
                arrResponse = new System.Collections.ArrayList();
                arrResponse.Add("1");
                // The exception's message, without its stack trace, is returned to the caller.
                arrResponse.Add(common_exception_msg + Ex.Message);

                objreturn.Result = getAllResponse(arrResponse);
                return objreturn;
            }
            finally
            {
                // Both handles are closed regardless of which return path was taken, including the
                // early validation returns where neither was opened.
                if (firstDB != null) firstDB.closeConnection();
                if (storeDB != null) storeDB.closeConnection();
                // The Format query parameter of the incoming request picks the outgoing response
                // format; getReturnResponse maps it to a WebMessageFormat.
                ResponseFormat = System.ServiceModel.Web.WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }


        }
        #endregion
        #endregion




        /// <summary>
        /// Sends flag and file values through API_POSTVALUES using a fixed list of ten parameters.
        /// The caller passes parallel name and value lists; only names that appear in the fixed
        /// list are used. The result comes back as a one-row table with a single Response column.
        /// The type, direction and size arguments are accepted but not read.
        /// </summary>
        public DataTable ExecuteStoreProcedurePostMethod(System.Collections.ArrayList arrParameter, System.Collections.ArrayList arrayValue = null, System.Collections.ArrayList arrayType = null, System.Collections.ArrayList arrayDbType = null, System.Collections.ArrayList arraySize = null)
        {
            DataTable _dt = new DataTable();
            DBOperation.clsSQLDBOperation postDB = null;
            try
            {
                System.Collections.ArrayList spArray = new System.Collections.ArrayList();
                System.Collections.ArrayList spArrayValue = new System.Collections.ArrayList();
                System.Collections.ArrayList spArrayType = new System.Collections.ArrayList();
                System.Collections.ArrayList spReturn = new System.Collections.ArrayList();
                System.Collections.ArrayList sparrDbType = new System.Collections.ArrayList();
                System.Collections.ArrayList sparrSize = new System.Collections.ArrayList();
                // The fixed order of these ten names is also the order of the value, direction,
                // type and size lists built below; position i must agree across all five lists.
                spArray.Add("FLAG");
                spArray.Add("FFID");
                spArray.Add("FLGNAME");
                spArray.Add("DESCR");
                spArray.Add("NOTES");

                spArray.Add("PRONAME");
                spArray.Add("SECNAME");
                spArray.Add("NEWNAME");

                spArray.Add("RETURN");
                spArray.Add("UID");
                // Every parameter starts as DBNull, so any name the caller leaves out is sent as
                // null.
                spArrayValue.Add(DBNull.Value);
                spArrayValue.Add(DBNull.Value);
                spArrayValue.Add(DBNull.Value);
                spArrayValue.Add(DBNull.Value);
                spArrayValue.Add(DBNull.Value);


                spArrayValue.Add(DBNull.Value);
                spArrayValue.Add(DBNull.Value);
                spArrayValue.Add(DBNull.Value);
                spArrayValue.Add(DBNull.Value);
                spArrayValue.Add(DBNull.Value);

                spArrayType.Add(ParameterDirection.Input);
                spArrayType.Add(ParameterDirection.Input);
                spArrayType.Add(ParameterDirection.Input);
                spArrayType.Add(ParameterDirection.Input);
                spArrayType.Add(ParameterDirection.Input);

                spArrayType.Add(ParameterDirection.Input);
                spArrayType.Add(ParameterDirection.Input);
                spArrayType.Add(ParameterDirection.Input);

                // RETURN is the only Output parameter, and its value is read from spReturn[0].
                spArrayType.Add(ParameterDirection.Output);
                spArrayType.Add(ParameterDirection.Input);


                sparrDbType.Add(SqlDbType.Int);
                sparrDbType.Add(SqlDbType.Char);
                sparrDbType.Add(SqlDbType.NVarChar);
                sparrDbType.Add(SqlDbType.NVarChar);
                sparrDbType.Add(SqlDbType.NVarChar);

                sparrDbType.Add(SqlDbType.NVarChar);
                sparrDbType.Add(SqlDbType.NVarChar);
                sparrDbType.Add(SqlDbType.NVarChar);


                sparrDbType.Add(SqlDbType.SmallInt);
                sparrDbType.Add(SqlDbType.Char);

                sparrSize.Add(2);   //flag
                sparrSize.Add(10);  //ffid
                sparrSize.Add(20);  //flgname
                sparrSize.Add(500); //descr

                sparrSize.Add(0);   //notes
                sparrSize.Add(256); //proname
                sparrSize.Add(250); //secname


                sparrSize.Add(255);  //newname

                sparrSize.Add(2);    //return
                sparrSize.Add(6);   //uid

                // Each fixed name is compared with == against the caller's names, and the first
                // hit copies the caller's value, converted with ToString, into that slot. A DBNull
                // value therefore arrives as an empty string. With names FLAG, FFID, FLGNAME and
                // UID, the slots for DESCR through NEWNAME stay DBNull.
                for (int i = 0; i < spArray.Count; i++)
                {
                    for (int j = 0; j < arrParameter.Count; j++)
                    {
                        if (arrParameter[j] == spArray[i])
                        {
                            spArrayValue[i] = arrayValue[j].ToString();
                            break;
                        }
                    }

                }

                // A separate connection is opened here and also assigned to the shared DB member.
                postDB = DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();
                DB.storeProcedureNonQuery("API_POSTVALUES", spArray, spArrayValue, spArrayType, ref spReturn, sparrDbType, sparrSize);
                string strResult = null;
                // The procedure's RETURN output is turned into a string, closed over, and placed
                // as the single row of the returned table.
                strResult = spReturn[0].ToString();

                DB.closeConnection();
                _dt.Columns.Add("Response", typeof(string));
                _dt.Rows.Add(new object[] { strResult });
                return _dt;

            }
            catch (Exception Ex)
            {
                // On failure the connection is closed if it was opened, and the exception is
                // thrown again to the caller, which in NewFile turns it into an error response.
                if (postDB != null) postDB.closeConnection();
                throw Ex;

            }


        }




    }//class         
}//namesp
